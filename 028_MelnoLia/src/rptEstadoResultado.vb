' Hides DetailReport whenever codigo5 prints the text Result, and shows it for every other value.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.XtraReports.UI


Public Class rptEstadoResultado

    Private Sub codigo5_BeforePrint(sender As Object, e As CancelEventArgs) Handles codigo5.BeforePrint
        Try


            ' Reset on each print so an earlier Result row doesn't keep it hidden.
            DetailReport.Visible = True

            If codigo5.Text = "Result" Then DetailReport.Visible = False
        Catch ex As Exception

        End Try

    End Sub

End Class
