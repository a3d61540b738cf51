Partial Public Class frmRtfEditar
    Inherits System.Windows.Controls.UserControl
    Implements System.Windows.Markup.IComponentConnector
    
End Class
