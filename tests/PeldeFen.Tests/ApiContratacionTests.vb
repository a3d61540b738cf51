Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports Xunit

''' <summary>
''' The contracting calls behind TalriZo's screens, through the ERP API stand-in.
''' </summary>
Public Class ApiContratacionTests
    ''' <summary>
    ''' One server shared by the class; tests set a route's reply, then read the last request to
    ''' that route.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const Get_ = "/Contratacion/GetContratacion.asmx/"
    Private Const Set_ = "/Contratacion/SetContratacion.asmx/"
    ''' <summary>
    ''' Error reply with Resultado 1 and detail "fallo", expected as the detail text and an empty
    ''' list.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub ListaDeSolicitudes()
        ' Two item values, 0.1 and 0.2, given as Decimal.
        Srv.FijarRespuestaOk(Get_ & "GetSolicitudes", {New With {.Id = "s1", .CodigoTipoContratacion = "CD", .Activo = False,
            .ListaSolicitudItem = {New With {.ValorTotal = 0.1D}, New With {.ValorTotal = 0.2D}}}})
        Dim s = ApiContratacion.GetSolicitudes("", "", False).Item2.Single
        ' Decimal addition keeps the sum exactly 0.3.
        Assert.Equal(0.3D, s.ListaSolicitudItem.Sum(Function(i) i.ValorTotal))
        Assert.Equal("CD", s.CodigoTipoContratacion) ' the edit screen sets its lookups by these codes
        ' The False argument is sent as SoloActivos false.
        Assert.False(CBool(Cuerpo(Get_ & "GetSolicitudes")("SoloActivos")))
        Srv.FijarRespuesta(Get_ & "GetSolicitudes", Fallo)
        Dim r = ApiContratacion.GetSolicitudes("", "", False)
        Assert.Equal("fallo", r.Item1.DetalleTexto)
        Assert.Empty(r.Item2)
    End Sub

    <Fact>
    Public Sub CatalogosYGuardarSolicitud()
        Srv.FijarRespuestaOk(Get_ & "GetTiposContratacion", {New With {.Id = "t1", .Codigo = "CD"}})
        Assert.Equal("CD", ApiContratacion.GetTiposContratacion("", "", True).Item2.Single.Codigo)
        Srv.FijarRespuestaOk(Get_ & "GetClaseSolicitudContratacion", {New With {.Id = "c1"}})
        Assert.Equal("c1", ApiContratacion.GetClaseSolicitudContratacion("", "", "", True).Item2.Single.Id)
        Srv.FijarRespuestaOk(Get_ & "GetModalidadProcesoContratacion", {New With {.Codigo = "MC"}, New With {.Codigo = "LP"}})
        Assert.Equal(2, ApiContratacion.GetModalidadProcesoContratacion("", "", "", True).Item2.Count)
        Srv.FijarRespuesta(Get_ & "GetTiposItemSolicitud", Fallo)
        ' A failure reply gives an empty list, yet the request with SoloActivos True from the last
        ' argument was sent.
        Assert.Empty(ApiContratacion.GetTiposItemSolicitud("", "", "", True).Item2)
        Assert.True(CBool(Cuerpo(Get_ & "GetTiposItemSolicitud")("SoloActivos")))

        ' A DTO with its type code and one item whose fractional quantity must survive
        ' serialization.
        Dim dto As New SolicitudContratacionDTO With {.CodigoTipoContratacion = "CD", .Vigencia = 2024}
        dto.ListaSolicitudItem.Add(New SolicitudItemContratacion With {.Cantidad = 2.5D, .CodigoTipoItemSolicitud = "BI"})
        Srv.FijarRespuestaOk(Set_ & "SetSolicitudContratacion", Nothing)
        Assert.Equal(ApiEstado.OK, ApiContratacion.GuardarSolicitudContratacion(dto).Resultado)
        Dim c = Cuerpo(Set_ & "SetSolicitudContratacion")
        Assert.Equal("CD", CStr(c("CodigoTipoContratacion")))
        ' The quantity 2.5 arrives unchanged inside the first item of ListaSolicitudItem.
        Assert.Equal(2.5D, CDec(c("ListaSolicitudItem")(0)("Cantidad")))
    End Sub
End Class
