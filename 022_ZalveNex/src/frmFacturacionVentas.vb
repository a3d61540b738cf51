Imports VelraRo
Imports ZalvaBex
Imports DradeNo
Imports AlbeNor
Imports BelneLio
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports ElreNor
Imports ZentaVo
Imports MelnoLia
Imports System.Threading
Imports BrariNor
Imports RenraVik


Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' WithEvents lets Handles clauses follow whichever order or quote is assigned here; replacing
    ''' the object moves the handlers to the new one.
    ''' </summary>
    Dim WithEvents _OrdenFacturar As OrdenCompra
    Dim WithEvents _CotizacionFacturar As Cotizacion

#Region "==== Declaraciones DocumentoActual ===="

    'Tipos de transaccion del documento
    Dim TipoDoc As String
    'Fecha de documento
    Dim FechaVentas As Date
    'Numero de formato
    Dim NumeroFormato As Integer
    'Documento dentro del que se encuentran los cambios 
    Dim WithEvents _DocumentoActual As DocumentoInventario
    'Comprobante actual
    Dim WithEvents _ComprobanteActual As Comprobante
    ''' <summary>
    ''' These are WithEvents too, so reassigning any of them moves handling to the new instance and
    ''' stops handling for the one it replaced.
    ''' </summary>
    Dim WithEvents _ResolucionActual As ComprobantesResDian
    Dim WithEvents _DocumentoDevolver As DocumentoInventarioConsulta
    Dim WithEvents _DocumentoFacturado As DocumentoInventarioConsulta
    'Validar si el tipo de documento permite entradas o salidas
    Dim permiteEntradasSalidas As Boolean
#End Region

#Region "==== Variables Generales ===="

    'Timer que se encarga de controlar la actualizacion del numero de documento
    Dim TimerActualizaNumSiguiente As DispatcherTimer


#End Region

#Region "==== Datos cargados del servidor ===="
    Dim listaDocumentosLocales As List(Of DocumentoInventario)

#End Region

#Region "Permisos"
    ''' <summary>
    ''' Each flag is tied to exactly one permission by its PermisoSistema attribute. Several field
    ''' names differ from their enum member, so look a permission up by the attribute, not the field
    ''' name. A Boolean starts as False, so each flag reads as not granted until something assigns
    ''' it.
    ''' </summary>
    <PermisoSistema(PermisosFacturacion.PuedeGuardarCompras)> Dim PuedeGuardarCompra As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeModificarCompras)> Dim PuedeModificarCompra As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeAnularFactCompras)> Dim PuedeAnularFactCompra As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeGuardarVentas)> Dim PuedeGuardarVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeModificarVentas)> Dim PuedeModificarVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeAnularFactVentas)> Dim AnularfactVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeImprimirVentas)> Dim PuedeimprimirVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeGuardarDevCompras)> Dim PuedeGuardarDevolucionCompra As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeGuardarDevVentas)> Dim PuedeGuardarDevolucionVenta As Boolean
    ''' <summary>
    ''' Keep this separate from the save flags above: it names its own permission, distinct from
    ''' PuedeGuardarVentas.
    ''' </summary>
    <PermisoSistema(PermisosFacturacion.PuedeFacturarSinValidarVendedor)> Dim PuedeFacturarSinValidarVendedor As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeFacturarAunConFacVencidas)> Dim PuedeFacturarFacVencidas As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeFacturarFueraDeRangoPermitido)> Dim PuedeFacurarFueraRango As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeCambiarClienteEnModifica)> Dim PuedeCambiarClienteEnModifica As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeGuardarDocumentoSoporte)> Dim PuedeGuardarDocumentoSoporte As Boolean
#End Region

    Private cargoForm As Boolean
    Private ListaTercerosEstablecimientos As List(Of ClientesEstabConsulta)
    Private ListaProductos As List(Of Producto)
    ''' <summary>
    ''' Typed Object like editoSecDocumento, so a test on it is resolved at run time rather than as
    ''' a Boolean.
    ''' </summary>
    Private tieneFacturasVencidas
    ''' <summary>
    ''' A Decimal field starts at 0, so reading it before any balance is loaded gives zero, not
    ''' Nothing.
    ''' </summary>
    Private SaldoCartera As Decimal
    Private ListaDocDevueltos As List(Of DocumentoInventario)
    ''' <summary>
    ''' Because it is ReadOnly, it can be set only in its declaration or in a constructor. It has no
    ''' initializer here, so without a constructor assignment it stays Nothing.
    ''' </summary>
    Private ReadOnly ArchivoBackup
    Private validandoNumero As Boolean
    Private ClearMovimientos As Boolean

