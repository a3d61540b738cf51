Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports BelneLio
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports PeldenixOffline
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of BelneLio's ApiGeneral through the ERP API stand-in (request sent, reply
''' parsed, error path); the sync jobs run against a fresh local offline store per test. One class:
''' the store and ApiGeneral's caches are process-wide.
''' </summary>
Public Class ApiGeneralTests
    Implements IDisposable

    ''' <summary>
    ''' Shared by every test of the class; the constructor hands its URL to the API client before
    ''' each test.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    ''' <summary>
    ''' Base paths of the read and write services; each test appends the method name.
    ''' </summary>
    Private Const Get_ = "/General/GetGeneral.asmx/"
    Private Const Set_ = "/General/SetGeneral.asmx/"
    ''' <summary>
    ''' Resultado 1 with one detail line: ApiGeneral turns it into ERROR and gives "fallo" back as
    ''' the message, as several asserts below check.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"
    ''' <summary>
    ''' The text form in which the client sends FechaBusca, so the stamp sent can be compared as a
    ''' string.
    ''' </summary>
    Private Const Formato = "dd/MM/yyyy HH:mm:ss"

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets a fresh offline store; the random
    ''' GUID as ServidorSQL gives each one its own database file.
    ''' </summary>
    Public Sub New()
        Api.InicializarApi(Srv.Url)
        DatabaseSesion.InicializarBaseDatosLocal(New DatabaseSesion With {.ServidorSQL = Guid.NewGuid().ToString("N")})
    End Sub

    ''' <summary>
    ''' The store is closed before its file is deleted, since an open database file may refuse
    ''' deletion.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DatabaseSesion.DatabaseActual.DisposeDatabase()
        File.Delete(DatabaseSesion.SesionActual.RutaDatabaseFile)
    End Sub

    ''' <summary>
    ''' Parses the body of the last request sent to a route, so a test can check the parameters
    ''' ApiGeneral posted.
    ''' </summary>
    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    ''' <summary>
    ''' The sync payload the server sends: base 64 of the gzip of a DatosSincroniza whose DatosJson holds the rows.
    ''' </summary>
    Private Shared Sub FijarSincronizacion(ruta As String, fecha As Date, filas As Object)
        ' The rows are serialized twice: once into DatosJson, then the whole DatosSincroniza,
        ' which is gzipped and base64 encoded below.
        Dim texto = JsonConvert.SerializeObject(New DatosSincroniza With {.FechaActualiza = fecha, .DatosJson = JsonConvert.SerializeObject(filas)})
        Using salida As New MemoryStream()
            ' The inner Using must end before ToArray: disposing the GZipStream writes the final
            ' block and footer, and ToArray still works on the closed MemoryStream.
            Using gzip As New GZipStream(salida, CompressionMode.Compress)
                Dim bytes = Encoding.UTF8.GetBytes(texto)
                gzip.Write(bytes, 0, bytes.Length)
            End Using
            Srv.FijarRespuestaOk(ruta, Convert.ToBase64String(salida.ToArray()))
        End Using
    End Sub

    ''' <summary>
    ''' Writes a sync stamp into the local Tablas table; the id picks the table the stamp belongs to
    ''' (27 offices, 0 parties, 3 establishments, 5 catalogue, as these tests use them).
    ''' </summary>
    Private Shared Sub Sello(id As Integer, fecha As Date)
        DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(New BdLocalTablas With {.id = id, .FechaUltSincronizacion = fecha}, "Tablas")
    End Sub

    ''' <summary>
    ''' Single fails the test if the row is missing or duplicated.
    ''' </summary>
    Private Shared Function SelloLeido(id As Integer) As Date
        Return DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas").Single(Function(t) t.id = id).FechaUltSincronizacion
    End Function

    <Fact>
    Public Sub Oficinas_SincronizanDesdeSuPropioSello()
        ' An empty cache forces GetOficinas to sync from the server.
        ApiGeneral.ListaOficinas = New List(Of Oficina)
        ' Row 4 holds an older date: the request must carry row 27's stamp, and only row 27 takes
        ' the server's FechaActualiza.
        Sello(4, #1/1/2020#)
        Sello(27, #3/5/2024 10:00:00 AM#)
        FijarSincronizacion("/Seguridad/ApiSeguridad.asmx/GetOficinasFecha", #6/1/2024 8:00:00 AM#, {New With {.Codigo = 2, .Nombre = "Norte", .Estado = "V"}})
        Assert.Equal("Norte", ApiGeneral.GetOficinas(2).Item2.Single.Nombre)
        Assert.Equal(Format(#3/5/2024 10:00:00 AM#, Formato), CStr(Cuerpo("/Seguridad/ApiSeguridad.asmx/GetOficinasFecha")("FechaBusca")))
        Assert.Equal(#6/1/2024 8:00:00 AM#, SelloLeido(27))
        ' With these arguments the first entry is the "Todas las oficinas" item, ahead of the
        ' synced office.
        Assert.Equal("Todas las oficinas", ApiGeneral.OficinasLocales(0, True, 0, True).Item2(0).Nombre)
        ' An office the cache lacks is asked to the server; a failure gives an empty list.
        Srv.FijarRespuesta("/Seguridad/ApiSeguridad.asmx/GetOficinas", Fallo)
        Dim r = ApiGeneral.GetOficinas(9)
        Assert.Equal(ApiEstado.ERROR, r.Item1.Resultado)
        Assert.Empty(r.Item2)
        Assert.Equal(9, CInt(Cuerpo("/Seguridad/ApiSeguridad.asmx/GetOficinas")("Codigo")))
    End Sub

    <Fact>
    Public Sub Terceros()
        ApiGeneral.ListaTerceros = New List(Of Cliente)
        ' Two parties: 900 with proveedor set and TipoPersona J, 800 with N and no flag;
        ' GetTercero(0, True) keeps only 900, and the new stamp goes to row 0.
        FijarSincronizacion(Get_ & "GetTercerosFecha", #6/1/2024#, {New With {.Identificacion = 900, .proveedor = True, .TipoPersona = "J"}, New With {.Identificacion = 800, .TipoPersona = "N"}})
        Assert.Equal(900L, ApiGeneral.GetTercero(0, True).Item2.Single.Identificacion)
        Assert.Equal(#6/1/2024#, SelloLeido(0))
        ' The bank picker (031 frmCrearBanco) keeps the legal persons, as Juridica does.
        Assert.Equal(900L, ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.ClienteBanco).Item2.Single.Identificacion)
        Srv.FijarRespuesta(Set_ & "SetCliente", Fallo)
        ' On failure GuardarCliente still returns the state, and the body carries the client's
        ' fields, here Identificacion 700.
        Assert.Equal(ApiEstado.ERROR, ApiGeneral.GuardarCliente(New Cliente With {.Identificacion = 700}).Resultado)
        Assert.Equal(700, CLng(Cuerpo(Set_ & "SetCliente")("Identificacion")))
        Srv.FijarRespuesta(Set_ & "EliminarTerceroSinMovimiento", Fallo)
        ' The failure message comes back as Item2, taken from the reply's Detalle.
        Assert.Equal("fallo", ApiGeneral.EliminarTerceroSinMovimiento(New List(Of Cliente)).Item2)
    End Sub

    <Fact>
    Public Sub SubregistrosDelTercero()
        Srv.FijarRespuestaOk(Get_ & "GetContactosTercero", {New With {.Cliente = 900, .CodigoContacto = 1, .Nombre = "Ana", .Email = "a@b.co"}})
        Assert.Equal("a@b.co", ApiGeneral.GetContactosTercero(900, 0).Item2.Single.Email)
        Assert.Equal(900, CLng(Cuerpo(Get_ & "GetContactosTercero")("Cliente")))
        ' Establishments are asked from their last stamp (row 3), and the new stamp is kept.
        Sello(3, #2/2/2024 9:30:00 AM#)
        FijarSincronizacion(Get_ & "GetTercerosEstabFecha", #6/1/2024#, {New With {.Identificacion = 900, .Establecimiento = 1}})
        ' The one synced row is all the establishment query returns.
        Assert.Single(ApiGeneral.GetTercerosConEstabBD().Item2)
        Assert.Equal(Format(#2/2/2024 9:30:00 AM#, Formato), CStr(Cuerpo(Get_ & "GetTercerosEstabFecha")("FechaBusca")))
        Assert.Equal(#6/1/2024#, SelloLeido(3))
        Srv.FijarRespuesta(Set_ & "EliminarRelacionTercero", Fallo)
        Assert.Equal("fallo", ApiGeneral.EliminarRelacionTercero(900, 800).Item2)
        ' The second argument travels as IdentificacionRelaciona.
        Assert.Equal(800, CLng(Cuerpo(Set_ & "EliminarRelacionTercero")("IdentificacionRelaciona")))
    End Sub

    <Fact> ' frmTerceroReg: withholding rows by Secuencial, deleting the party
    Public Sub RetencionesPorSecuencialYBorradoDelTercero()
        Srv.FijarRespuestaOk(Get_ & "GetClientesRetencion", {New With {.Secuencial = 5, .Tercero = 900, .TipoImpuesto = 1}})
        ' A Cliente with Codigo 12 gives Secuencial 12, sent as SecuencialTercero, while the first
        ' argument 0 is sent as Secuencial.
        Assert.Equal(5, ApiGeneral.GetClientesRetencion(0, New Cliente With {.Codigo = 12}.Secuencial).Item2.Single.Secuencial)
        Assert.Equal(0, CInt(Cuerpo(Get_ & "GetClientesRetencion")("Secuencial")))
        Assert.Equal(12, CInt(Cuerpo(Get_ & "GetClientesRetencion")("SecuencialTercero")))
        Srv.FijarRespuesta(Get_ & "GetClientesRetencion", Fallo)
        ' A failed lookup gives an empty list rather than Nothing.
        Assert.Empty(ApiGeneral.GetClientesRetencion(0, 12).Item2)
        Srv.FijarRespuesta(Set_ & "EliminarClientesRetencion", Fallo)
        Assert.Equal("fallo", ApiGeneral.EliminarClientesRetencion(5).Item2)
        Assert.Equal(5, CInt(Cuerpo(Set_ & "EliminarClientesRetencion")("Secuencial")))
        ' An OK reply with no data is enough for EliminarCliente to report OK; it posts the list
        ' under ListaTerceros to the same route as EliminarTerceroSinMovimiento.
        Srv.FijarRespuestaOk(Set_ & "EliminarTerceroSinMovimiento", Nothing)
        Assert.Equal(ApiEstado.OK, ApiGeneral.EliminarCliente(New List(Of Cliente) From {New Cliente With {.Identificacion = 700}}).Item1.Resultado)
        Assert.Equal(700, CLng(Cuerpo(Set_ & "EliminarTerceroSinMovimiento")("ListaTerceros")(0)("Identificacion")))
    End Sub

    <Fact>
    Public Sub CatalogosYTablas()
        ApiGeneral.ListaCatalogo = New List(Of Catalogo)
        ' Two table-3 rows whose NombreTabla differ only by case and a trailing space;
        ' GetCatalogo("CIUDAD", True) leaves only "01", the row with Estado V, and the stamp goes
        ' to row 5.
        FijarSincronizacion(Get_ & "GetCatalogoFecha", #6/1/2024#, {New With {.Tabla = 3, .Codigo = "01", .NombreTabla = "Ciudad ", .Estado = "V"}, New With {.Tabla = 3, .Codigo = "02", .NombreTabla = "ciudad", .Estado = "I"}})
        Assert.Equal("01", ApiGeneral.GetCatalogo("CIUDAD", True).Item2.Single.Codigo)
        Assert.Equal(#6/1/2024#, SelloLeido(5))
        Srv.FijarRespuestaOk(Set_ & "SetCatalogo", New Object() {})
        ' An OK reply holding an empty array gives Nothing as Item2.
        Assert.Null(ApiGeneral.GuardarCatalogo(New Catalogo With {.Tabla = 3, .Codigo = "03"}).Item2)
        Assert.Equal("03", CStr(Cuerpo(Set_ & "SetCatalogo")("Codigo")))
        Srv.FijarRespuesta(Set_ & "EliminarCatalogo", Fallo)
        Assert.Equal("fallo", ApiGeneral.EliminarCatalogo(3, "03").Item2)
    End Sub

    <Fact>
    Public Sub GeografiaYDivisas()
        ApiGeneral.ListaMunicipios = New List(Of Municipios)
        FijarSincronizacion(Get_ & "GetMunicipiosFecha", #6/1/2024#, {New With {.IdMunicipio = "05001", .CodigoDepartamento = "05"}, New With {.IdMunicipio = "11001", .CodigoDepartamento = "11"}})
        ' Filtering by department 05 leaves one of the two synced towns.
        Assert.Equal("05001", ApiGeneral.GetMunicipios(codigoDepartamento:="05").Item2.Single.IdMunicipio)
        Srv.FijarRespuestaOk(Set_ & "SetDivisa", New With {.Numero = 2, .Codigo = "USD"})
        Assert.Equal("USD", ApiGeneral.GuardarDivisa(New Divisa With {.Codigo = "USD"}).Item2.Codigo)
        Srv.FijarRespuesta(Get_ & "GetDivisaPorCodigo", Fallo)
        ' On failure Item2 is still an object, only with Codigo Nothing.
        Assert.Null(ApiGeneral.GetDivisaPorCodigo("EUR").Item2.Codigo)
        Assert.Equal("EUR", CStr(Cuerpo(Get_ & "GetDivisaPorCodigo")("Codigo")))
    End Sub

    <Fact>
    Public Sub CierreDeAño()
        Srv.FijarRespuestaOk(Set_ & "ProcesarCierre", Nothing)
        ' The close posts Definitivo, and the next assert checks that Api.TimeoutSegundos reads 0
        ' after the call.
        Assert.Equal(ApiEstado.OK, ApiGeneral.EjecutarCierre(Definitivo:=True, NitCierre:=900).Resultado)
        Assert.True(CBool(Cuerpo(Set_ & "ProcesarCierre")("Definitivo")))
        Assert.Equal(0, Api.TimeoutSegundos)
        Srv.FijarRespuestaOk(Get_ & "GetProcesoCierreDetalle", {New With {.NombreTabla = "CT_Saldos", .Exitoso = True}})
        Assert.True(ApiGeneral.GetProcesoCierreDetalle("C1").Item2.Single.Exitoso)
        Srv.FijarRespuesta(Set_ & "ValidaFechaCierre", Fallo)
        Assert.Equal("fallo", ApiGeneral.ValidaFechaCierre().Item2)
    End Sub

    <Fact>
    Public Sub Exogena()
        Srv.FijarRespuestaOk(Get_ & "GetExogenaColumnas", New Object() {})
        ApiGeneral.GetExogenaColumnas(5)
        ' The format code travels under the key CodigoFomarto.
        Assert.Equal(5, CInt(Cuerpo(Get_ & "GetExogenaColumnas")("CodigoFomarto")))
        Srv.FijarRespuestaOk(Get_ & "GetExogenaProcesaInformacion", {New With {.nid = "900", .Valor1 = 10}})
        ' The rows come back as a DataTable whose columns follow the JSON keys, so nid is read by
        ' name.
        Dim r = ApiGeneral.GetExogenaProcesaInformacion(New ExogenaFormatoPorVersionConsulta, New List(Of ExogenaConfiguracionConsulta), New List(Of ExogenaColumnas))
        Assert.Equal("900", r.Item2.Rows(0)("nid"))
        Srv.FijarRespuesta(Get_ & "GetExogenaProcesaInformacion", Fallo)
        ' Even with Nothing arguments and a failure reply, Item2 is a table, just with no rows.
        Assert.Equal(0, ApiGeneral.GetExogenaProcesaInformacion(Nothing, Nothing, Nothing).Item2.Rows.Count)
    End Sub

    <Fact>
    Public Sub MantenimientoDeBaseDeDatos()
        ' Rows and detail lines both become report rows, whatever Resultado says.
        Srv.FijarRespuesta(Set_ & "ValidarProcedimientosAlmacenados", "{""Resultado"":1,""Detalle"":[""sin acceso""],""ObjetoRes"":[{""Objeto"":""sp_x"",""TextoError"":""falta""}]}")
        Dim r = ApiGeneral.ValidarProcedimientosAlmacenados().Item2
        ' Order matters: the ObjetoRes rows come first, then one row per Detalle line with Objeto
        ' "Error" and the line as TextoError.
        Assert.Equal({"sp_x", "Error"}, r.Select(Function(e) e.Objeto))
        Assert.Equal("sin acceso", r(1).TextoError)
        Srv.FijarRespuestaOk(Get_ & "GetAñosEmpresa", {New With {.Año = 2023}, New With {.Año = 2024}})
        ' The reply's order is kept, so Last is 2024.
        Assert.Equal(2024, ApiGeneral.GetAñosEmpresa(1).Item2.Last.Año)
        Assert.Equal(1, CInt(Cuerpo(Get_ & "GetAñosEmpresa")("Empresa")))
    End Sub

    <Fact>
    Public Sub PlantillasReportesYCorreo()
        Srv.FijarRespuestaOk(Get_ & "GetPlantillas", {New With {.Secuencial = 3, .Nombre = "Carta"}})
        Assert.Equal("Carta", ApiGeneral.GetPlantillas(3, "F", True).Item2.Single.Nombre)
        ' The type letter is sent as Tipo.
        Assert.Equal("F", CStr(Cuerpo(Get_ & "GetPlantillas")("Tipo")))
        Srv.FijarRespuesta(Set_ & "EnviarCorreo", Fallo)
        Assert.Equal(ApiEstado.ERROR, ApiGeneral.EnviarCorreo(New EmailCorreo With {.CorreoDestino = "a@b.co"}).Resultado)
        Assert.Equal("a@b.co", CStr(Cuerpo(Set_ & "EnviarCorreo")("CorreoDestino")))
    End Sub

    <Fact>
    Public Sub SolicitudesDePermiso()
        Srv.FijarRespuestaOk(Set_ & "SetSolicitudPermisoTransaccion", New With {.Secuencial = 4, .Estado = "A"})
        Dim r = ApiGeneral.EnviarSolicitudTransaccion(New SolicitaPermisoTransaccion With {.NumeroTransaccion = 12})
        ' The server's Estado "A" is shown as EstadoTexto "APROBADO".
        Assert.Equal("APROBADO", r.Item2.EstadoTexto)
        ' The request wraps the solicitud under DatosSolicitud.
        Assert.Equal(12, CInt(Cuerpo(Set_ & "SetSolicitudPermisoTransaccion")("DatosSolicitud")("NumeroTransaccion")))
        Srv.FijarRespuesta(Get_ & "GetSolicitudesTransaccion", Fallo)
        Assert.Empty(ApiGeneral.GetSolicitudesTransaccion().Item2)
    End Sub

    <Fact>
    Public Sub CargosAreasYReferencias()
        Srv.FijarRespuestaOk(Get_ & "GetCargos", {New With {.Id = 1, .NombreCargo = "Cajero"}})
        Assert.Equal("Cajero", ApiGeneral.GetCargos().Item2.Single.NombreCargo)
        ' With no arguments GetCargos sends Vigencia false.
        Assert.False(CBool(Cuerpo(Get_ & "GetCargos")("Vigencia")))
        Srv.FijarRespuesta(Get_ & "GetAreaPorId", Fallo)
        ' A failed lookup gives Nothing, not an empty object.
        Assert.Null(ApiGeneral.GetAreaPorId(2).Item2)
    End Sub

    <Fact>
    Public Sub ConsultorDePrecios()
        Srv.FijarRespuestaOk(Get_ & "GetParametrosConsultorPrecios", New With {.Titulo = "Precios", .DuracionImagenes = 5})
        Assert.Equal(5, ApiGeneral.GetParametrosConsultorPrecios().Item2.DuracionImagenes)
        Srv.FijarRespuestaOk(Set_ & "SetParametrosConsultorPrecios", Nothing)
        ' The return value is not checked; only the posted body is.
        ApiGeneral.GuardarParametrosConsultorPrecios(New ConsultorPreciosParametros With {.MostrarTitulo = True})
        Assert.True(CBool(Cuerpo(Set_ & "SetParametrosConsultorPrecios")("MostrarTitulo")))
    End Sub

    <Fact>
    Public Sub HistorialDeAuditoria()
        Srv.FijarRespuestaOk(Get_ & "GetHistorioObjetos", {New With {.Objeto = "{}", .CodigoModifica = "X1"}})
        Assert.Equal("X1", ApiGeneral.GetHistorioObjetos(4, "X1").Item2.Single.CodigoModifica)
        ' Passing a code as well sends IncluirObjeto true.
        Assert.True(CBool(Cuerpo(Get_ & "GetHistorioObjetos")("IncluirObjeto")))
        Srv.FijarRespuesta(Get_ & "GetHistorioObjetos", Fallo)
        ' A failure gives an empty list.
        Assert.Empty(ApiGeneral.GetHistorioObjetos(4).Item2)
    End Sub
End Class
