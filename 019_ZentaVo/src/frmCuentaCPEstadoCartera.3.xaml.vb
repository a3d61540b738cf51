Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports AlbeNor
Imports System.Windows.Controls


Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl
    Implements IObserver

#Region "Controles"
    ''' <summary>
    ''' Plain field without WithEvents, so no Handles clause can bind to it, and Private keeps it
    ''' out of reach of the rest of the assembly.
    ''' </summary>
    Private _contentLoaded As Boolean
#End Region

End Class
