Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Xunit

' The request TalriZo posts and reads back as JSON (property names are the keys).
Public Class SolicitudTests

    <Fact> ' 008-01
    Public Sub SolicitudNueva_SeEnviaPlanaConListaVacia()
        Dim j = JObject.FromObject(New SolicitudContratacionDTO With {.TipoContratacionId = "t1", .CodigoTipoContratacion = "CD"})
        Assert.Equal("t1", j.Value(Of String)("TipoContratacionId"))
        Assert.Equal("CD", j.Value(Of String)("CodigoTipoContratacion"))
        Assert.Equal(JTokenType.Array, j("ListaSolicitudItem").Type)
        Assert.Empty(j("ListaSolicitudItem"))
    End Sub

    <Fact> ' 008-02
    Public Sub Items_SeLeenConValoresExactos_YTotalNoSeRecalcula()
        Dim s = JsonConvert.DeserializeObject(Of SolicitudContratacion)(
            "{""Id"":""s"",""ListaSolicitudItem"":[{""Cantidad"":2.5,""ValorUnitario"":4000,""ValorTotal"":0.1},{""ValorTotal"":0.2,""IdCatalagoElementoAlmacen"":""e9""}]}")
        Assert.Equal(0.3D, s.ListaSolicitudItem.Sum(Function(i) i.ValorTotal))
        Assert.Equal(2.5D, s.ListaSolicitudItem(0).Cantidad)
        Assert.Equal("e9", s.ListaSolicitudItem(1).IdCatalagoElementoAlmacen)
    End Sub

    <Fact> ' 008-03
    Public Sub Secciones_CopianALaSolicitudConElMismoTipo()
        ' frmSolicitudContratacion copies each section field into the request member of the same name.
        Dim destino = GetType(SolicitudContratacionDTO)
        For Each seccion In {GetType(SolicitudGeneralDto), GetType(SolicitudNecesidadDto), GetType(SolicitudResponsablesDto), GetType(SolicitudPresupuestoDto)}
            For Each p In seccion.GetProperties()
                Dim d = destino.GetProperty(p.Name)
                If d IsNot Nothing Then Assert.Equal(p.PropertyType, d.PropertyType)
            Next
        Next
        Assert.NotNull(destino.GetProperty(NameOf(SolicitudNecesidadDto.ZonaMunicipio)))
        Assert.NotNull(destino.GetProperty(NameOf(SolicitudResponsablesDto.InterventorSupervisorSugerido)))
    End Sub
End Class
