Partial Public Class frmEmpresaParams
    Inherits System.Windows.Controls.UserControl

End Class
