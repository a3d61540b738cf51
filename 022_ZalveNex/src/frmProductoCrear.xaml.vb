Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Partial Public Class frmProductoCrear
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Reference fields here start as Nothing until assigned, so ProductoActual, PresentacionActual
    ''' and the lists must be checked before use.
    ''' </summary>
    Private ProductoActual As Producto
    Private PresentacionActual As Presentacion
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private LargoCodigosProducto As Integer
    Private ListadoCodigosBarras As List(Of ProductoCodBarras)


    ''' <summary>
    ''' Each permission flag starts False. The PermisoSistema attribute names the PermisosSistemaPos
    ''' entry that the flag is tied to.
    ''' </summary>
    <PermisoSistema(PermisosSistemaPos.CrearProductos)>
    Private PuedeCrearProducto As Boolean

    <PermisoSistema(PermisosSistemaPos.ModificarProductos)>
    Private PuedeModificarProducto As Boolean

    <PermisoSistema(PermisosSistemaPos.EliminarProductos)>
    Private PuedeEliminarProducto As Boolean

    ''' <summary>
    ''' This flag has its own PermisosSistemaPos entry, so it is not implied by
    ''' PuedeModificarProducto.
    ''' </summary>
    <PermisoSistema(PermisosSistemaPos.QuitarHabilitarOpcionControlaSerial)>
    Private PuedeQuitarOpcionControlaSerial As Boolean

    ''' <summary>
    ''' Starts False until assigned.
    ''' </summary>
    Private cargoForm As Boolean

    Private ListaTallas As List(Of Catalogo)
    Private ListaCategorias As List(Of Categorias)
    Private ListaUnidadMedida As List(Of UnidadMedida)
    Private ListaProductos As List(Of Producto)
    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private declarations around it.
    ''' </summary>
    Dim codigoActual As String
    ''' <summary>
    ''' A Date field starts at Date.MinValue. Any interval measured from it before the first
    ''' assignment is therefore very large.
    ''' </summary>
    Private lastKeyPressTime As Date

    ''' <summary>
    ''' WithEvents lets Handles clauses follow this field. Assigning a different control moves those
    ''' handlers to it, and assigning Nothing detaches them. The same applies to every WithEvents
    ''' field below.
    ''' </summary>
    Friend WithEvents txbProducto As Global.AlbeNor.PeldenixBusq

    Friend WithEvents txbNombreProducto As Global.AlbeNor.PeldenixTexto

    Friend WithEvents pnlDatosDetalles As MaterialDesignThemes.Wpf.Card

    Friend WithEvents cbxTipoProducto As Global.AlbeNor.PeldenixTexto

    Friend WithEvents txbDescripcionProducto As Global.AlbeNor.PeldenixTexto

    Friend WithEvents cbxEstadoProducto As Global.AlbeNor.PeldenixTexto

    Friend WithEvents txbReferencia As Global.AlbeNor.PeldenixTexto

    Friend WithEvents chbPermiteDecimales As System.Windows.Controls.CheckBox

    Friend WithEvents chbPedirPrecioPOS As System.Windows.Controls.CheckBox

    Friend WithEvents chbRequiereBalanza As System.Windows.Controls.CheckBox

    Friend WithEvents txbPrecioMinimo As Global.AlbeNor.PeldenixTexto

    Friend WithEvents txbPrecioMedio As Global.AlbeNor.PeldenixTexto

    Friend WithEvents txbPrecioMaximo As Global.AlbeNor.PeldenixTexto

    Friend WithEvents chbIncluyeImpuesto As System.Windows.Controls.CheckBox

    Friend WithEvents txbUnidadMedida As Global.AlbeNor.PeldenixBusq

    Friend WithEvents txbCategoria As Global.AlbeNor.PeldenixBusq

    Friend WithEvents txbMarca As Global.AlbeNor.PeldenixBusq

    Friend WithEvents txbPerfilImpuestos As Global.AlbeNor.PeldenixBusq

    Friend WithEvents btnVerPerfilImpuesto As System.Windows.Controls.Button

    Friend WithEvents pknImpuesto As MaterialDesignThemes.Wpf.PackIcon

    Friend WithEvents lbPerfilImpuesto As System.Windows.Controls.TextBlock

    ''' <summary>
    ''' This is a DevExpress FlyoutControl, not a standard WPF ToolTip.
    ''' </summary>
    Friend WithEvents ToolTipPerfilImpuesto As DevExpress.Xpf.Editors.Flyout.FlyoutControl

    ''' <summary>
    ''' These are Run elements, so the text they show is set through their Text property.
    ''' </summary>
    Friend WithEvents lbCodigo As System.Windows.Documents.Run

    Friend WithEvents lbNombre As System.Windows.Documents.Run

    Friend WithEvents lbConfiguracion As System.Windows.Documents.Run

    Friend WithEvents pnlGeneralLabel As System.Windows.Controls.StackPanel

    Friend WithEvents lbCodConfg As System.Windows.Documents.Run

    Friend WithEvents lbNameConfg As System.Windows.Documents.Run

    Friend WithEvents lbPorcVenta As System.Windows.Documents.Run

    Friend WithEvents lbPorcCompra As System.Windows.Documents.Run

    Friend WithEvents lbClaseImp As System.Windows.Documents.Run

    Friend WithEvents lbClaseDIAN As System.Windows.Documents.Run

    Friend WithEvents btnVerTodoPerfil As System.Windows.Controls.Button

    Friend WithEvents pknVetTodo As MaterialDesignThemes.Wpf.PackIcon

    Friend WithEvents lbPerfilTodo As System.Windows.Controls.TextBlock

    Friend WithEvents txbImpuestoConsumo As Global.AlbeNor.PeldenixTexto

    Friend WithEvents btnAgregarMarca As System.Windows.Controls.Button

    Friend WithEvents imgProducto As DevExpress.Xpf.Editors.ImageEdit

    Friend WithEvents pnlDatosPersonalizacion As MaterialDesignThemes.Wpf.Card

    Friend WithEvents pnlOpcionesPersonalizacion As System.Windows.Controls.Grid

    Friend WithEvents chbControlaIndividualizado As System.Windows.Controls.CheckBox

    Friend WithEvents txbControlIndividualizado As Global.AlbeNor.PeldenixBusq

    Friend WithEvents chbControlaTalla As System.Windows.Controls.CheckBox

    Friend WithEvents chbControlaSerie As System.Windows.Controls.CheckBox

    Friend WithEvents chbControlaLote As System.Windows.Controls.CheckBox

    Friend WithEvents pnlTallas As System.Windows.Controls.Grid

    Friend WithEvents txbTalla As Global.AlbeNor.PeldenixBusq

    Friend WithEvents btnAgregarTalla As System.Windows.Controls.Button

    Friend WithEvents gridTallas As Global.AlbeNor.PeldenixGrilla

    Friend WithEvents pnlSubProductos As MaterialDesignThemes.Wpf.Card

    Friend WithEvents lbTituloSubProductos As System.Windows.Controls.TextBlock

    Friend WithEvents txbSubProducto As Global.AlbeNor.PeldenixBusq

    Friend WithEvents txbCantidadSubProducto As Global.AlbeNor.PeldenixTexto

    Friend WithEvents btnAgregarProducto As System.Windows.Controls.Button

    Friend WithEvents gridSubProductos As Global.AlbeNor.PeldenixGrilla

    Friend WithEvents pnlDatosImpuestoNoBase As MaterialDesignThemes.Wpf.Card

    Friend WithEvents gridImpuestoNoBase As Global.AlbeNor.PeldenixGrilla

    Friend WithEvents pnlDatosPresentaciones As MaterialDesignThemes.Wpf.Card

    Friend WithEvents txbDescripcionPresentacion As Global.AlbeNor.PeldenixTexto

    Friend WithEvents txbCantidad As Global.AlbeNor.PeldenixTexto

    Friend WithEvents txbPesoGramos As Global.AlbeNor.PeldenixTexto

    Friend WithEvents txbPrecioVenta As Global.AlbeNor.PeldenixTexto

    Friend WithEvents chbActivo As System.Windows.Controls.CheckBox

    Friend WithEvents chbPredeterminado As System.Windows.Controls.CheckBox

    Friend WithEvents btnAgregar As System.Windows.Controls.Button

    Friend WithEvents gridPresentaciones As Global.AlbeNor.PeldenixGrilla

    Friend WithEvents btnCodigoBarras As System.Windows.Controls.Button

    Friend WithEvents btnProveedores As System.Windows.Controls.Button

    Friend WithEvents btnPrecios As System.Windows.Controls.Button

    Friend WithEvents ImgBtnPrecios As System.Windows.Controls.Image

    Friend WithEvents btnEstadisticas As System.Windows.Controls.Button

    Friend WithEvents ImgBtnEstadisticas As System.Windows.Controls.Image

    Friend WithEvents btnUltCompra As System.Windows.Controls.Button

    Friend WithEvents ImgBtnUltCompra As System.Windows.Controls.Image

    Friend WithEvents btnRepararSecuenciales As System.Windows.Controls.Button

    Friend WithEvents ImgBtnRepara As System.Windows.Controls.Image

    Friend WithEvents btnKardex As System.Windows.Controls.Button

    Friend WithEvents ImgBtnKardex As System.Windows.Controls.Image

    Friend WithEvents btnImportar As System.Windows.Controls.Button

    Friend WithEvents ImgBtnImportar As System.Windows.Controls.Image

    Friend WithEvents btnEliminar As System.Windows.Controls.Button

    Friend WithEvents ImgBtnEliminar As System.Windows.Controls.Image

    Friend WithEvents btnLimpiar As System.Windows.Controls.Button

    Friend WithEvents ImgBtnLimpiar As System.Windows.Controls.Image

    Friend WithEvents btnGuardar As System.Windows.Controls.Button

    Friend WithEvents ImgBtnGuardar As System.Windows.Controls.Image

    Friend WithEvents btnSalir As System.Windows.Controls.Button

    Friend WithEvents ImgBtnSalir As System.Windows.Controls.Image

End Class
