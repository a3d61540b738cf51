Option Explicit On
Option Strict On
Imports DevExpress.Xpf.RichEdit
Imports DevExpress.XtraRichEdit.API.Native

Partial Public Class frmRtfEditar
    Inherits System.Windows.Controls.UserControl

End Class