#Region "==== Controles ===="
    ''' <summary>
    ''' Controls are Friend WithEvents so handlers in this class can attach through Handles. Each
    ''' one is Nothing until it is assigned, so code that runs earlier must not touch them.
    ''' </summary>
    Friend WithEvents pnlDatosDocumento As System.Windows.Controls.StackPanel
    Friend WithEvents lbFormDocumento As System.Windows.Controls.TextBlock
    Friend WithEvents pnlDevolucion As System.Windows.Controls.Grid
    Friend WithEvents borderDevolucion As System.Windows.Controls.Border
    Friend WithEvents pnlDocumentoDevolver As System.Windows.Controls.StackPanel
    Friend WithEvents txbDocumentoDevolver As PeldenixTexto
    Friend WithEvents btnSeleccionarDocDevolucion As System.Windows.Controls.Button
    Friend WithEvents lbTextoBotonSelecDev As System.Windows.Controls.TextBlock
    Friend WithEvents btnVerDevolucionesAnt As System.Windows.Controls.Button
    Friend WithEvents pnlMotivoDevolucion As System.Windows.Controls.Border
    Friend WithEvents cbxConceptoDevolucion As PeldenixTexto
    Friend WithEvents pnlTipoFactura As System.Windows.Controls.Border
    Friend WithEvents cbxTipoDocumentoElectronico As PeldenixTexto
    Friend WithEvents lbInfoDevolucion As System.Windows.Controls.TextBlock
    Friend WithEvents colVendedor As System.Windows.Controls.ColumnDefinition
    Friend WithEvents txbTercero As PeldenixBusq
    Friend WithEvents btnVerCliente As System.Windows.Controls.Button
    Friend WithEvents pknTercero As MaterialDesignThemes.Wpf.PackIcon
    Friend WithEvents lbFacturasVencidas As System.Windows.Controls.TextBlock
    Friend WithEvents TooltipCliente As DevExpress.Xpf.Editors.Flyout.FlyoutControl
    Friend WithEvents pnlFoto As MaterialDesignThemes.Wpf.Card
    Friend WithEvents imgCliente As System.Windows.Controls.Image
    ''' <summary>
    ''' These are Runs inside TextBlocks, so setting their Text changes only that inline part and
    ''' leaves the surrounding label text as it is.
    ''' </summary>
    Friend WithEvents lbNombre As System.Windows.Documents.Run
    Friend WithEvents lbDireccion As System.Windows.Documents.Run
    Friend WithEvents lbTelefono As System.Windows.Documents.Run
    Friend WithEvents borderCartera As System.Windows.Controls.Border
    Friend WithEvents lbNombreSaldoCartera As System.Windows.Controls.TextBlock
    Friend WithEvents lbTotalCartera As System.Windows.Documents.Run
    Friend WithEvents lbSaldoCartera As System.Windows.Documents.Run
    Friend WithEvents lbNumCuentasCobrar As System.Windows.Documents.Run
    Friend WithEvents lbTotalCarteraVencida As System.Windows.Documents.Run
    Friend WithEvents lbNumFacturasVencidas As System.Windows.Documents.Run
    Friend WithEvents pnlCupo As System.Windows.Controls.StackPanel
    Friend WithEvents lbCupoCredito As System.Windows.Documents.Run
    Friend WithEvents lbNoAsignado As System.Windows.Documents.Run
    Friend WithEvents txbVendedor As PeldenixBusq
    Friend WithEvents txbFechaDocumento As PeldenixTexto
    Friend WithEvents colFactura As System.Windows.Controls.ColumnDefinition
    Friend WithEvents txbComp As PeldenixTexto
    Friend WithEvents txbNumero As PeldenixTexto
    Friend WithEvents btnInfo As System.Windows.Controls.Button
    Friend WithEvents icnFactura As MaterialDesignThemes.Wpf.PackIcon
    Friend WithEvents TooltipComprobante As DevExpress.Xpf.Editors.Flyout.FlyoutControl
    Friend WithEvents lbTitulos As System.Windows.Controls.TextBlock
    Friend WithEvents lbDatos As System.Windows.Controls.TextBlock
    Friend WithEvents txbNumProveedor As PeldenixTexto
    Friend WithEvents txbFechaFactura As PeldenixTexto
    Friend WithEvents pnlDivisa As System.Windows.Controls.Grid
    Friend WithEvents cbxMoneda As PeldenixTexto
    Friend WithEvents txbTrm As PeldenixTexto
    Friend WithEvents txbOrdenDIAN As PeldenixTexto
    Friend WithEvents pnlDatosMovimiento As System.Windows.Controls.Grid
    ''' <summary>
    ''' pnlMovimiento is declared with its own control type, ctrlMovimientoItem, so its events come
    ''' straight from that control rather than from a general WPF base class.
    ''' </summary>
    Friend WithEvents pnlMovimiento As ctrlMovimientoItem
    Friend WithEvents gridMovimientos As PeldenixGrilla
    Friend WithEvents pnlTotales As System.Windows.Controls.Grid
    Friend WithEvents txbComentario As PeldenixTexto
    Friend WithEvents lbTextoDescuento As System.Windows.Controls.TextBlock
    Friend WithEvents lbTextoValorNoBase As System.Windows.Controls.TextBlock
    Friend WithEvents lbTextoFlete As System.Windows.Controls.TextBlock
    Friend WithEvents lbTextoImpuesto As System.Windows.Controls.TextBlock
    Friend WithEvents lbTotalDescuentos As System.Windows.Controls.TextBlock
    Friend WithEvents lbTotalProductos As System.Windows.Controls.TextBlock
    Friend WithEvents lbNoBase As System.Windows.Controls.TextBlock
    Friend WithEvents lbTotalFlete As System.Windows.Controls.TextBlock
    Friend WithEvents lbTotalImpuestos As System.Windows.Controls.TextBlock
    Friend WithEvents lbTotalDocumento As System.Windows.Controls.TextBlock
    Friend WithEvents btnHistorico As System.Windows.Controls.Button
    Friend WithEvents ImgBtnHistorico As System.Windows.Controls.Image
    Friend WithEvents btnDevolucionMovs As System.Windows.Controls.Button
    Friend WithEvents ImgbtnDevolucionMovs As System.Windows.Controls.Image
    Friend WithEvents btnCargar As System.Windows.Controls.Button
    Friend WithEvents ImgBtnCargar As System.Windows.Controls.Image
    Friend WithEvents btnOrdenCliente As System.Windows.Controls.MenuItem
    Friend WithEvents btnRemision As System.Windows.Controls.MenuItem
    Friend WithEvents btnCotizacion As System.Windows.Controls.MenuItem
    Friend WithEvents countMovimientos As MaterialDesignThemes.Wpf.Badged
    Friend WithEvents btnRecupera As System.Windows.Controls.Button
    Friend WithEvents ImgBtnRecupera As System.Windows.Controls.Image
    Friend WithEvents btnImportarMovs As System.Windows.Controls.Button
    Friend WithEvents ImgBtnImportarMovs As System.Windows.Controls.Image
    Friend WithEvents btnResumenImpuestos As System.Windows.Controls.Button
    Friend WithEvents ImgBtnResumenImpuestos As System.Windows.Controls.Image
    Friend WithEvents btnInformacionCaja As System.Windows.Controls.Button
    Friend WithEvents ImgBtnInformacionCaja As System.Windows.Controls.Image
    Friend WithEvents btnLimpiar As System.Windows.Controls.Button
    Friend WithEvents ImgBtnLimpiar As System.Windows.Controls.Image
    Friend WithEvents btnAnular As System.Windows.Controls.Button
    Friend WithEvents ImgBtnAnular As System.Windows.Controls.Image
    Friend WithEvents btnImprimir As System.Windows.Controls.Button
    Friend WithEvents ImgBtnImprimir As System.Windows.Controls.Image
    Friend WithEvents btnGuardar As System.Windows.Controls.Button
    Friend WithEvents ImgBtnGuardar As System.Windows.Controls.Image
    Friend WithEvents btnSalir As System.Windows.Controls.Button
    Friend WithEvents ImgBtnSalir As System.Windows.Controls.Image
#End Region

End Class
