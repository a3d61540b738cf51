Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports AlbeNor
Imports System.Windows.Controls


Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl
    Implements IObserver


End Class
