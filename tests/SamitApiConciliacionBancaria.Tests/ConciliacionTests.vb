Imports System.Globalization
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports PeldenixApiConciliacionBancaria
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of the bank-reconciliation client and models; API calls go through the ERP API
''' stand-in.
''' </summary>
Public Class ConciliacionTests
    ''' <summary>
    ''' Shared across the tests of the class; the constructor points Api at it again before each
    ''' test.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const RutaGuardar = "/Conciliacion/SetConciliacion.asmx/SetConciliacionBancaria"
    Private Const RutaConsulta = "/Conciliacion/GetConciliacion.asmx/GetListaConciliados"

    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    <Fact>
    Public Sub GuardaLaConciliacion()
        ' The test leaves Estado and Detalle unset, yet they are sent as "P" and "Ninguno", so
        ' those values come from the model or the client.
        Dim c As New ConciliacionBancaria With {.Cuenta = "11100501", .Mes = 4,
            .ListaConciliaBancos = New List(Of ListaConciliacionBancaria) From {New ListaConciliacionBancaria With {.SecuencialIngreso = 7, .ValorEntra = 50D}},
            .DatosConciliacion = New ConciliacionDatos With {.JsonAuditoria = "[]"}}
        ' The payload 12 stands for a successful save; only the OK result is checked.
        Srv.FijarRespuestaOk(RutaGuardar, 12)
        Assert.Equal(ApiEstado.OK, ApiConciliacion.GuardarConciliacion(c).Resultado)
        Dim cuerpo = JObject.Parse(Srv.UltimaPeticion(RutaGuardar).Cuerpo)
        Assert.Equal("Ninguno", CStr(cuerpo("Detalle")))
        Assert.Equal("P", CStr(cuerpo("Estado")))
        Assert.Equal(7, CInt(cuerpo("ListaConciliaBancos")(0)("SecuencialIngreso")))
        Assert.Equal("[]", CStr(cuerpo("DatosConciliacion")("JsonAuditoria")))
        ' A refusal from the server surfaces through DetalleTexto with the server's own message.
        Srv.FijarRespuesta(RutaGuardar, "{""Resultado"":1,""Detalle"":[""Mes cerrado""]}")
        Assert.Equal("Mes cerrado", ApiConciliacion.GuardarConciliacion(c).DetalleTexto)
    End Sub

    <Fact>
    Public Sub ConsultaConciliaciones()
        Srv.FijarRespuestaOk(RutaConsulta, {New With {.NumConcilia = 3, .Cuenta = "11100501", .Mes = 4,
            .ListaConciliaCuenta = {New With {.SecuencialIngreso = 9, .NumeroConciliacion = 3, .ValorSale = 20.5D}}}})
        ' The last argument goes out as traerDatosConciliados; called with no arguments, that
        ' field is sent as null.
        Dim r = ApiConciliacion.GetConciliados(0, "11100501", 4, True)
        Assert.Equal(20.5D, r.ConciliacionBancos.Single.ListaConciliaCuenta.Single.ValorSale)
        Dim cuerpo = JObject.Parse(Srv.UltimaPeticion(RutaConsulta).Cuerpo)
        Assert.Equal("11100501", CStr(cuerpo("Cuenta")))
        Assert.True(CBool(cuerpo("traerDatosConciliados")))
        ApiConciliacion.GetConciliados()
        Assert.Equal(JTokenType.Null, JObject.Parse(Srv.UltimaPeticion(RutaConsulta).Cuerpo)("traerDatosConciliados").Type)
        Srv.FijarRespuesta(RutaConsulta, "{""Resultado"":1,""Detalle"":[""x""]}")
        ' On an error reply the list is empty rather than Nothing, so callers can loop over it
        ' without a check.
        Dim e = ApiConciliacion.GetConciliados(3)
        Assert.Equal(ApiEstado.ERROR, e.Respuesta.Resultado)
        Assert.Empty(e.ConciliacionBancos)
    End Sub

    ''' <summary>The search for a saved reconciliation asks for its year, month and account.</summary>
    <Fact>
    Public Sub BuscaConciliacionPorAnioMesYCuenta()
        Const ruta = "/Conciliacion/GetConciliacion.asmx/BuscarConciliacionBancaria"
        Srv.FijarRespuestaOk(ruta, {New With {.NumConcilia = 5, .Cuenta = "11100501", .Mes = 4}})
        Dim busqueda As New ConciliacionBancaria
        ' A new ConciliacionBancaria already has a ConfigConcilia object, which is why its fields
        ' can be set directly here.
        busqueda.ConfigConcilia.Anio = 2024
        busqueda.ConfigConcilia.Mes = 4
        busqueda.ConfigConcilia.CodCuenta = "11100501"
        Dim r = TesoreriaApiClient.ApiBuscarConciliacionBancaria(busqueda)
        Assert.Equal(5, r.ConciliacionBancos.Single.NumConcilia)
        Dim cuerpo = JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
        ' The year, month and account from ConfigConcilia are sent as separate fields named Anio,
        ' Mes and CodCuenta.
        Assert.Equal("2024|4|11100501", String.Join("|", CInt(cuerpo("Anio")), CInt(cuerpo("Mes")), CStr(cuerpo("CodCuenta"))))
    End Sub

    <Fact>
    Public Sub AuditoriaDesdeJson()
        ' TipoAuditoria comes as a string code: "1" maps to creation, "2" to modification, and any
        ' other code, here "9", to Otros Cambios.
        Dim lista = JsonConvert.DeserializeObject(Of List(Of ConciliacionAuditoria))("[{""UsuarioCambio"":""ana"",""TipoAuditoria"":""1""},{""TipoAuditoria"":""2""},{""TipoAuditoria"":""9""}]")
        Assert.Equal({"Creación de la Conciliación", "Modificación de la Conciliación", "Otros Cambios"}, lista.Select(Function(a) a.TipoAuditar))
        Assert.Equal("ana", lista(0).UsuarioCambio)
    End Sub

    <Fact>
    Public Sub FilasDelReporte()
        ' The current culture is saved first so the Finally block can put it back and no other
        ' test on the thread sees es-CO.
        Dim cultura = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("es-CO")
            ' Month 3 gives MARZO in capitals, and a month left at 0 gives Indefinido.
            Assert.Equal("MARZO", New ConciliacionBancaria With {.Mes = 3}.NombreMes)
            Assert.Equal("Indefinido", New ConciliacionBancaria().NombreMes)
        Finally
            Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub
End Class
