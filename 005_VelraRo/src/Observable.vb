''' <summary>
''' Keeps one process-wide shared list of observers and calls each in attach order with the event
''' type; Attach skips duplicates, so an observer is notified once per event.
''' </summary>
Public Class Observable
    Public Shared ReadOnly Observadores As New List(Of IObserver)

    Public Shared Sub Attach(observer As IObserver)
        If Not Observadores.Contains(observer) Then
            Observadores.Add(observer)
        End If
    End Sub

    Public Shared Sub Detach(observer As IObserver)
        If Observadores.Contains(observer) Then
            Observadores.Remove(observer)
        End If
    End Sub

    Public Shared Sub Notify(tipoEvento As TiposEventosObservables)
        For Each observador In Observadores
            observador.UpdateFromObservable(tipoEvento)
        Next
    End Sub
End Class
