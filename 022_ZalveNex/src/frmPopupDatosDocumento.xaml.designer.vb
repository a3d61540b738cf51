Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl
    Implements System.Windows.Markup.IComponentConnector
    
    Friend WithEvents txbNombreTercero As AlbeNor.PeldenixBusq
    
    Friend WithEvents txbDocumento As AlbeNor.PeldenixTexto
    
    Friend WithEvents chbManejaCuotas As System.Windows.Controls.CheckBox
    
    Friend WithEvents txbCuota As AlbeNor.PeldenixTexto
    
    Friend WithEvents dtpFechaVence As AlbeNor.PeldenixTexto
    
    Friend WithEvents chbPlazoMeses As System.Windows.Controls.CheckBox
    
    Friend WithEvents txbValor As AlbeNor.PeldenixTexto
    
    Friend WithEvents btnAgregarMedioPago As System.Windows.Controls.Button
    
    Friend WithEvents cardCuotas As MaterialDesignThemes.Wpf.Card
    
    Friend WithEvents txbNCuotas As AlbeNor.PeldenixTexto
    
    Friend WithEvents dtpFechaVenceCuota As AlbeNor.PeldenixTexto
    
    Friend WithEvents lbTextoCuotaMeses As System.Windows.Controls.TextBlock
    
    Friend WithEvents txbPlazoCuota As AlbeNor.PeldenixTexto
    
    Friend WithEvents txbMontoCuota As AlbeNor.PeldenixTexto
    
    Friend WithEvents txbDescripcion As AlbeNor.PeldenixTexto
    
    Friend WithEvents btnAgregarCuota As System.Windows.Controls.Button
    
    Friend WithEvents btnLimpiar As System.Windows.Controls.Button
    
    Friend WithEvents gridMediosPago As AlbeNor.PeldenixGrilla
    
    Friend WithEvents txbTotalMediosPago As AlbeNor.PeldenixTexto
    
    Friend WithEvents tabOtrosDctos As DevExpress.Xpf.Core.DXTabItem
    
    Friend WithEvents txbConceptoDescuento As AlbeNor.PeldenixBusq
    
    Friend WithEvents txbNombreTerceroDesctos As AlbeNor.PeldenixBusq
    
    Friend WithEvents txbConceptoRetencion As AlbeNor.PeldenixBusq
    
    Friend WithEvents txbBaseRetencion As AlbeNor.PeldenixTexto
    
    Friend WithEvents dtpFechaVenceDescto As AlbeNor.PeldenixTexto
    
    Friend WithEvents txbValorDescto As AlbeNor.PeldenixTexto
    
    Friend WithEvents btnAgregarDescto As System.Windows.Controls.Button
    
    Friend WithEvents btnLimpiarDescto As System.Windows.Controls.Button
    
    Friend WithEvents btnCalcularRetenciones As System.Windows.Controls.Button
    
    Friend WithEvents gridOtrosDesctos As AlbeNor.PeldenixGrilla
    
    Friend WithEvents txbTotalOtrosDescuentos As AlbeNor.PeldenixTexto
    
    Friend WithEvents tabOtrosCargos As DevExpress.Xpf.Core.DXTabItem
    
    Friend WithEvents txbOtrosCargos As AlbeNor.PeldenixBusq
    
    Friend WithEvents txbTerceroOtrosCargos As AlbeNor.PeldenixBusq
    
    Friend WithEvents txbTipoImp As AlbeNor.PeldenixBusq
    
    Friend WithEvents txbBaseImp As AlbeNor.PeldenixTexto
    
    Friend WithEvents dtpFechaVenceCargo As AlbeNor.PeldenixTexto
    
    Friend WithEvents txbValorOtrosCargos As AlbeNor.PeldenixTexto
    
    Friend WithEvents btnAgregarOtrosCargos As System.Windows.Controls.Button
    
    Friend WithEvents btnLimpiarOtrosCargos As System.Windows.Controls.Button
    
    Friend WithEvents gridOtrosCargos As AlbeNor.PeldenixGrilla
    
    Friend WithEvents txbTotalOtrosCargos As AlbeNor.PeldenixTexto
    
    Friend WithEvents tabDocsAdjuntos As DevExpress.Xpf.Core.DXTabItem
    
    Friend WithEvents txbDescripcionAdjunto As AlbeNor.PeldenixTexto
    
    Friend WithEvents txbRutaArchivo As AlbeNor.PeldenixTexto
    
    Friend WithEvents btnSeleccionarArchivo As System.Windows.Controls.Button
    
    Friend WithEvents btnAgregarAdjunto As System.Windows.Controls.Button
    
    Friend WithEvents gridAdjuntos As AlbeNor.PeldenixGrilla
    
    Friend WithEvents pnlBotones As System.Windows.Controls.Grid
    
    Friend WithEvents btnSalir As System.Windows.Controls.Button
    
    Friend WithEvents btnGuardar As System.Windows.Controls.Button
    
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/ZalveNex;component/vistas/facturacion/frmpopupdatosdocumento.xaml", System.UriKind.Relative)
        
        #ExternalSource("..\..\..\Vistas\Facturacion\frmPopupDatosDocumento.xaml",4)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
End Class
