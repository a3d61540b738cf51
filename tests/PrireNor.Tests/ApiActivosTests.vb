Imports Newtonsoft.Json.Linq
Imports PrireNor
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of ApiActivos, through the ERP API stand-in: the request sent, the reply parsed
''' and the error path.
''' </summary>
Public Class ApiActivosTests
    ''' <summary>
    ''' One server shared by the class; each test sets a route's reply, then reads back the last
    ''' request to that route.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const Get_ = "/Activos/GetActivos.asmx/"
    Private Const Set_ = "/Activos/SetActivos.asmx/"
    ''' <summary>
    ''' Error reply with Resultado 1 and detail "fallo"; write calls hand "fallo" back as their text
    ''' and queries an empty list.
    ''' </summary>
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    <Fact>
    Public Sub ClasesDeActivo()
        Srv.FijarRespuestaOk(Get_ & "GetActivosFijos", {New With {.Codigo = 3, .Descripcion = "Muebles", .NumTipos = 2}})
        Dim r = ApiActivos.GetActivosFijos(3, Nothing)
        Assert.Equal("Muebles", r.Item2.Single.Descripcion)
        Assert.Equal(3, CInt(Cuerpo(Get_ & "GetActivosFijos")("Codigo")))
        ' The Nothing argument is sent as an explicit JSON null under TraerOpcionTodas, not left
        ' out.
        Assert.Equal(JTokenType.Null, Cuerpo(Get_ & "GetActivosFijos")("TraerOpcionTodas").Type)
        Srv.FijarRespuestaOk(Set_ & "EliminarActivo", Nothing)
        ' A successful delete returns a fixed confirmation text as the second tuple item.
        Assert.Equal("Activo Fijo correctamente", ApiActivos.EliminarActivoFijo(3).Item2)
        Srv.FijarRespuesta(Set_ & "SetActivoFijo", Fallo)
        Dim g = ApiActivos.GuardarActivoFijo(New ActivoClase With {.Codigo = 4, .Descripcion = "Equipos"})
        Assert.Equal(ApiEstado.ERROR, g.Item1.Resultado)
        ' On failure the second item carries the server's detail instead of the confirmation.
        Assert.Equal("fallo", g.Item2)
        Assert.Equal("Equipos", CStr(Cuerpo(Set_ & "SetActivoFijo")("Descripcion")))
    End Sub

    <Fact>
    Public Sub GruposContables()
        Srv.FijarRespuestaOk(Get_ & "GetActivosGrupos", {New With {.CodGrupo = 2, .FormaPV = 0, .CtaVrHis = "1524"}, New With {.CodGrupo = 3, .FormaPV = 3}})
        Dim r = ApiActivos.GetActivosGrupos(2)
        Assert.Equal(2, CInt(Cuerpo(Get_ & "GetActivosGrupos")("CodGrupo")))
        ' FormaPV 0 is named "No Aplica" and 3 "Agotamiento", filled in for each parsed group.
        Assert.Equal({"No Aplica", "Agotamiento"}, r.Item2.Select(Function(g) g.NombreFormaPV))
        Assert.Equal("1524", r.Item2(0).CtaVrHis)
        Srv.FijarRespuesta(Set_ & "EliminarGrupoActivo", Fallo)
        Assert.Equal("fallo", ApiActivos.EliminarGrupoActivo(2).Item2)
        Assert.Equal(2, CInt(Cuerpo(Set_ & "EliminarGrupoActivo")("Codigo")))
    End Sub

    <Fact>
    Public Sub TiposDeActivo()
        Srv.FijarRespuestaOk(Get_ & "GetTiposActivos", {New With {.Codigo = 7, .VidaUtil = 10, .VidaUtilNIIF = 8}})
        Dim r = ApiActivos.GetTiposActivos()
        Assert.Equal(8, r.Item2.Single.VidaUtilNIIF)
        ' Called with no arguments, the request sends TraerOpcionTodas as False.
        Assert.False(CBool(Cuerpo(Get_ & "GetTiposActivos")("TraerOpcionTodas")))
        Srv.FijarRespuesta(Set_ & "SetTipoActivo", Fallo)
        Assert.Equal("fallo", ApiActivos.GuardarTipoActivos(New ActivoTipos With {.Codigo = 7, .VidaUtil = 10}).Item2)
        Assert.Equal(10, CInt(Cuerpo(Set_ & "SetTipoActivo")("VidaUtil")))
    End Sub

    <Fact>
    Public Sub CatalogoEImportacion()
        ' A rejected import brings the rows back with their errors; the timeout goes back to 0.
        Srv.FijarRespuesta(Set_ & "SetImportarActivosFijos", "{""Resultado"":1,""Detalle"":[""2 errores""],""ObjetoRes"":[{""Codigo"":""A1"",""ErrorValidacion"":""Tipo no existe""}]}")
        ' The rejected rows come back parsed from ObjetoRes, each with its ErrorValidacion.
        Dim imp = ApiActivos.SetImportarActivosFijos(New List(Of ActivoCatalogo) From {New ActivoCatalogo With {.Codigo = "A1"}})
        Assert.Equal("Tipo no existe", imp.Item2.Single.ErrorValidacion)
        ' The list goes out under listaActivosImp.
        Assert.Equal("A1", CStr(Cuerpo(Set_ & "SetImportarActivosFijos")("listaActivosImp")(0)("Codigo")))
        Assert.Equal(0, Api.TimeoutSegundos)
        Srv.FijarRespuestaOk(Set_ & "SetImportarActivosFijos", Nothing)
        ' An OK reply with no rows gives an empty list.
        Assert.Empty(ApiActivos.SetImportarActivosFijos(New List(Of ActivoCatalogo)).Item2)
        ' An ERROR without rows (the server's reason) is handed back, not thrown.
        Srv.FijarRespuesta(Set_ & "SetImportarActivosFijos", "{""Resultado"":1,""Estado"":""ERROR"",""Detalle"":[""Sin permiso""]}")
        Dim rechazo = ApiActivos.SetImportarActivosFijos(New List(Of ActivoCatalogo))
        Assert.Equal("Sin permiso", rechazo.Item1.DetalleTexto)
        Assert.Empty(rechazo.Item2)

        Srv.FijarRespuestaOk(Set_ & "EliminarActivoCatalogo", Nothing)
        ' A successful delete returns its fixed confirmation text and sends the whole catalogue
        ' object.
        Assert.Equal("Activo Eliminado correctamente", ApiActivos.EliminarActivoCatalogo(New ActivoCatalogo With {.Codigo = "A9", .Nombre = "Silla"}).Item2)
        Assert.Equal("Silla", CStr(Cuerpo(Set_ & "EliminarActivoCatalogo")("Nombre")))
        Srv.FijarRespuestaOk(Get_ & "GetExisteActivoEnCuentas", {New With {.Codigo = "A9"}})
        ' The account code argument is sent as CodCuenta.
        Assert.Equal("A9", ApiActivos.GetExisteActivoEnCuentas("152405").Item2.Single.Codigo)
        Assert.Equal("152405", CStr(Cuerpo(Get_ & "GetExisteActivoEnCuentas")("CodCuenta")))
    End Sub

    <Fact>
    Public Sub ConsultasDeCatalogo()
        Srv.FijarRespuestaOk(Get_ & "GetListaDocAdq", {New With {.CodDoc = 1, .NumDoc = "F-10", .ScanDoc = New Byte() {1, 2, 3}}})
        Dim r = ApiActivos.GetListaDocAdq(1)
        ' The scanned document bytes survive the JSON round trip unchanged.
        Assert.Equal(New Byte() {1, 2, 3}, r.Item2.Single.ScanDoc)
        Assert.Equal(1, CInt(Cuerpo(Get_ & "GetListaDocAdq")("Codigo")))
        Srv.FijarRespuesta(Get_ & "GetActCondicionFisica", Fallo)
        Dim c = ApiActivos.GetActCondicionFisica()
        ' A failure from a query with no arguments gives ERROR and an empty list.
        Assert.Equal(ApiEstado.ERROR, c.Item1.Resultado)
        Assert.Empty(c.Item2)
    End Sub

    <Fact>
    Public Sub CondicionYFormaDeAdquisicion()
        Srv.FijarRespuestaOk(Set_ & "SetFormaAquisicion", Nothing)
        ' Saving returns a fixed success text; the form name goes out as NomForma.
        Assert.Equal("Forma Adquisicion Agregado Correctamente", ApiActivos.GuardarFormaAdquisicion(New ActivoFormaAdquisicion With {.NomForma = "Compra"}).Item2)
        Assert.Equal("Compra", CStr(Cuerpo(Set_ & "SetFormaAquisicion")("NomForma")))
        Srv.FijarRespuesta(Set_ & "EliminarCondicionFisica", Fallo)
        ' The delete by code returns the server's detail on failure and sends the code as Codigo.
        Assert.Equal("fallo", ApiActivos.EliminarCondicionFisica(5).Item2)
        Assert.Equal(5, CInt(Cuerpo(Set_ & "EliminarCondicionFisica")("Codigo")))
    End Sub

    <Fact>
    Public Sub Ubicaciones()
        Srv.FijarRespuestaOk(Get_ & "GetListaUbicacionActivo", {New With {.CodUbicacion = 1, .NomUbPrin = "Sede", .UbicacionesEspecificas = {New With {.Ub_Especifica = 4, .NomUbEsp = "Bodega"}}}})
        Dim r = ApiActivos.GetListaUbicacionActivo(0, True)
        Assert.Equal("Bodega", r.Item2.Single.UbicacionesEspecificas.Single.NomUbEsp)
        ' The True argument is sent as consultaDetalles, and the nested specific locations are
        ' parsed.
        Assert.True(CBool(Cuerpo(Get_ & "GetListaUbicacionActivo")("consultaDetalles")))
        Srv.FijarRespuesta(Set_ & "EliminarUbicacionEspecifica", Fallo)
        Assert.Equal("fallo", ApiActivos.EliminarUbicacionEspecifica(4).Item2)
    End Sub

    <Fact>
    Public Sub Informes()
        Srv.FijarRespuestaOk(Get_ & "GetInformeActivosFijos", {New With {.CodACT = "A1", .VrLibros = 1500.5D}})
        ' Of the five filters, the third is sent as GrupoC and the fifth as Respons.
        Assert.Equal(1500.5D, ApiActivos.GetInformeActivoFijo("1", Nothing, "2", Nothing, "77").Item2.Single.VrLibros)
        Dim c = Cuerpo(Get_ & "GetInformeActivosFijos")
        Assert.Equal("2", CStr(c("GrupoC")))
        Assert.Equal("77", CStr(c("Respons")))
        Srv.FijarRespuestaOk(Get_ & "GetInformeActXCuenta_Balance", {New With {.Cuenta = "1524", .ActivosXCuenta = {New With {.CodACT = "A1", .SF = 10D}}}})
        ' The last of the five numbers is sent as MesH, and each account's nested assets are
        ' parsed.
        Dim b = ApiActivos.GetInformeActXCuenta_Balance("C", 2, 1, 3, 5)
        Assert.Equal(10D, b.Item2.Single.ActivosXCuenta.Single.SF)
        Assert.Equal(5, CInt(Cuerpo(Get_ & "GetInformeActXCuenta_Balance")("MesH")))
        Srv.FijarRespuesta(Get_ & "GetInformeActXCuenta_Balance", Fallo)
        ' Called with all defaults against the failure reply, the call gives an empty list.
        Assert.Empty(ApiActivos.GetInformeActXCuenta_Balance().Item2)
    End Sub

    <Fact>
    Public Sub ProcesoDeDepreciacion()
        ' No reply is set for SetValoresProceso in this class, yet the call reports ERROR and the
        ' list was sent under ListaValorproceso.
        Dim r = ApiActivos.GuardarValorProceso(New List(Of ActivoProcVal) From {New ActivoProcVal With {.Proceso = 9, .VrDevCal = 120D}})
        Assert.Equal(ApiEstado.ERROR, r.Resultado)
        Assert.Equal(120D, CDec(Cuerpo(Set_ & "SetValoresProceso")("ListaValorproceso")(0)("VrDevCal")))
        Srv.FijarRespuestaOk(Get_ & "AnularProceso", {New With {.Proceso = 9, .Documento = 31}})
        ' Cancelling a process goes through a query route, sends the process as CodProceso and
        ' returns the documents involved.
        Assert.Equal(31, ApiActivos.AnularProceso(9).Item2.Single.Documento)
        Assert.Equal(9, CInt(Cuerpo(Get_ & "AnularProceso")("CodProceso")))
        Srv.FijarRespuestaOk(Get_ & "GetCargarActivosDev", {New With {.Codigo = "A1", .Nombre = "Silla"}})
        Assert.Equal("Silla", ApiActivos.GetCargarActivosDev(3, Nothing).Item2.Single.Nombre)
        ' The first argument is sent as Mes.
        Assert.Equal(3, CInt(Cuerpo(Get_ & "GetCargarActivosDev")("Mes")))
    End Sub
End Class
