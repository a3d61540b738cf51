' Before a report label prints, its bookmark becomes its own text joined with the nombre control's
' text.
Imports DevExpress.XtraReports.UI

Public Class rptLibroMayoryBalance
    Private Sub XrLabel9_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles XrLabel9.BeforePrint
        ' For example, label text "A" and nombre text "B" give the bookmark "A - B".
        CType(sender, XRLabel).Bookmark = CType(sender, XRLabel).Text & " - " & nombre.Text
    End Sub
End Class
