Imports DevExpress.Office.Drawing
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.RichEdit
Imports DevExpress.Xpf.RichEdit.UI
Partial Public Class frmRtfEditar
    Inherits System.Windows.Controls.UserControl

End Class
