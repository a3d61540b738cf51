' Just before the identification label prints, sets its report bookmark to its text plus the name
' label's text.
Imports System.ComponentModel
Imports ElreNor

Public Class rtpRetencionCertificados
    Private Sub identidicado_BeforePrint(sender As Object, e As CancelEventArgs) Handles identidicado.BeforePrint
        ' Joins the two texts with " - " between them.
        CType(sender, DevExpress.XtraReports.UI.XRLabel).Bookmark = CType(sender, DevExpress.XtraReports.UI.XRLabel).Text & " - " & nombreidentificado.Text
    End Sub
End Class
