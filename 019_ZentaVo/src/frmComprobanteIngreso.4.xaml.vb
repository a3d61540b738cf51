Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports MelnoLia.reportContabilidad
Imports AlbeNor
Imports AlbeNor.Helpers

Partial Public Class frmComprobanteIngreso
    Inherits System.Windows.Controls.UserControl
    Implements IObserver, System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Guards InitializeComponent so the markup is loaded at most once per instance. A second call
    ''' returns early instead of loading the resource again over the same control.
    ''' </summary>
    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Dim resourceLocater As System.Uri = New System.Uri("/ZentaVo;component/vistas/ingresocomprobantes/frmcomprobanteingreso.xaml", System.UriKind.Relative)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

End Class
