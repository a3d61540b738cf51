Imports System.Collections.ObjectModel

''' <summary>
''' Keeps a grid's data (PeldenixGrilla.Datos, passed ByRef) as an ObservableCollection: emptied
''' and refilled in place, or replaced by a new collection when it holds none.
''' </summary>
Public Module Xaml

    Public Sub VaciarObservable(Of T)(ByRef datos As Object)
        Dim coleccion = TryCast(datos, ObservableCollection(Of T))
        If coleccion Is Nothing Then datos = New ObservableCollection(Of T) Else coleccion.Clear()
    End Sub

    Public Sub FillObservable(Of T)(ByRef datos As Object, lista As IEnumerable(Of T))
        Dim coleccion = TryCast(datos, ObservableCollection(Of T))
        If coleccion Is Nothing Then
            coleccion = New ObservableCollection(Of T)
            datos = coleccion
        End If
        For Each item In lista
            coleccion.Add(item)
        Next
    End Sub

End Module
