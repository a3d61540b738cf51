' Hooks the base report's BeforePrint event, which passes a cancellable argument.
Imports System.ComponentModel

Public Class RptFacturaPos5
    ''' <summary>
    ''' Leaving e.Cancel unset lets printing go ahead.
    ''' </summary>
    Private Sub RptFacturaPos5_BeforePrint(sender As Object, e As CancelEventArgs) Handles MyBase.BeforePrint

    End Sub
End Class
