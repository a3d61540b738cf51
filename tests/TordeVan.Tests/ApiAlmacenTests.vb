Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports Xunit

''' <summary>
''' The warehouse calls the BrasaRo screens make, through the ERP API stand-in: path, body sent, reply
''' read the way the screens read it, and the error path.
''' </summary>
Public Class ApiAlmacenTests
    ''' <summary>
    ''' One server is shared by every test in the class, so its URL stays fixed. Each reply is set
    ''' per path just before the call that uses it.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    ''' <summary>
    ''' Read calls post to this prefix plus the method name.
    ''' </summary>
    Private Const Get_ = "/Almacen/GetAlmacen.asmx/"
    ''' <summary>
    ''' Write calls post to this prefix plus the method name.
    ''' </summary>
    Private Const Set_ = "/Almacen/SetAlmacen.asmx/"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Api is pointed back at this server every time.
    ''' This matters because Api is process-wide, and another test class may have left it on a
    ''' different URL.
    ''' </summary>
    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    ''' <summary>
    ''' Parses the last body the server recorded for the path. If the path was never called,
    ''' UltimaPeticion gives Nothing and this throws.
    ''' </summary>
    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact> ' sites and zones
    Public Sub Sedes_ConsultaYGuardadoConCampoLimpiado()
        ' FijarRespuestaOk wraps the payload in an OK envelope. The client hands back ObjetoRes as
        ' a JObject, which the caller converts to the typed data.
        Srv.FijarRespuestaOk(Get_ & "ConsultarSedes", New With {.TotalRegistros = 1, .Items = {New With {.Nombre = "Central", .Activo = True}}})
        Dim res = ApiAlmacen.ConsultarSedes(New SedeConsultaRequest With {.Estado = "Activo"})
        Assert.Equal("Central", CType(res.ObjetoRes, JObject).ToObject(Of SedeAlmacenConsultaData)().Items.Single.Nombre)
        ' The exact body is compared: only Estado was set, so it is the only member sent.
        Assert.Equal("{""Estado"":""Activo""}", Srv.UltimaPeticion(Get_ & "ConsultarSedes").Cuerpo)

        Srv.FijarRespuestaOk(Set_ & "GuardarSede", New With {.Exitoso = True})
        Dim req As New SedeGuardarFrontendRequest With {.Id = "s1"}
        ' LimpiarCampo is the only way to send a member as null. Without it, Direccion would be
        ' omitted, and the asserts below would see just Id.
        req.LimpiarCampo("Direccion")
        ApiAlmacen.GuardarSede(req)
        Dim c = Cuerpo(Set_ & "GuardarSede")
        Assert.Equal({"Direccion", "Id"}, c.Properties().Select(Function(x) x.Name).OrderBy(Function(n) n)) ' a member left as Nothing is omitted
        Assert.Equal(JTokenType.Null, c("Direccion").Type)

        ' A reply with Nothing as payload still yields OK, which is what write calls with no data
        ' return.
        Srv.FijarRespuestaOk(Set_ & "CambiarEstadoZona", Nothing)
        Assert.Equal(ApiEstado.OK, ApiAlmacen.CambiarEstadoZona(New CambiarEstadoRequest With {.Id = "z1", .Activo = False, .Motivo = "cierre"}).Resultado)
        Assert.Equal("cierre", Cuerpo(Set_ & "CambiarEstadoZona")("Motivo").ToString())
    End Sub

    <Fact> ' operating units
    Public Sub UnidadOperativa_GuardarDevuelveId_YConfiguraComportamiento()
        Dim id = Guid.NewGuid()
        ' The Guid survives the JSON round trip into the nullable Id of OperacionAlmacenResultado.
        Srv.FijarRespuestaOk(Set_ & "GuardarUnidadOperativa", New With {.Exitoso = True, .Id = id})
        Dim res = ApiAlmacen.GuardarUnidadOperativa(New UnidadOperativaGuardarRequest With {.Nombre = "Bodega"})
        Assert.Equal(id, CType(res.ObjetoRes, JObject).ToObject(Of OperacionAlmacenResultado)().Id)
        Assert.Equal("Bodega", Cuerpo(Set_ & "GuardarUnidadOperativa")("Nombre").ToString())

        Srv.FijarRespuestaOk(Set_ & "ConfigurarComportamientoUnidadOperativa", Nothing)
        ' Activo = False has to reach the body as false; an omitted member would make Value(Of
        ' Boolean) read a missing key.
        ApiAlmacen.ConfigurarComportamientoUnidadOperativa(New UnidadOperativaComportamientoConfigurarRequest With {.UnidadOperativaId = "u", .Activo = False})
        Assert.False(Cuerpo(Set_ & "ConfigurarComportamientoUnidadOperativa").Value(Of Boolean)("Activo"))
    End Sub

    <Fact> ' movement types, sequences: lists, and the failure paths
    Public Sub TiposMovimiento_ListaYErrores()
        Srv.FijarRespuestaOk(Get_ & "ConsultarTiposMovimiento", {New With {.Id = "t1", .Codigo = "E"}, New With {.Id = "t2"}})
        ' EjecutarPostAsync runs the call as a task, and .Result blocks until it ends. The reply
        ' is a list, so ObjetoRes is a JArray. The second type has no Codigo and still
        ' deserialises.
        Dim res = ApiAlmacen.EjecutarPostAsync(Function() ApiAlmacen.ConsultarTiposMovimiento(New TipoMovimientoConsultaRequest With {.TextoBusqueda = "E"})).Result
        Assert.Equal({"t1", "t2"}, CType(res.ObjetoRes, JArray).ToObject(Of List(Of TipoMovimientoAlmacen)).Select(Function(t) t.Id))
        Assert.Equal("E", Cuerpo(Get_ & "ConsultarTiposMovimiento")("TextoBusqueda").ToString())

        ' A raw envelope with Resultado 1 maps to ApiEstado.ERROR, and its Detalle lines come back
        ' through DetalleTexto.
        Srv.FijarRespuesta(Set_ & "GuardarConsecutivo", "{""Resultado"":1,""Detalle"":[""ya existe uno activo""]}")
        ' An empty request is still posted; the failure comes from the reply.
        res = ApiAlmacen.GuardarConsecutivo(New ConsecutivoGuardarRequest)
        Assert.Equal(ApiEstado.ERROR, res.Resultado)
        Assert.Equal("ya existe uno activo", res.DetalleTexto())

        ' Converting a String to ApiResponse throws. EjecutarPostAsync returns an ERROR response
        ' instead of faulting the task, so .Result does not rethrow.
        res = ApiAlmacen.EjecutarPostAsync(Function() CType(CObj("x"), ApiResponse)).Result
        Assert.Equal(ApiEstado.ERROR, res.Resultado)
    End Sub

    <Fact> ' classification
    Public Sub Clasificacion_ValidaUsoYCambiaEstado()
        ' The validation call itself succeeds; the verdict and its messages travel inside the
        ' payload.
        Srv.FijarRespuestaOk(Get_ & "ValidarUsoClasificacion", New With {.PuedeContinuar = False, .Mensajes = {"tiene elementos"}})
        Dim res = ApiAlmacen.ValidarUsoClasificacion(New ClasificacionValidarUsoRequest With {.Id = "g1", .Accion = "INACTIVAR"})
        Assert.False(CType(res.ObjetoRes, JObject).Value(Of Boolean)("PuedeContinuar"))
        Assert.Equal("INACTIVAR", Cuerpo(Get_ & "ValidarUsoClasificacion")("Accion").ToString())

        Srv.FijarRespuestaOk(Set_ & "CambiarEstadoClasificacion", Nothing)
        ' Motivo is left unset here; the test only checks that the classification type reaches the
        ' body.
        ApiAlmacen.CambiarEstadoClasificacion(New ClasificacionCambiarEstadoRequest With {.TipoClasificacion = "GRUPO", .Id = "g1", .Activo = False})
        Assert.Equal("GRUPO", Cuerpo(Set_ & "CambiarEstadoClasificacion")("TipoClasificacion").ToString())
    End Sub
End Class
