Imports DevExpress.Xpf.Core
Imports VelraRo
Imports System.Windows.Controls

Partial Public Class frmEmpresaParams
    Inherits UserControl
    Implements IObserver

End Class
