Imports BelneLio
Imports BrasaRo
Imports Newtonsoft.Json.Linq
Imports TordeVan
Imports Xunit

''' <summary>
''' The operating-units grid as frmGestionarUnidadesOperativas builds it from the server's reply:
''' behaviour chips and responsible names.
''' </summary>
Public Class UnidadesOperativasTests

    Private Shared Function Comportamiento(nombre As String, Optional activo As Boolean = True) As Object
        Return New With {.Nombre = nombre, .ActivoCatalogo = True, .ActivoAsociacion = activo}
    End Function

    <Fact>
    Public Sub Grilla_ChipsDeComportamientosYResponsables()
        Dim respuesta = JObject.FromObject(New With {.Items = {
            New With {.Codigo = "U1", .ResponsableId = 10, .Comportamientos = {Comportamiento("Picking"), Comportamiento("Retiro", False),
                      Comportamiento(" "), Comportamiento("Recibo"), Comportamiento("Despacho"), Comportamiento("Conteo")}},
            New With {.Codigo = "U2", .ResponsableId = 99, .Comportamientos = {Comportamiento("Retiro", False)}}}})
        Dim items = UnidadesOperativasConversiones.ToAdapterItems(respuesta.ToObject(Of UnidadOperativaAlmacenConsultaData)().Items)
        For Each item In items
            UnidadesOperativasConversiones.PoblarComportamientosVisuales(item)
        Next
        ' Two names, then one counter chip for the rest; inactive links and blank names do not count.
        Assert.Equal({"Picking", "Recibo", "+2"}, items(0).ComportamientosVisuales.Select(Function(c) c.Texto))
        Assert.True(items(0).ComportamientosVisuales(2).EsContador)
        Assert.True(items(1).ComportamientosVisuales.Single.EsVacio)

        ' The first of two clients with one identification gives the name; an unknown id shows as itself.
        UnidadesOperativasConversiones.ResolverResponsables(items, New List(Of Cliente) From {
            New Cliente With {.Identificacion = 10, .PrimerNombre = "Ana", .PrimerApellido = "Gil", .SegundoApellido = "Paz"},
            New Cliente With {.Identificacion = 10, .PrimerNombre = "Otro"}})
        Assert.Equal("Ana Gil Paz", items(0).ResponsableNombre)
        Assert.Equal("99", items(1).ResponsableNombre)
    End Sub
End Class
