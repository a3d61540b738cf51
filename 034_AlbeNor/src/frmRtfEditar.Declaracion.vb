Partial Public Class frmRtfEditar
    Inherits System.Windows.Controls.UserControl
    
End Class
