Partial Public Class frmDefinirPlanCuotas
    Inherits Global.System.Windows.Controls.UserControl
    
    '''<summary>
    '''Control txbNumObligacion.
    '''</summary>
    Friend WithEvents txbNumObligacion As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control txbTercero.
    '''</summary>
    Friend WithEvents txbTercero As Global.AlbeNor.PeldenixBusq
    
    '''<summary>
    '''Control txbTipoObligacion.
    '''</summary>
    Friend WithEvents txbTipoObligacion As Global.AlbeNor.PeldenixBusq
    
    '''<summary>
    '''Control txbValorTotal.
    '''</summary>
    Friend WithEvents txbValorTotal As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control txbSaldoPendiente.
    '''</summary>
    Friend WithEvents txbSaldoPendiente As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control txbFechaVencimiento.
    '''</summary>
    Friend WithEvents txbFechaVencimiento As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control GridDefinicionCuotas.
    '''</summary>
    Friend WithEvents GridDefinicionCuotas As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''Control cbxFormaGeneracion.
    '''</summary>
    Friend WithEvents cbxFormaGeneracion As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control txbNumCuotas.
    '''</summary>
    Friend WithEvents txbNumCuotas As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control btnGenerarCuotas.
    '''</summary>
    Friend WithEvents btnGenerarCuotas As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Control CardAgregarCuota.
    '''</summary>
    Friend WithEvents CardAgregarCuota As Global.MaterialDesignThemes.Wpf.Card
    
    '''<summary>
    '''Control GridAgregarCuota.
    '''</summary>
    Friend WithEvents GridAgregarCuota As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''Control txbNCuota.
    '''</summary>
    Friend WithEvents txbNCuota As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control txbFechaVencimientoCuota.
    '''</summary>
    Friend WithEvents txbFechaVencimientoCuota As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control cbxEstadoCuota.
    '''</summary>
    Friend WithEvents cbxEstadoCuota As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control txbValorCuota.
    '''</summary>
    Friend WithEvents txbValorCuota As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control txbValorPagado.
    '''</summary>
    Friend WithEvents txbValorPagado As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control txbSaldoCuota.
    '''</summary>
    Friend WithEvents txbSaldoCuota As Global.AlbeNor.PeldenixTexto
    
    '''<summary>
    '''Control btnAgregarCuotas.
    '''</summary>
    Friend WithEvents btnAgregarCuotas As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Control gridListaCuotas.
    '''</summary>
    Friend WithEvents gridListaCuotas As Global.AlbeNor.PeldenixGrilla
End Class
