Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports Xunit

''' <summary>
''' The dispatch calls behind CalleVel's screens and ZalveNex's repair pop-up, through the ERP API stand-in.
''' </summary>
Public Class ApiDespachoTests
    ''' <summary>
    ''' One local server serves the whole class. Each test sets the reply for a route before calling
    ''' ApiDespacho and then reads what that route last received.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const Get_ = "/Despacho/GetDespacho.asmx/"
    Private Const Set_ = "/Despacho/SetDespacho.asmx/"
    ''' <summary>
    ''' Resultado 1 is read back as ApiEstado.ERROR, and "fallo" is the detail the calls hand on.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    ''' <summary>
    ''' The body is the last one received on that exact route, so it is only meaningful after the
    ''' matching ApiDespacho call.
    ''' </summary>
    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub Generar_FacturasGuardarYDocumento()
        Srv.FijarRespuestaOk(Get_ & "GetConsultaFacturas", {New With {.NDoc = "FV-9", .Items = {New With {.Producto = "P", .cantdis = 0.5D}}}})
        Dim f = ApiDespacho.GetConsultaFacturas(#2024-03-01#, #2024-03-31#, 2, "3", Nothing, "FV-9").Item2.Single
        Assert.Equal(0.5D, f.Items.Single.cantdis)
        Dim c = Cuerpo(Get_ & "GetConsultaFacturas")
        ' The office passed as the text "3" reaches the service as the number 3, and the last
        ' argument goes as Documento.
        Assert.Equal(3, CInt(c("Oficina")))
        Assert.Equal("FV-9", CStr(c("Documento")))
        Assert.Equal(#2024-03-31#, CDate(c("FechaHasta")))

        Srv.FijarRespuestaOk(Set_ & "SetDespacho", New With {.CodDespacho = 12})
        Dim d As New Despacho With {.DocRetira = "77", .ImagenRetira = {1, 2}, .ListaDespachoDetalle = New List(Of DespachoDetalle) From {New DespachoDetalle With {.ItemID = 4, .Cantidad = 0.5D}}}
        Dim g = ApiDespacho.GuardarDespacho(d)
        ' ObjetoRes holds the saved dispatch as loose JSON. Helper.JsonCastObject converts it to
        ' Despacho to read the new code 12.
        Assert.Equal(12, Helper.JsonCastObject(Of Despacho)(g.Item1.ObjetoRes).CodDespacho)
        c = Cuerpo(Set_ & "SetDespacho")
        ' The image bytes {1, 2} travel as base 64, and the decimal quantity 0.5 keeps its
        ' fraction.
        Assert.Equal("AQI=", CStr(c("ImagenRetira")))
        Assert.Equal(0.5D, CDec(c("ListaDespachoDetalle")(0)("Cantidad")))

        Srv.FijarRespuestaOk(Get_ & "GetGeneraDocumento", {New With {.NDoc = "FV-9", .itemid = 4, .cantidad = 0.5D}})
        Assert.Equal(0.5D, ApiDespacho.GetGeneraDocumento(12).Item2.Single.cantidad)
        Assert.Equal(12, CInt(Cuerpo(Get_ & "GetGeneraDocumento")("CodDespacho")))
    End Sub

    <Fact>
    Public Sub Consultar_YAnular()
        Srv.FijarRespuestaOk(Get_ & "GetconsultaDespacho", {New With {.despachoid = 5, .ListaItemsDespacho = {New With {.producto = "P"}}}})
        Assert.Equal("P", ApiDespacho.GetconsultaDespacho(#2024-01-01#, #2024-01-31#, 2, "", "", "", "D-5").Item2.Single.ListaItemsDespacho.Single.producto)
        ' The last argument travels as the text CodDespacho.
        Assert.Equal("D-5", CStr(Cuerpo(Get_ & "GetconsultaDespacho")("CodDespacho")))

        Srv.FijarRespuestaOk(Get_ & "GetDespachos", {New With {.CodDespacho = 5, .Anulado = False}})
        Dim d = ApiDespacho.GetDespachos(Nothing, 5).Item2.Single
        Dim c = Cuerpo(Get_ & "GetDespachos")
        ' A Nothing office is sent as JSON null, not dropped or turned into zero.
        Assert.Equal(JTokenType.Null, c("Oficina").Type)
        Assert.Equal(5, CInt(c("CodDespacho")))
        d.Anulado = True
        Srv.FijarRespuesta(Set_ & "SetDespacho", Fallo)
        ' Voiding reuses GuardarDespacho with Anulado set. On the error reply, Item2 carries the
        ' detail text, and the body still shows Anulado true.
        Dim g = ApiDespacho.GuardarDespacho(d)
        Assert.Equal(ApiEstado.ERROR, g.Item1.Resultado)
        Assert.Equal("fallo", g.Item2)
        Assert.True(CBool(Cuerpo(Set_ & "SetDespacho")("Anulado")))
        Srv.FijarRespuesta(Get_ & "GetconsultaDespacho", Fallo)
        ' On an error reply the query returns an empty list, not Nothing.
        Assert.Empty(ApiDespacho.GetconsultaDespacho(#2024-01-01#, #2024-01-31#, 2, "", "", "", "").Item2)
    End Sub

    <Fact>
    Public Sub Pendientes_YDetallesDeUnProducto()
        Srv.FijarRespuestaOk(Get_ & "GetconsultaDespachosPendientes", {New With {.Producto = "P", .CantPend = 0.2D}})
        Assert.Equal(0.2D, ApiDespacho.GetconsultaDespachosPendientes(1, 3, False).Item2.Single.CantPend)
        Dim c = Cuerpo(Get_ & "GetconsultaDespachosPendientes")
        Assert.Equal(1, CInt(c("Opcion")))
        ' The first two arguments go as Opcion and Oficina, and the decimal 0.2 survives the
        ' reply.
        Assert.Equal(3, CInt(c("Oficina")))
        Srv.FijarRespuestaOk(Get_ & "GetConsultaDetallesDespacho", {New With {.Documento = "FV-1"}, New With {.Documento = "FV-2"}})
        Assert.Equal(2, ApiDespacho.GetConsultaDetallesDespacho("P", True).Item2.Count)
        Assert.True(CBool(Cuerpo(Get_ & "GetConsultaDetallesDespacho")("TodasOficinas")))
    End Sub

    <Fact>
    Public Sub Reparar_CantidadesDespachadas()
        Srv.FijarRespuestaOk(Get_ & "GetDespachosCantidades", {New With {.itemid = 1, .cantidad = 5D, .CantDespGuardado = 3D}})
        ' The list read here is posted back unchanged by RecuperaCantDespachos, so its cantidad 5
        ' is what the repair sends. A failed read gives an empty list.
        Dim l = ApiDespacho.GetDespachosCantidades().Item2
        Assert.Equal(3D, l.Single.CantDespGuardado)
        Srv.FijarRespuestaOk(Set_ & "RecuperaCantDespachos", Nothing)
        Assert.Equal(ApiEstado.OK, ApiDespacho.RecuperaCantDespachos(l).Resultado)
        Assert.Equal(5D, CDec(Cuerpo(Set_ & "RecuperaCantDespachos")("ListaDespachos")(0)("cantidad")))
        Srv.FijarRespuesta(Get_ & "GetDespachosCantidades", Fallo)
        Assert.Empty(ApiDespacho.GetDespachosCantidades().Item2)
    End Sub
End Class
