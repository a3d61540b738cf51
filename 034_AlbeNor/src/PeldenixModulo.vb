' PeldenixModulo describes one application module (name, color, product code, Base64 icon,
' categories) and is read from JSON with Json.NET. Shared members hold a module list, a 15-second
' timer with sync flags, and a name-to-color lookup. ColorDeModulo parses the menus JSON once and
' caches the result. AsignarDatosLocales copies local database tables into shared lists on the
' general, accounting and billing API classes, either all of them or one named table.
Imports System.Windows.Threading
Imports System.Drawing
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports System.Windows.Media
Imports System.Timers
Imports PeldenixOffline

Partial Public Class PeldenixModulo
    Public Property Modulo As VelraRo.Modulos
    Public Property Nombre As String
    Public Property NombreCompilado As String
    Public Property CodigoProducto As Integer
    Public Property Color As String
    Public Property Descripcion As String
    Public Property EnDesarrolloBeta As Boolean

    ''' <summary>
    ''' Shared by every instance, with an interval of 15000 ms (15 seconds). A System.Timers.Timer
    ''' built this way stays disabled until started, and it raises Elapsed on a thread-pool thread.
    ''' </summary>
    Public Shared WithEvents TimerSync As New Timer(15000)
    ''' <summary>
    ''' Each instance starts with an empty list, so reading it on a freshly constructed object does
    ''' not return Nothing.
    ''' </summary>
    Public Property ListaCategorias As New List(Of PeldenixCategoria)

    ''' <summary>
    ''' These flags are shared process-wide and start False.
    ''' </summary>
    Public Shared Property EjecutandoTimer As Boolean = False
    Public Shared Property DetenerSicronizacion As Boolean = False
    Public Shared Property conectado As Boolean = False


    ''' <summary>
    ''' Kept out of JSON because it is derived from Base64Icon. Each read decodes the string again
    ''' and returns a new Bitmap.
    ''' </summary>
    <JsonIgnore>
    Public ReadOnly Property InternalIcon As Bitmap
        Get
            Return Helpers.Base64StringToBitmap(Base64Icon)
        End Get
    End Property
    ''' <summary>
    ''' Each read rebuilds the GDI bitmap from Base64Icon and converts it to a WPF ImageSource, so
    ''' repeated reads repeat the decoding.
    ''' </summary>
    <JsonIgnore>
    Public ReadOnly Property Icono As ImageSource
        Get
            Return Helpers.CreateBitmapSourceFromGdiBitmap(InternalIcon)
        End Get
    End Property



    ''' <summary>
    ''' This is the serialized form of the icon; InternalIcon and Icono are computed from it.
    ''' </summary>
    Public Property Base64Icon As String

    Public Shared Property ListaModulosPeldenix As New List(Of PeldenixModulo)
    ' Lazy-built `Nombre → Color` cache, populated once from the
    ' canonical module list.
    Private Shared _mapaColores As Dictionary(Of String, String)
    ''' <summary>
    ''' Looks up a module's color by name, ignoring case. On the first call it builds the map from
    ''' the menus JSON. Entries with an empty name are skipped, and for duplicate names the first
    ''' one wins. For example, "Ventas" followed later by "ventas" means "VENTAS" returns the first
    ''' entry's color. An unknown name returns Nothing.
    ''' </summary>
    Public Shared Function ColorDeModulo(nombreModulo As String) As String
        ' The map is built only while the cache is unset; later calls reuse it.
        If _mapaColores Is Nothing Then
            Dim mapa = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Try
                Dim lista = JsonConvert.DeserializeObject(Of List(Of PeldenixModulo))(VelraRo.Helper.GetMenusJson())
                ' If deserialization yields Nothing, the For Each throws NullReferenceException,
                ' which the Catch absorbs, leaving the map empty.
                For Each mod0 In lista
                    If Not String.IsNullOrEmpty(mod0.Nombre) AndAlso Not mapa.ContainsKey(mod0.Nombre) Then
                        mapa(mod0.Nombre) = mod0.Color
                    End If
                Next
            Catch ex As Exception
                ' Backward-compat: every miss returns Nothing
            End Try
            ' The map is stored even after a failure, so the JSON is not parsed again and every
            ' lookup then returns Nothing.
            _mapaColores = mapa
        End If

        Dim colorResultado As String = Nothing
        ' TryGetValue throws on a Nothing key, so null or empty names skip the lookup and return
        ' Nothing.
        If Not String.IsNullOrEmpty(nombreModulo) Then _mapaColores.TryGetValue(nombreModulo, colorResultado)
        Return colorResultado
    End Function

    ''' <summary>
    ''' With NombreTabla = Nothing, every table below is reloaded in turn. With a name, only the
    ''' line whose table matches runs, and an empty or unknown name loads nothing. Each matching
    ''' line reads the typed rows through DatabaseSesion.DatabaseActual and replaces the target
    ''' shared list entirely.
    ''' </summary>
    Public Shared Sub AsignarDatosLocales(NombreTabla As String)
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosCliente" Then BelneLio.ApiGeneral.ListaTerceros = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BelneLio.Cliente)("DatosCliente")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosClienteEstab" Then BelneLio.ApiGeneral.ListaTercerosEstab = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BelneLio.ClientesEstabConsulta)("DatosClienteEstab")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosPaises" Then BelneLio.ApiGeneral.ListaPaises = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BelneLio.Pais)("DatosPaises")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosDepartamentos" Then BelneLio.ApiGeneral.ListaDepartamentos = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BelneLio.Departamentos)("DatosDepartamentos")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosMunicipios" Then BelneLio.ApiGeneral.ListaMunicipios = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BelneLio.Municipios)("DatosMunicipios")
        ' Some lists are sorted by their code with OrderBy before ToList; others keep the order
        ' returned by the table. OrderBy is stable, so rows with equal codes keep their table
        ' order.
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosTablasCatalogo" Then BelneLio.ApiGeneral.ListaTablas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BelneLio.Tablas)("DatosTablasCatalogo").OrderBy(Function(c) c.Codigo).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosCatalogo" Then BelneLio.ApiGeneral.ListaCatalogo = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BelneLio.Catalogo)("DatosCatalogo").OrderBy(Function(c) c.Codigo).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosDivisas" Then BelneLio.ApiGeneral.ListaDivisas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BelneLio.Divisa)("DatosDivisas")
        ' From here the same pattern fills the accounting lists on ElreNor.ApiContabilidad, and
        ' later the billing lists on ZalvaBex.ApiFacturacion.
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosCuentas" Then ElreNor.ApiContabilidad.ListaCuentas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ElreNor.PlanDeCuentas)("DatosCuentas")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosCentrosCosto" Then ElreNor.ApiContabilidad.ListaCentrosCosto = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ElreNor.CentroCosto)("DatosCentrosCosto").OrderBy(Function(c) c.Codigo).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosComprobantes" Then ElreNor.ApiContabilidad.ListaComprobantes = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ElreNor.Comprobante)("DatosComprobantes").OrderBy(Function(c) c.Codigo).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosComprobantesResDian" Then ElreNor.ApiContabilidad.ListaComprobantesResDian = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ElreNor.ComprobantesResDian)("DatosComprobantesResDian")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosVendedores" Then ZalvaBex.ApiFacturacion.ListaVendedores = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.Vendedor)("DatosVendedores").OrderBy(Function(c) c.CodVendedor).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosBodegas" Then ZalvaBex.ApiFacturacion.ListaBodegas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.Bodegas)("DatosBodegas").OrderBy(Function(c) c.Codigo).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosFormaPago" Then ZalvaBex.ApiFacturacion.ListaFormasPago = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.FormaPago)("DatosFormaPago").OrderBy(Function(c) c.Codigo).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosPresentacion" Then ZalvaBex.ApiFacturacion.ListaPresentaciones = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.Presentacion)("DatosPresentacion")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosPerfilImpuesto" Then ZalvaBex.ApiFacturacion.ListaPerfilImpuesto = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.PerfilImpuesto)("DatosPerfilImpuesto").OrderBy(Function(c) c.Codigo).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosPerfilImpuestoConfig" Then ZalvaBex.ApiFacturacion.ListaPerfilImpuestoConfiguracion = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.PerfilImpuestoConfiguracion)("DatosPerfilImpuestoConfig")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosSeriales" Then ZalvaBex.ApiFacturacion.ListaSeriales = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.Seriales)("DatosSeriales")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosListaPrecios" Then ZalvaBex.ApiFacturacion.ListaListaPrecios = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.ListaPrecios)("DatosListaPrecios").OrderBy(Function(c) c.NumeroLista).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosCargosDeducciones" Then ZalvaBex.ApiFacturacion.ListaCargosDeducciones = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.CargoDeduccionesConcepto)("DatosCargosDeducciones").OrderBy(Function(c) c.Codigo).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosIvaTipo" Then ZalvaBex.ApiFacturacion.ListaIvaTipos = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.IvaTipo)("DatosIvaTipo").OrderBy(Function(c) c.CodIva).ToList()
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosProducto" Then ZalvaBex.ApiFacturacion.ListaProductos = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.Producto)("DatosProducto")
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosPrecioPromocion" Then ZalvaBex.ApiFacturacion.ListaPromociones = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of ZalvaBex.PrecioPromocion)("DatosPrecioPromocion")
        ' Rows of type VelraRo.Oficina are stored in BelneLio.ApiGeneral, so the element type and
        ' the owning list come from different namespaces.
        If IsNothing(NombreTabla) OrElse NombreTabla = "DatosOficina" Then BelneLio.ApiGeneral.ListaOficinas = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of VelraRo.Oficina)("DatosOficina")
    End Sub

End Class
