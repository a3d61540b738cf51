Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Xunit

' Requests go out as JSON: a member left as Nothing is omitted, and LimpiarCampo sends an explicit null.
Public Class AlmacenTests
    ''' <summary>
    ''' Serialises with JsonConvert's default settings and parses the text back, so a test can see
    ''' exactly which members the request wrote and whether a member appears at all.
    ''' </summary>
    Private Shared Function Json(o As Object) As JObject
        Return JObject.Parse(JsonConvert.SerializeObject(o))
    End Function

    ''' <summary>
    ''' Sorts the property names and joins them with commas, so one string comparison checks the
    ''' whole member set whatever the declaration order. For example, Nombre, ResponsableId and
    ''' Comportamientos give "Comportamientos,Nombre,ResponsableId".
    ''' </summary>
    Private Shared Function Nombres(j As JObject) As String
        Return String.Join(",", j.Properties().Select(Function(p) p.Name).OrderBy(Function(n) n))
    End Function

    <Fact> ' the requests are tested through ApiAlmacen
    Public Sub Sede_NombreDireccionYEstado()
        ' The second site has a name of a single space, and its NombreDireccion is just "Calle 9",
        ' so a blank name drops both the name and the " · " separator. MunicipioNombre is in the
        ' reply JSON, yet it reads Nothing after deserialising.
        Dim s = JsonConvert.DeserializeObject(Of SedeAlmacenConsultaData)(
            "{""Items"":[{""Nombre"":""Central"",""Direccion"":""Calle 5"",""Activo"":false,""MunicipioNombre"":""X""},{""Nombre"":"" "",""Direccion"":""Calle 9""}]}").Items
        Assert.Equal("Central · Calle 5", s(0).NombreDireccion)
        Assert.Equal("Calle 9", s(1).NombreDireccion)
        Assert.Equal("Inactivo", s(0).NombreEstado)
        Assert.Null(s(0).MunicipioNombre)
    End Sub

    <Fact>
    Public Sub UnidadOperativa_GuardarEnviaCeroYListaVacia_ResultadoSinId()
        ' ResponsableId = 0 and an empty list are both still written. Only members left as Nothing
        ' are dropped; zero and empty collections are not.
        Dim j = Json(New UnidadOperativaGuardarRequest With {.Nombre = "UO", .ResponsableId = 0,
                     .Comportamientos = New List(Of UnidadOperativaComportamientoItem)})
        Assert.Equal("Comportamientos,Nombre,ResponsableId", Nombres(j))
        Assert.Empty(j("Comportamientos"))

        ' A JSON null Id becomes an empty nullable rather than failing. Data keeps any JSON object
        ' as a token that the caller reads with Value(Of T).
        Dim r = JsonConvert.DeserializeObject(Of OperacionAlmacenResultado)("{""Exitoso"":false,""Id"":null,""Data"":{""n"":1}}")
        Assert.False(r.Id.HasValue)
        Assert.Equal(1, r.Data.Value(Of Integer)("n"))
    End Sub

    <Fact>
    Public Sub Catalogos_FalseSeEnvia_NothingSeOmite()
        ' False is a default value but is still sent. Omission depends on Nothing only, and every
        ' other request member here stays out.
        Assert.Equal("{""EsSistema"":false}", JsonConvert.SerializeObject(New TipoUnidadOperativaConsultaRequest With {.EsSistema = False}))
        Assert.Equal("Codigo,Motivo", Nombres(Json(New ComportamientoUnidadOperativaGuardarRequest With {.Codigo = "C", .Motivo = "m"})))
    End Sub

    <Fact>
    Public Sub TipoMovimiento_TextosDeConteo()
        ' A count of -1 reads as empty text, while the unset consecutive count reads "0".
        ' CodigoNombre keeps its " - " separator with no name after it. With Activo never set, the
        ' state reads "Inactivo".
        Dim t As New TipoMovimientoAlmacen With {.Codigo = "E", .CantidadSubtipos = -1}
        Assert.Equal("", t.CantidadSubtiposTexto)
        Assert.Equal("0", t.CantidadConsecutivosTexto)
        Assert.Equal("E - ", t.CodigoNombre)
        Assert.Equal("Inactivo", t.NombreEstado)
        Assert.Equal("{""Activo"":false}", JsonConvert.SerializeObject(New SubtipoMovimientoCambiarEstadoRequest With {.Activo = False}))
    End Sub

    <Fact>
    Public Sub Consecutivo_Textos_YLimpiarValorHasta()
        ' Periodicidad codes map to display text: "DIARIO" gives "Diario" and "UNICA" gives "Sin
        ' reinicio". A ValorHasta of Nothing shows "Ilimitado", and YaUsado turns True once
        ' FechaUltimoUso has a value.
        Dim c As New ConsecutivoAlmacen With {.Periodicidad = "DIARIO", .ValorHasta = 99999}
        Assert.Equal("Diario", c.PeriodicidadTexto)
        Assert.Equal("99999", c.ValorHastaTexto)
        Assert.False(c.YaUsado)
        c.Periodicidad = "UNICA" : c.ValorHasta = Nothing : c.FechaUltimoUso = Date.Today
        Assert.Equal("Sin reinicio", c.PeriodicidadTexto)
        Assert.Equal("Ilimitado", c.ValorHastaTexto)
        Assert.True(c.YaUsado)

        ' The whole JSON text is compared, so this also fixes the member order: Id first, then the
        ' cleared field as an explicit null. Every other member of the request is left out.
        Dim req As New ConsecutivoGuardarFrontendRequest With {.Id = "k1"}
        req.LimpiarCampo("ValorHasta")
        Assert.Equal("{""Id"":""k1"",""ValorHasta"":null}", JsonConvert.SerializeObject(req))
    End Sub

    <Fact>
    Public Sub Clasificacion_GruposConSubgrupos_YCambioDeEstado()
        ' A group with no Subgrupos array counts 0 instead of throwing. A subgroup with no Activo
        ' in the JSON reads "Inactivo".
        Dim d = JsonConvert.DeserializeObject(Of ClasificacionConsultaData)(
            "{""TotalRegistros"":2,""Items"":[{""Id"":""1"",""Activo"":true,""Subgrupos"":[{""Id"":""a""},{""Id"":""b"",""Activo"":true}]},{""Id"":""2""}]}")
        Assert.Equal(2, d.Items(0).CantidadSubgrupos)
        Assert.Equal(0, d.Items(1).CantidadSubgrupos)
        Assert.Equal("Activo", d.Items(0).NombreEstado)
        Assert.Equal("Inactivo", d.Items(0).Subgrupos(0).NombreEstado)

        ' Activo = False is written alongside the other three, giving exactly four members.
        Dim e = Json(New ClasificacionCambiarEstadoRequest With {.TipoClasificacion = "SUBGRUPO", .Id = "a", .Activo = False, .Motivo = "m"})
        Assert.Equal("Activo,Id,Motivo,TipoClasificacion", Nombres(e))
        ' Only the two members that were set are written; all the others are Nothing and left out.
        Assert.Equal("GrupoClasificacionId,Id", Nombres(Json(New SubgrupoClasificacionGuardarRequest With {.Id = "a", .GrupoClasificacionId = "2"})))
    End Sub
End Class
