Imports System.Windows

''' <summary>
''' One-row grid that lays its elements side by side. Columna1 lists the column widths separated
''' by commas, in the GridLength syntax (e.g. "*,11,*": two halves with an 11-pixel gap).
''' </summary>
Public Class GrillaHorizontal2Elementos
    Inherits Grid

    Private _Columna1 As String

    Public Property Columna1 As String
        Get
            Return _Columna1
        End Get
        Set(value As String)
            _Columna1 = value
            ColumnDefinitions.Clear()
            Dim convertidor As New GridLengthConverter
            For Each ancho As String In value.Split(","c)
                ColumnDefinitions.Add(New ColumnDefinition With {.Width = CType(convertidor.ConvertFromInvariantString(ancho.Trim()), GridLength)})
            Next
        End Set
    End Property
End Class
