Imports Newtonsoft.Json
Imports Xunit

' The dispatch data as it goes to and comes from the server in JSON (property names are the keys).
Public Class DespachoTests

    <Fact> ' 009-01
    Public Sub Despacho_FotoYDetalleViajan_FacturaSinItemsTraeListaVacia()
        Dim d As New Despacho With {.CodDespacho = 7, .ImagenRetira = {1, 2, 255},
            .ListaDespachoDetalle = New List(Of DespachoDetalle) From {New DespachoDetalle With {.Cantidad = 1.25D, .ItemID = 3}}}
        Dim copia = JsonConvert.DeserializeObject(Of Despacho)(JsonConvert.SerializeObject(d))
        Assert.Equal(d.ImagenRetira, copia.ImagenRetira)
        Assert.Equal(1.25D, copia.ListaDespachoDetalle(0).Cantidad)

        Dim f = JsonConvert.DeserializeObject(Of List(Of DespachoConsultaFacturas))(
            "[{""NDoc"":""FV-1""},{""NDoc"":""FV-2"",""Items"":[{""Producto"":""P"",""cantdis"":0.5}]}]")
        Assert.Empty(f(0).Items)
        Assert.Equal(0.5D, f(1).Items(0).cantdis)
    End Sub

    <Fact> ' 009-02
    Public Sub ConsultarDespacho_FechasComoTexto_YLineasDelDocumento()
        Dim c = JsonConvert.DeserializeObject(Of ConsultarDespacho)(
            "{""codigodespacho"":""D-7"",""fecha"":""01/03/2024"",""anulado"":true,""ListaItemsDespacho"":[{""NDoc"":""FV-1"",""itemid"":2,""cantidad"":1.5,""CantDespGuardado"":1}]}")
        Assert.Equal("01/03/2024", c.fecha)
        Assert.True(c.anulado)
        Dim l = c.ListaItemsDespacho(0)
        Assert.Equal(2, l.itemid)
        Assert.NotEqual(l.cantidad, l.CantDespGuardado)
    End Sub

    <Fact> ' 009-03
    Public Sub Pendientes_CantidadesDecimalesExactas()
        Dim p = JsonConvert.DeserializeObject(Of List(Of DespachoConsultaPendientes))(
            "[{""Producto"":""P"",""Cantidad"":0.3,""CantDesp"":0.1,""CantPend"":0.2},{""Producto"":""Q"",""CantPend"":0.1}]")
        Assert.Equal(p(0).Cantidad - p(0).CantDesp, p(0).CantPend)
        Assert.Equal(0.3D, p.Sum(Function(x) x.CantPend))
    End Sub
End Class
