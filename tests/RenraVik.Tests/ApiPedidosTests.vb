Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RenraVik
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of the online-orders part, through the ERP API stand-in.
''' </summary>
Public Class ApiPedidosTests
    ''' <summary>
    ''' One shared server for the class, so every test sets the reply for each path it calls before
    ''' calling it.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const Get_ = "/Pedidos/GetPedidos.asmx/"
    Private Const Set_ = "/Pedidos/SetPedidos.asmx/"
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    ''' <summary>
    ''' Runs before each test so the Api client always points at the shared server.
    ''' </summary>
    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub PedidoConDetallesYEstados()
        ' The second detail line has no PresentacionDatos, which lets the test compare a line with
        ' presentation data against one without.
        Srv.FijarRespuestaOk(Get_ & "GetPedidoPorCodigo", New With {.Id = 40, .Valor = 1000D, .VrIva = 190D,
            .DatosCliente = New With {.Identificacion = "1075", .Nombre = "Ana", .Apellido = "Ruiz"},
            .DatosEmpresa = New With {.Nombre = "Tienda", .FormaFactura = "ORDEN"},
            .Detalles = {New With {.Producto = "P1", .Valor = 1000D, .ValorIva = 190D, .PresentacionDatos = New With {.Nombre = "Arroz", .PorcentajeIva = 19D}},
                         New With {.Producto = "P2", .Valor = 500D, .ValorIva = 0D}},
            .Estados = {New With {.Estado = "PENDIENTE"}}})
        Dim p = ApiPedidos.GetPedidoPorCodigo(40, False, True, True, True, True).Item2
        ' NombreCompleto puts the first and last name together with a single space.
        Assert.Equal("Ana Ruiz", p.DatosCliente.NombreCompleto)
        Assert.Equal("ORDEN", p.DatosEmpresa.FormaFactura)
        Assert.Equal("PENDIENTE", p.Estados.Single.Estado)
        ' A line without presentation data gives an empty product name rather than Nothing.
        Assert.Equal({"Arroz", ""}, p.Detalles.Select(Function(d) d.NombreProducto))
        ' A line totals its own value and tax only once its presentation data is loaded.
        Assert.Equal({1190D, 0D}, p.Detalles.Select(Function(d) d.ValorTotal))
    End Sub

    <Fact>
    Public Sub LeeYActualizaPedidos()
        Srv.FijarRespuestaOk(Get_ & "GetPedidos", {New With {.Id = 1, .Estado = "PENDIENTE"}, New With {.Id = 2, .Estado = "ACEPTADO"}})
        ' A Nothing start date goes out as JSON null, and the end date is sent as given.
        Assert.Equal(2, ApiPedidos.GetPedidos(0, Nothing, #2024-05-31#).Item2.Count)
        Dim c = Cuerpo(Get_ & "GetPedidos")
        Assert.Equal(JTokenType.Null, c("FechaDesde").Type)
        Assert.Equal(#2024-05-31#, CDate(c("FechaHasta")))

        ' The result is ignored here; the call is made only so its request body can be checked
        ' against the boolean arguments.
        ApiPedidos.GetPedidoPorCodigo(40, True, False, True, False, True)
        c = Cuerpo(Get_ & "GetPedidoPorCodigo")
        Assert.Equal(40, CInt(c("Id")))
        ' Of the five flags, the test checks that the ones given as True arrive as TraerEstados
        ' and TraerCliente and the ones given as False arrive as TraerDetalles and TraerEmpresa.
        Assert.True(CBool(c("TraerEstados")) And CBool(c("TraerCliente")))
        Assert.False(CBool(c("TraerDetalles")) Or CBool(c("TraerEmpresa")))

        Srv.FijarRespuestaOk(Set_ & "SetPedidoEstado", New With {.Id = 8, .Pedido = 40, .Estado = "ACEPTADO"})
        ' The saved state is read back from the reply, which is where the Id of 8 comes from.
        Assert.Equal(8, ApiPedidos.GuardarPedidoEstado(New PedidoEstado With {.Pedido = 40, .Estado = "ACEPTADO"}).Item2.Id)
        Assert.Equal(40, CInt(Cuerpo(Set_ & "SetPedidoEstado")("Pedido")))

        Srv.FijarRespuestaOk(Set_ & "ActualizarEstado", Nothing)
        Assert.Equal(ApiEstado.OK, ApiPedidos.ActualizarEstado(40, "RECHAZADO").Resultado)
        Assert.Equal("RECHAZADO", CStr(Cuerpo(Set_ & "ActualizarEstado")("Estado")))
        Srv.FijarRespuesta(Set_ & "SetOrdenPedido", Fallo)
        ' GuardarOrdenPedido returns only a response, and its DetalleTexto holds the server's
        ' message.
        Assert.Equal("fallo", ApiPedidos.GuardarOrdenPedido(New Pedido With {.Id = 40}).DetalleTexto)
        Assert.Equal(40, CInt(Cuerpo(Set_ & "SetOrdenPedido")("Id")))

        Srv.FijarRespuesta(Get_ & "GetPedidosPendientesCantidad", Fallo)
        ' On failure, the pending-count query gives an empty list and the order query gives
        ' Nothing.
        Assert.Empty(ApiPedidos.GetPedidosPendientesCantidad().Item2)
        Srv.FijarRespuesta(Get_ & "GetPedidoPorCodigo", Fallo)
        Assert.Null(ApiPedidos.GetPedidoPorCodigo(40, True, False, False, False, False).Item2)
    End Sub

    <Fact>
    Public Sub ParametrosDeLaEmpresa()
        ' ConfEnvio holds the shipping ranges as JSON text, so the test serializes a list into
        ' that string and reads it back after the round trip.
        Dim rangos = JsonConvert.SerializeObject({New RangoEnvio With {.Umbral = 10000D, .ValorEnvio = 5000D}})
        Srv.FijarRespuestaOk(Get_ & "GetEmpresaParametros", {New With {.Id = 3, .EmpBodega = 2, .FacturarDomicilio = True, .ConfEnvio = rangos}})
        Dim p = ApiPedidos.GetEmpresaParametros(900).Item2.Single
        Assert.Equal(900, CInt(Cuerpo(Get_ & "GetEmpresaParametros")("IdEmpresa")))
        Assert.True(p.FacturarDomicilio)
        Assert.Equal(5000D, JsonConvert.DeserializeObject(Of List(Of RangoEnvio))(p.ConfEnvio).Single.ValorEnvio)
        Srv.FijarRespuesta(Set_ & "SetEmpresaParametros", Fallo)
        ' A field changed just before saving must reach the request body even though the server
        ' rejects the save.
        p.EmpFPdatafono = 4
        Dim g = ApiPedidos.GuardarEmpresaParametros(p)
        Assert.Equal(ApiEstado.ERROR, g.Item1.Resultado)
        Assert.Equal(4, CInt(Cuerpo(Set_ & "SetEmpresaParametros")("EmpFPdatafono")))
    End Sub
End Class
