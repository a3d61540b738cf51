' Report that rebuilds its document whenever the margins change, and hides reportLote on rows
' whose Lote value is blank.
Imports System.ComponentModel

Public Class rptNotaAjuste
    Public Sub New()
        InitializeComponent()
        AddHandler PrintingSystem.AfterMarginsChange, AddressOf PrintingSystem_AfterMarginsChange
    End Sub

    Private Sub PrintingSystem_AfterMarginsChange(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.MarginsChangeEventArgs)
        ' Regenerating the pages lets the layout follow the new margins.
        CreateDocument()

    End Sub

    Private Sub reportLote_BeforePrint(sender As Object, e As CancelEventArgs) Handles reportLote.BeforePrint
        Try
            ' Convert.ToString turns Nothing or DBNull into an empty string, so a missing Lote
            ' also hides the control; any exception leaves visibility unchanged.
            If String.IsNullOrWhiteSpace(Convert.ToString(DetalleMovimientos.GetCurrentColumnValue("Lote"))) Then
                reportLote.Visible = False
            Else
                reportLote.Visible = True
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
