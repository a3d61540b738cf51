' Loads this control's XAML layout from a relative resource URI, but only on the first
' InitializeComponent call.
Imports VelraRo

Partial Public Class frmProductoCrear
    Inherits Global.System.Windows.Controls.UserControl
    Implements IObserver
    Implements Global.System.Windows.Markup.IComponentConnector
    
    
    ''' <summary>
    ''' Set by the first InitializeComponent call, so later calls return without loading the layout
    ''' again.
    ''' </summary>
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As Global.System.Uri = New Global.System.Uri("/ZalveNex;component/vistas/productos/frmproductocrear.xaml", Global.System.UriKind.Relative)
        
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub
End Class
