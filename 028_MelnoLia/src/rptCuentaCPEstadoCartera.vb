' Fills a portfolio-total label in a DevExpress report from another label's text just before it
' prints.
Imports DevExpress.XtraReports.UI

Public Class rptCuentaCPEstadoCartera

    Private Sub XrLabel13_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles lbTotalCuenta.BeforePrint

    End Sub

    Private Sub XrLabel37_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles XrLabel37.BeforePrint
        ' Copies lbTextoVencido's current text, so "1,500.00" there prints as "Total Cartera :
        ' 1,500.00".
        Me.XrLabel37.Text = "Total Cartera : " & Me.lbTextoVencido.Text
    End Sub
End Class
