Imports System.Text
Imports ApiServidor
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports VelraRo.Dashboards
Imports VelraRo.Reportes
Imports Xunit

' Api is process-wide state (server URL, token, timeout): the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The HTTP client and the API wrappers that go through it, against the stand-in server.
Public Class ApiTests
    Implements IDisposable

    ''' <summary>
    ''' Route prefix of the security service that the Seguridad wrappers call.
    ''' </summary>
    Private Const Seg = "/Seguridad/ApiSeguridad.asmx/"
    ''' <summary>
    ''' Each test instance gets its own server, with its own port and no recorded requests, and
    ''' Dispose closes it.
    ''' </summary>
    Private ReadOnly srv As New Servidor()

    ''' <summary>
    ''' The token is cleared so that a Bearer header set by an earlier test cannot leak into the
    ''' authorisation checks below.
    ''' </summary>
    Public Sub New()
        Api.InicializarApi(srv.Url)
        Api.Token = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        srv.Dispose()
    End Sub

    <Fact>
    Public Sub ApiPOST_EnviaJsonYCabecerasYLeeElSobre()
        ' A raw envelope: Resultado 0 becomes OK, Detalle is a list of lines, and ObjetoValidacion
        ' travels apart from ObjetoRes.
        srv.FijarRespuesta("/M/GetM.asmx/X", "{""Resultado"":0,""Estado"":""OK"",""Detalle"":[""a"",""b""],""ObjetoRes"":{""Id"":7},""ObjetoValidacion"":{""p"":1}}")
        ' The anonymous object is serialised in declaration order, with "ñ" written as is rather
        ' than escaped. The explicit third argument becomes the Authorization header.
        Dim r = Api.ApiPOST("/M/GetM.asmx/X", New With {.Nombre = "ñ", .Cant = 2}, "Basic QQ==")
        Dim p = srv.UltimaPeticion("/M/GetM.asmx/X")
        Assert.Equal("POST", p.Metodo)
        Assert.Equal("{""Nombre"":""ñ"",""Cant"":2}", p.Cuerpo)
        Assert.Equal("Basic QQ==", p.Autorizacion)
        ' StartsWith allows a charset parameter after the media type.
        Assert.StartsWith("application/json", p.Cabeceras("Content-Type"))
        Assert.Equal(ApiEstado.OK, r.Resultado)
        Assert.Equal(7, CInt(CType(r.ObjetoRes, JObject)("Id")))
        ' DetalleTexto joins the Detalle entries with Environment.NewLine.
        Assert.Equal("a" & Environment.NewLine & "b", r.DetalleTexto)
        Assert.Equal("1", CType(r.ObjetoValidacion, JObject)("p").ToString())
    End Sub

    <Fact>
    Public Sub ApiPOST_TextoVaTalCualConElTokenDeSesion()
        ' The payload is a bare Boolean, which the client returns as a Boolean rather than a
        ' JToken.
        srv.FijarRespuestaOk("/M/GetM.asmx/Y", True)
        Api.Token = "tk1"
        ' A String argument is posted verbatim, not serialised again into a quoted JSON string.
        ' With no explicit header, the stored token is sent as "Bearer " plus the token.
        Dim r = Api.ApiPOST("/M/GetM.asmx/Y", "{""a"":1}")
        Assert.Equal("{""a"":1}", srv.UltimaPeticion("/M/GetM.asmx/Y").Cuerpo)
        Assert.Equal("Bearer tk1", srv.UltimaPeticion("/M/GetM.asmx/Y").Autorizacion)
        Assert.True(DirectCast(r.ObjetoRes, Boolean)) ' as frmPrincipal reads ConsultarSiEsModoPrimo
    End Sub

    <Fact> ' error paths: ERROR envelope, a body that is no envelope, server down
    Public Sub ApiPOST_ErroresDevuelvenErrorConMotivo()
        ' This envelope has no Resultado and Estado "FALLO", yet it still ends as ERROR and keeps
        ' its Detalle.
        srv.FijarRespuesta("/M/X", "{""Estado"":""FALLO"",""Detalle"":[""No existe""]}")
        ' A body that is not JSON comes back as ERROR, with the raw text inside DetalleTexto.
        srv.FijarRespuesta("/M/Html", "<html>caido</html>")
        Dim r = Api.ApiPOST("/M/X", "{}")
        Assert.Equal(ApiEstado.ERROR, r.Resultado)
        Assert.Equal("No existe", r.DetalleTexto)
        Assert.Contains("caido", Api.ApiPOST("/M/Html", "{}").DetalleTexto)
        ' PuertoLibre gives a port nobody listens on, and the URL has no scheme. The failed
        ' connection gives Estado "ERROR" and a detail naming the path.
        Api.InicializarApi("127.0.0.1:" & Servidor.PuertoLibre())
        Dim caido = Api.ApiPOST("/M/X", "{}")
        Assert.Equal("ERROR", caido.Estado)
        Assert.Contains("/M/X", caido.DetalleTexto)
    End Sub

    <Fact>
    Public Sub Login_ParametrosConBasicYTokenGuardado()
        srv.FijarRespuestaOk(Seg & "GetParametrosUsuario", New With {.Login = "ana", .Empresas = {New With {.Codigo = "1", .Oficinas = {New With {.Codigo = 3}}}}})
        srv.FijarRespuestaOk(Seg & "GetToken", New With {.Token = "T9"})
        ' DeviceId is shared state, and GetToken copies it into its request body.
        Helper.DeviceId = "dev-1"
        Dim p = Seguridad.Seguridad.GetParametrosUsuario("ana", "x1", "srv", "inst", "pc", "win")
        ' The parameters call sends a Basic credential of its own, not the session token.
        Assert.Equal("Basic YW5hOngx", srv.UltimaPeticion(Seg & "GetParametrosUsuario").Autorizacion)
        Assert.Equal(3, p.Item2.Empresas(0).Oficinas(0).Codigo)
        ' AutenticarConServidor stores the returned token in Api.Token as a side effect. Later
        ' calls such as CerrarSesion send it as Bearer.
        Dim t = Seguridad.Seguridad.AutenticarConServidor("ana", "x1", New RequestToken With {.Empresa = 1})
        Assert.Equal("T9", Api.Token)
        Assert.Contains("""DeviceId"":""dev-1""", srv.UltimaPeticion(Seg & "GetToken").Cuerpo)
        Seguridad.Seguridad.CerrarSesion()
        Assert.Equal("Bearer T9", srv.UltimaPeticion(Seg & "CerrarSesion").Autorizacion)
    End Sub

    <Fact>
    Public Sub GetUsuarioRolYProducto_LeenSusListas()
        ' NumeroRol arrives as a number and is read as a Short, hence 4S below.
        srv.FijarRespuestaOk(Seg & "GetUsuarioRol", New Object() {New With {.NumeroRol = 4}})
        srv.FijarRespuestaOk(Seg & "GetProducto", New Object() {})
        Assert.Equal(4S, Seguridad.Seguridad.GetUsuarioRol().Item2(0).NumeroRol)
        Assert.Empty(Seguridad.Seguridad.GetProducto().Item2)
    End Sub

    <Fact>
    Public Sub CrearDBRangos_SinLimiteDeTiempoYLuegoNormal()
        ' An array reply is read into the list in Item2.
        srv.FijarRespuestaOk(Seg & "GetOficinasPorEmpresa", New Object() {New With {.Codigo = 2, .Nombre = "Centro"}})
        Assert.Equal("Centro", Seguridad.Seguridad.GetOficinasPorEmpresa(1, "g").Item2(0).Nombre)
        srv.FijarRespuestaOk(Seg & "CrearBasesDeDatos", Nothing)
        ' The timeout is set to 5 beforehand, but after CrearDBRangos it reads 0 whatever it was
        ' before. The invoicing tests expect that same value after their calls.
        Api.TimeoutSegundos = 5
        Assert.Equal(ApiEstado.OK, Seguridad.Seguridad.CrearDBRangos(New Empresa, 1, 2024, 1, 1, "C:\", False).Resultado)
        Assert.Equal(0, Api.TimeoutSegundos)
    End Sub

    <Fact>
    Public Sub GetPlanes_LeeLosPlanes()
        srv.FijarRespuestaOk(Seg & "GetPlan", New Object() {New With {.CodPlan = 1, .NombrePlan = "PUC"}})
        Assert.Equal("PUC", Seguridad.Seguridad.GetPlanes(1).Item2(0).NombrePlan)
        ' The plan request carries only CodPlan, taken from the argument.
        Assert.Equal("{""CodPlan"":1}", srv.UltimaPeticion(Seg & "GetPlan").Cuerpo)
    End Sub

    <Fact> ' a failed call gives an empty catalogue
    Public Sub CatalogosPresupuesto_ListaOVacia()
        srv.FijarRespuestaOk(Seg & "GetCatalogoFuentesPresupuesto", New Object() {New With {.CodFuenteF = "1.2"}})
        Assert.Equal("1.2", Seguridad.Seguridad.GetCatalogoFuentesPresupuesto().Item2(0).CodFuenteF)
        ' No reply is set for this route, so the call fails. The caller gets ERROR together with
        ' an empty list rather than Nothing.
        Dim r = Seguridad.Seguridad.GetSectorPresupuestal()
        Assert.Equal(ApiEstado.ERROR, r.Item1.Resultado)
        Assert.Empty(r.Item2)
    End Sub

    <Fact> ' the licence stays in force: a refused query reads INACTIVO
    Public Sub Licencia_RechazadaEsInactivaYSeGuardaEnSuRuta()
        ' With no reply set for the licence query, the result is a licence object with Estado
        ' "INACTIVO", not Nothing.
        Dim l = Seguridad.Seguridad.GetLicenciaConsulta("ABC")
        Assert.Equal("INACTIVO", l.Item2.Estado)
        ' The save fails with no reply set, and no request reaches SetRol afterwards.
        Assert.Equal(ApiEstado.ERROR, Seguridad.Seguridad.GuardarLicenciaPeldenix(New ClientePeldenix).Item1.Resultado)
        Assert.Null(srv.UltimaPeticion(Seg & "SetRol"))
        srv.FijarRespuestaOk(Seg & "GetCarteraPeldenix", New With {.CarteraVencida = {New With {.Valor = 10.5D}}})
        Dim c = Seguridad.Seguridad.GetCarteraPeldenix(2024, 900)
        ' ObjetoRes is turned back into text with ToString and parsed into CarteraResultado; 10.5
        ' stays an exact Decimal.
        Assert.Equal(10.5D, JsonConvert.DeserializeObject(Of CarteraResultado)(c.ObjetoRes.ToString()).CarteraVencida(0).Valor)
    End Sub

    <Fact>
    Public Sub GetHuellasUsuarios_ServidorComoCredencial()
        srv.FijarRespuestaOk(Seg & "GetHuellasUsuarios", New Object() {New With {.Tercero = 55, .Huella = "AAE="}})
        Dim h = Seguridad.Seguridad.GetHuellasUsuarios("srv01")
        ' The expected header is built in the test from the server name as user and the text
        ' "null" after the colon.
        Assert.Equal("Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes("srv01:null")), srv.UltimaPeticion(Seg & "GetHuellasUsuarios").Autorizacion)
        Assert.Equal(55L, h.Item2(0).Tercero)
    End Sub

    <Fact>
    Public Sub Invitaciones_EnviaYLista()
        ' Estado code "P" is shown as "PENDIENTE".
        srv.FijarRespuestaOk("/Seguridad/ApiInvitacion.asmx/GetInvitacionesUsuario", New Object() {New With {.Correo = "a@b.co", .Estado = "P"}})
        Dim l = Invitaciones.GetSolicitudesUsuarios()
        Assert.Equal("PENDIENTE", l.Item2(0).TextoEstado)
        Invitaciones.EnviarSolicitudInvitacionUsuario(New InvitacionUsuario With {.Correo = "c@d.co"})
        ' The request nests the invitation under an "Invitacion" member.
        Assert.Contains("""Invitacion"":{", srv.UltimaPeticion("/Seguridad/ApiInvitacion.asmx/GuardarInvitacionUsuario").Cuerpo)
    End Sub

    <Fact>
    Public Sub DashboardsYReportes_ArchivoYProcedimiento()
        ' The file comes back as a base-64 String, which GetArchivoDashboard decodes to the
        ' original bytes.
        srv.FijarRespuestaOk("/Dashboard/GetDashboard.asmx/GetArchivoDashboard", Convert.ToBase64String({1, 2, 3}))
        Assert.Equal(New Byte() {1, 2, 3}, ApiDashboard.GetArchivoDashboard(5))
        ' Rows in ObjetoRes become a DataTable, and ObjetoValidacion becomes OutputParameters,
        ' where whole numbers read as Long. The procedure name is sent under the lowercase key
        ' "procedure".
        srv.FijarRespuesta("/Reportes/SetApiReportes.asmx/ExcuteAsync", "{""Resultado"":0,""ObjetoRes"":[{""Total"":12.5}],""ObjetoValidacion"":{""Filas"":1}}")
        Dim r = ApiReportes.EjecutarSp(New ExecuteReportRequest With {.SchemaName = "dbo", .ProcedureName = "spVentas"})
        Assert.Equal(12.5, CDbl(r.Data.Rows(0)("Total")))
        Assert.Equal(1L, r.OutputParameters("Filas"))
        Assert.Contains("""procedure"":""spVentas""", srv.UltimaPeticion("/Reportes/SetApiReportes.asmx/ExcuteAsync").Cuerpo)
        ' No reply is set for this route, and the result is Nothing rather than an empty list.
        Assert.Null(ApiReportes.GetCategoriasConReportes())
    End Sub


    <Fact> ' the product asked for is the one sent
    Public Sub GetProducto_EnviaElCodigoPedido()
        srv.FijarRespuestaOk(Seg & "GetProducto", New Object() {})
        ' The argument 5 must replace any default product number in the body.
        Seguridad.Seguridad.GetProducto(5)
        Assert.Equal(5, CInt(JObject.Parse(srv.UltimaPeticion(Seg & "GetProducto").Cuerpo)("NumeroProducto")))
    End Sub

    <Fact> ' an https server gets the authorisation socket over TLS (wss), not a plain ws:// upgrade
    Public Sub SocketSolicitaTransaccion_ServidorHttpsUsaWss()
        ' A bare listener on port 0 (the system picks a free port) shows the first byte the client
        ' writes, which the HTTP server here would not expose.
        Dim oyente As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oyente.Start()
        Api.InicializarApi("https://127.0.0.1:" & CType(oyente.LocalEndpoint, Net.IPEndPoint).Port)
        ' IniciarConexion blocks during the handshake, so it runs on another task while this
        ' thread accepts the connection.
        Dim conexion = Task.Run(Function() SocketSolicitaTransaccion.IniciarConexion())
        ' Disposing the accepted client after one byte breaks the handshake, so IniciarConexion
        ' returns False instead of hanging.
        Using cliente = oyente.AcceptTcpClient()
            Assert.Equal(&H16, cliente.GetStream().ReadByte()) ' TLS handshake record; ws:// would send "GET"
        End Using
        Assert.False(conexion.Result)
        oyente.Stop()
    End Sub
End Class
