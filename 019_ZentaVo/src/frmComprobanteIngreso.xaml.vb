' Holds the state and setup for a WPF screen that edits an accounting voucher made of debit and
' credit movement lines, and receives notifications through IObserver. Fields keep the document
' being edited, the selected movement, an item counter, running debit and credit totals, a list of
' loaded vouchers and a set of permission flags. CargarImagenesFormulario fills the toolbar button
' images from pack resources, and CrearGrillaMovimientos defines the movement grid's columns. Both
' write to named XAML elements, so they can only run after InitializeComponent has created those
' elements.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports MaterialDesignThemes.Wpf
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor

Partial Public Class frmComprobanteIngreso
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Created eagerly, so code that reads the current document never finds Nothing before one is
    ''' loaded.
    ''' </summary>
    Public Property DocumentoActual As New Documento
    ''' <summary>
    ''' Has no initializer and stays Nothing until a movement is chosen or created, so readers must
    ''' check for that case.
    ''' </summary>
    Public Property MovimientoActual As Movimiento
    ''' <summary>
    ''' Starts at 1, so the first movement line gets item number 1 rather than 0.
    ''' </summary>
    Dim NumItem As Integer = 1
    Dim EditandoMovimiento As Boolean
    ''' <summary>
    ''' Running totals of the voucher's debit and credit amounts; Decimal keeps money sums free of
    ''' binary rounding error.
    ''' </summary>
    Dim DebitosActual As Decimal
    Dim CreditosActual As Decimal

    Dim ListaComprobantes As New List(Of Comprobante)
    Dim comprobanteSeleccionado As Comprobante
    Dim ComprobanteActual As Comprobante
    ''' <summary>
    ''' Left untyped, so it is Object at compile time; its value is a file path built under the
    ''' application's base directory, not the working directory, so it does not depend on where the
    ''' process was launched from.
    ''' </summary>
    Dim ArchivoBackup = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ArcContabJson.txt")

    ''' <summary>
    ''' Each flag is tagged with PermisoSistema and a permission code, and each starts as True, so
    ''' every action stays enabled until something changes the flag.
    ''' </summary>
    <PermisoSistema(PERM.Comprob_Consultar)> Private PuedeConsultar As Boolean = True
    <PermisoSistema(PERM.Comprob_Imprimir)> Private PuedeImprimir As Boolean = True
    <PermisoSistema(PERM.Comprob_Anular)> Private PuedeAnular As Boolean = True
    <PermisoSistema(PERM.Comprob_Guardar)> Private PuedeGuardar As Boolean = True
    <PermisoSistema(PERM.Comprob_Modificar)> Private PuedeModificar As Boolean = True

    ''' <summary>
    ''' Governs whether the voucher date may be changed, and is kept apart from the general save and
    ''' modify permissions.
    ''' </summary>
    <PermisoSistema(PERM.Comprob_CambiarFecha)> Private PuedeCambiarFechaComp As Boolean = True

    ''' <summary>
    ''' A DispatcherTimer raises its ticks on the UI thread, so its handler can touch controls
    ''' directly.
    ''' </summary>
    Private TimerActualizaNumSiguiente As System.Windows.Threading.DispatcherTimer
    Private cargoForm As Boolean
    Dim numeroDocActual As Integer
    Dim GeneradoEnInventario As Boolean = False
    Dim TableSaldosRojos As DataTable
    Dim CuentaCPActual As CuentasCP
    ''' <summary>
    ''' Declared as Object even though its initial value is a Boolean.
    ''' </summary>
    Dim editoNaturaleza As Object = False

    ''' <summary>
    ''' XAML-generated InitializeComponent builds the visual tree and assigns the named elements
    ''' that the other methods use.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' These relative pack URIs point into the AlbeNor assembly. The icon files must be
    ''' compiled there as resources, or loading the BitmapImage fails.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnDigitalizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Digitalizar_32x32.png", UriKind.Relative))
        ImgBtnHistorico.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Historico_32x32.png", UriKind.Relative))
        ' The icons do not always follow the button names: Anular shows the Cancelar icon,
        ' Recuperar shows Deshacer, and ReCargar shows Upload.
        ImgBtnAnular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cancelar_32x32.png", UriKind.Relative))
        ImgBtnRecuperar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Deshacer_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnReCargar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Upload_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Builds the full column set each time it runs and replaces the grid's columns with it.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        ' Each Dato must match a property name on the bound row objects exactly as written,
        ' including ControlPerzonalizado. Columns appear in list order. Tercero is numeric with
        ' format N0, which shows thousands separators and no decimals. Debitos and Creditos each
        ' get a fixed width of 150 and a distinct background color.
        Dim cols As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .PlantillaTooltip = Me.Resources("tooltipCuenta")},
            New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .PlantillaTooltip = Me.Resources("tooltipTercero")},
            New ColumnaGrilla With {.Dato = "TerceroEstablecimiento", .Titulo = "Est.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "CentroCostoString", .Titulo = "C.C.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NumeroFactura", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Debitos", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Ancho = 150, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")},
            New ColumnaGrilla With {.Dato = "Creditos", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Ancho = 150, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")},
            New ColumnaGrilla With {.Dato = "FechaVencimiento", .Titulo = "Vence", .TipoDato = TipoDatoGrilla.Fecha, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "CodigoConceptoRetencion", .Titulo = "C. Ret.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "BaseRetencion", .Titulo = "Base Ret.", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ConceptoIva", .Titulo = "T. Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "BaseIva", .Titulo = "Base Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "CodigoActivoFijo", .Titulo = "A. Fijo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ControlPerzonalizado", .Titulo = "C.P.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center}
        }

        ' With sorting turned off, rows stay in the order they are supplied and cannot be
        ' reordered by clicking a header, so the displayed sequence matches the item numbers.
        gridMovimientos.PermitirOrdenarColumnas = False
        ' Assigning the list hands the whole column definition to the grid in one step.
        gridMovimientos.Columnas = cols
    End Sub

End Class
