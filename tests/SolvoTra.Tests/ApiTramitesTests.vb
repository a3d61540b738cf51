Imports Newtonsoft.Json.Linq
Imports SolvoTra
Imports VelraRo
Imports Xunit

''' <summary>
''' One test per job of SolvoTra: ApiTramites calls through the ERP API stand-in (request sent,
''' reply parsed, error path), then the flow validation rules.
''' </summary>
Public Class ApiTramitesTests
    ''' <summary>
    ''' One shared server for every test, so each test sets its own replies before making its calls.
    ''' </summary>
    Private Shared ReadOnly Srv As New ApiServidor.Servidor()
    Private Const Get_ = "/Flujos/GetFlujos.asmx/"
    Private Const Set_ = "/Flujos/SetFlujos.asmx/"
    Private Const Fallo = "{""Resultado"":1,""Detalle"":[""fallo""]}"

    Public Sub New()
        Api.InicializarApi(Srv.Url)
    End Sub

    Private Shared Function Cuerpo(ruta As String) As JObject
        Return JObject.Parse(Srv.UltimaPeticion(ruta).Cuerpo)
    End Function

    ''' <summary>
    ''' Wraps a payload in a Data property, the envelope that the diagram, procedure, inbox, lock
    ''' and history calls read their results from.
    ''' </summary>
    Private Shared Function Datos(objeto As Object) As Object
        Return New With {.Data = objeto}
    End Function

    ''' <summary>
    ''' A start step INICIAR -> final step, and a final step with FINALIZAR on itself; both with a user.
    ''' </summary>
    Private Shared Function FlujoValido() As List(Of PasosFlujos)
        ' This is a lambda, not a single list, so each step gets its own permission list and
        ' changing one step's permissions leaves the other alone.
        Dim permisos = Function() New List(Of PasosFlujosPermisos) From {New PasosFlujosPermisos With {.IdUsuario = 1}}
        ' Other tests start from this flow, which passes validation, and change it to trigger one
        ' rule at a time.
        Return New List(Of PasosFlujos) From {
            New PasosFlujos With {.Id = "A", .NombrePaso = "Radicar", .EsInicio = True, .Permisos = permisos(),
                .Acciones = New List(Of PasosFlujosAcciones) From {New PasosFlujosAcciones With {.Nombre = "INICIAR", .RequierePasoHacia = True, .IdPasoHacia = "Z"}}},
            New PasosFlujos With {.Id = "Z", .NombrePaso = "Cerrar", .EsFinal = True, .Permisos = permisos(),
                .Acciones = New List(Of PasosFlujosAcciones) From {New PasosFlujosAcciones With {.Nombre = "FINALIZAR", .IdPasoHacia = "Z"}}}}
    End Function

    <Fact>
    Public Sub DefinicionesDeFlujo()
        Srv.FijarRespuestaOk(Get_ & "GetFlujos", {New With {.Id = "f1", .NombreFlujo = "Compras", .Version = 2}})
        Assert.Equal(2, ApiTramites.GetFlujos().Item2.Single.Version)
        Srv.FijarRespuestaOk(Set_ & "GuardarFlujo", Nothing)
        ' The procedure calls report their outcome as the text "OK" or "ERROR" in Estado, unlike
        ' the ApiEstado values used by the other modules.
        Assert.Equal("OK", ApiTramites.SetFlujos("{""NombreFlujo"":""Compras""}").Estado)
        ' The JSON text passed to SetFlujos is sent as the request body exactly as given.
        Assert.Equal("{""NombreFlujo"":""Compras""}", Srv.UltimaPeticion(Set_ & "GuardarFlujo").Cuerpo)
        Srv.FijarRespuesta(Set_ & "CrearNuevaVersionFlujo", Fallo)
        Assert.Equal("ERROR", ApiTramites.CrearNuevaVersionFlujo("f1").Estado)
        Assert.Equal("f1", CStr(Cuerpo(Set_ & "CrearNuevaVersionFlujo")("IdDefinicionFlujo")))
    End Sub

    <Fact>
    Public Sub PasosYPantallaDelPaso()
        Srv.FijarRespuestaOk(Get_ & "GetPasoFlujo", {New With {.Id = "A", .EsInicio = True, .Acciones = {New With {.Nombre = "INICIAR", .IdPasoHacia = "Z"}}}})
        Assert.Equal("Z", ApiTramites.GetPasosFlujo("f1").Item2.Single.Acciones.Single.IdPasoHacia)
        ' GetPasosFlujo sends the flow id in a field named id, in lower case.
        Assert.Equal("f1", CStr(Cuerpo(Get_ & "GetPasoFlujo")("id")))
        Srv.FijarRespuestaOk(Get_ & "GetVistas", {New With {.Id = "v1", .Nombre = "Obligación", .Activo = True}})
        Assert.Equal("Obligación", ApiTramites.GetVistas().Item2.Single.Nombre)
        Srv.FijarRespuesta(Set_ & "GuardarPasosFlujosPermisos", Fallo)
        Dim r = ApiTramites.SetPasosFlujosPermisos("[]")
        Assert.Equal(ApiEstado.ERROR, r.Resultado)
        Assert.Equal("fallo", r.DetalleTexto)
    End Sub

    <Fact>
    Public Sub DiagramaValidacionYPublicacion()
        Srv.FijarRespuestaOk(Get_ & "GetFlujoDiagrama", Datos(FlujoValido()))
        Dim r = ApiTramites.GetFlujoDiagrama("f1")
        ' Item3 of GetFlujoDiagrama is the validation result for the steps that were received, and
        ' Item2 holds those steps.
        Assert.True(r.Item3.EsValido)
        Assert.Equal(2, r.Item2.Count)
        ' A start step without actions is reported.
        Srv.FijarRespuestaOk(Get_ & "GetFlujoDiagrama", Datos({New With {.Id = "A", .NombrePaso = "Radicar", .EsInicio = True, .Acciones = New Object() {}}}))
        r = ApiTramites.GetFlujoDiagrama("f1")
        Assert.Contains(r.Item3.Errores, Function(e) e.Mensaje.Contains("debe tener configurada la acción INICIAR"))
        Srv.FijarRespuestaOk(Set_ & "PublicarFlujo", Nothing)
        ' Publishing goes ahead with a flow that has errors, and its validation errors are sent as
        ' ErroresPublicacion with the Id of each step.
        Assert.Equal("OK", ApiTramites.PublicarFlujo("f1", r.Item3).Estado)
        Assert.Equal("A", CStr(Cuerpo(Set_ & "PublicarFlujo")("ErroresPublicacion")(0)("IdPaso")))
    End Sub

    <Fact> ' rules
    Public Sub Validador_ReportaPasosSinSalidaNiPermisos()
        Dim pasos = FlujoValido()
        ' The new step M is reached from the start step but has no permissions, actions or exits,
        ' so four of the rules report it.
        pasos(0).Acciones.Add(New PasosFlujosAcciones With {.Nombre = "REVISAR", .RequierePasoHacia = True, .IdPasoHacia = "M"})
        pasos.Add(New PasosFlujos With {.Id = "M", .NombrePaso = "Revisar"})
        Dim mensajes = New ValidadorFlujo().Validar(pasos).Errores.Where(Function(e) e.IdPaso = "M").Select(Function(e) e.Mensaje).ToList()
        Assert.Contains("Desde el paso 'Revisar' no existe un camino a un paso final.", mensajes)
        Assert.Contains("El paso 'Revisar' no tiene permisos asignados.", mensajes)
        Assert.Contains("El paso 'Revisar' no tiene salidas.", mensajes)
        Assert.Contains("El paso 'Revisar' no tiene acciones configuradas.", mensajes)
        ' The final step may only point to itself, and a flow needs exactly one start step.
        pasos(1).Acciones(0).IdPasoHacia = "A"
        ' With M marked as a start step as well, the flow now has two start steps.
        pasos(2).EsInicio = True
        Dim errores = New ValidadorFlujo().Validar(pasos).Errores.Select(Function(e) e.Mensaje).ToList()
        Assert.Contains("El paso final 'Cerrar' no puede transicionar al paso 'A'. Solo puede apuntarse a sí mismo.", errores)
        Assert.Contains("El flujo debe tener exactamente un paso inicial.", errores)
        ' An action that needs no destination may end the flow with a blank target; another step is reported.
        pasos(2).Acciones.Add(New PasosFlujosAcciones With {.Nombre = "ARCHIVAR", .IdPasoHacia = ""})
        Assert.Empty(New ValidadorFlujo().Validar(pasos).Errores.Where(Function(e) e.Mensaje.Contains("'ARCHIVAR'")))
        ' Giving ARCHIVAR a target while it does not need one is reported with a message ending in
        ' "tiene uno configurado."
        pasos(2).Acciones(0).IdPasoHacia = "A"
        Assert.Contains(New ValidadorFlujo().Validar(pasos).Errores, Function(e) e.Mensaje.Contains("'ARCHIVAR'") AndAlso e.Mensaje.EndsWith("tiene uno configurado."))
    End Sub

    <Fact>
    Public Sub IniciarYAvanzarTramite()
        Srv.FijarRespuestaOk(Set_ & "GuardarTramite", Nothing)
        Assert.Equal("OK", ApiTramites.SetTramite("{""IdFlujo"":""f1""}").Estado)
        Assert.Equal("f1", CStr(Cuerpo(Set_ & "GuardarTramite")("IdFlujo")))
        ' The updated procedure is read from the Data envelope of the reply.
        Srv.FijarRespuestaOk(Set_ & "ActualizarTramite", Datos(New With {.Id = "t1", .IdPasoActual = "Z"}))
        Assert.Equal("Z", ApiTramites.SetActualizarTramite("{}").Item2.IdPasoActual)
        Srv.FijarRespuesta(Set_ & "ActualizarTramite", Fallo)
        ' On failure, Item2 is still an object, but its Id is Nothing.
        Assert.Null(ApiTramites.SetActualizarTramite("{}").Item2.Id)
        ' A payload of null gives an empty list rather than Nothing.
        Srv.FijarRespuestaOk(Get_ & "GetTramites", "null")
        Assert.Empty(ApiTramites.GetTramites().Item2)
        Srv.FijarRespuestaOk(Get_ & "GetInformacionTramite", Datos(New With {.IdTramite = "t1"}))
        Assert.Equal("t1", ApiTramites.GetinformacionTramite("{}").Item2.IdTramite)
    End Sub

    <Fact>
    Public Sub BandejasYBloqueo()
        Srv.FijarRespuestaOk(Get_ & "GetTramitesBandejaEntrada", Datos({New With {.Id = "t1", .PasoBloqueado = True}}))
        ' The second argument of CargarTramitesBandejaEntrada is the one sent as IdCargo.
        Assert.True(ApiTramites.CargarTramitesBandejaEntrada(7, 3, 2).Item2.Single.PasoBloqueado)
        Assert.Equal(3, CInt(Cuerpo(Get_ & "GetTramitesBandejaEntrada")("IdCargo")))
        Srv.FijarRespuestaOk(Set_ & "BloquearTramite", Datos(New With {.Id = "t1", .LockToken = "k9"}))
        Assert.Equal("k9", ApiTramites.BloquearTramite("t1", "ana").Item2.LockToken)
        ' The caller gives only the procedure and the user, and LockMinutes goes out as the string
        ' "15".
        Assert.Equal("15", CStr(Cuerpo(Set_ & "BloquearTramite")("LockMinutes")))
        Srv.FijarRespuestaOk(Set_ & "LiberarTramite", Nothing)
        ' The release sends back the token that the lock returned, under the name LockToken.
        Assert.Equal("OK", ApiTramites.LiberarTramite("k9").Estado)
        Assert.Equal("k9", CStr(Cuerpo(Set_ & "LiberarTramite")("LockToken")))
    End Sub

    <Fact>
    Public Sub HistorialDelTramite()
        Srv.FijarRespuestaOk(Get_ & "GetHistorialTramite", Nothing)
        ' With no payload, the history is an empty list.
        Assert.Empty(ApiTramites.GetHistorialDeTramites("{""IdTramite"":""t1""}").Item2)
        Assert.Equal("t1", CStr(Cuerpo(Get_ & "GetHistorialTramite")("IdTramite")))
        Srv.FijarRespuestaOk(Get_ & "CargarHistorialAcciones", Datos({New With {.Id = "t1", .NombreAccion = "APROBAR"}, New With {.Id = "t2"}}))
        ' Item2 is a single entry, and the test expects the first element of the list it was
        ' given, which is the APROBAR one.
        Assert.Equal("APROBAR", ApiTramites.CargarHistorialAcciones("t1", "ana").Item2.NombreAccion)
        Srv.FijarRespuesta(Get_ & "GetHistorialDetalladoAcciones", Fallo)
        Assert.Equal("ERROR", ApiTramites.GetHistorialDeAccionesDetalladas("{}").Item1.Estado)
    End Sub

    <Fact> ' unused members
    Public Sub PasoSueltoYAsignados()
        Srv.FijarRespuestaOk(Set_ & "GuardarPasoFlujo", Nothing)
        Assert.Equal("OK", ApiTramites.SetPasoFlujo(New PasosFlujos With {.Id = "A"}, "[]").Estado)
        Dim c = Cuerpo(Set_ & "GuardarPasoFlujo")
        Assert.Equal("A", CStr(c("pasoFlujo")("Id")))
        Assert.Equal("[]", CStr(c("acciones")))
        Srv.FijarRespuesta(Get_ & "GetAsignados", Fallo)
        Assert.Empty(ApiTramites.GetAsignados().Item2)
    End Sub

    <Fact>
    Public Sub RegistroDeErroresEnElServidor()
        ' The writer is built with the path it posts to and is used here through the IAppLogWriter
        ' interface.
        Dim log As IAppLogWriter = New ApiAppLogWriter(Set_ & "GuardarLog")
        Srv.FijarRespuesta(Set_ & "GuardarLog", Fallo)
        ' The text goes out as the request body unchanged, and a failure reply from the server
        ' does not raise an exception, or the test would fail.
        log.InsertLog("{""Mensaje"":""x""}")
        Assert.Equal("{""Mensaje"":""x""}", Srv.UltimaPeticion(Set_ & "GuardarLog").Cuerpo)
    End Sub

    <Fact> ' a lock the server refuses comes back as an error response
    Public Sub BloquearTramite_Rechazado_DevuelveError()
        Srv.FijarRespuesta(Set_ & "BloquearTramite", Fallo)
        Dim r = ApiTramites.BloquearTramite("t1", "ana")
        Assert.Equal(ApiEstado.ERROR, r.Item1.Resultado)
        ' The refusal comes back in Item1, with ERROR and the server's detail text.
        Assert.Equal("fallo", r.Item1.DetalleTexto())
    End Sub

    <Fact> ' a step whose action list is Nothing is reported, not a crash
    Public Sub Validadores_PasoSinListaDeAcciones()
        Dim pasos = FlujoValido()
        pasos(0).Acciones = Nothing
        ' All three validators write into one shared result, so their messages add up in a single
        ' list.
        Dim resultado As New ResultadoValidacionFlujo()
        ' With Acciones set to Nothing, each validator must report the step as having no INICIAR
        ' action, no path to a final step and no exits, instead of failing.
        Call New ValidadorAccionIniciar().Validar(pasos, resultado)
        Call New ValidadorFlujoSinSalida().Validar(pasos, resultado)
        Call New ValidadorPasosHuerfanos().Validar(pasos, resultado)
        Dim mensajes = resultado.Errores.Select(Function(e) e.Mensaje).ToList()
        Assert.Contains("El paso inicial 'Radicar' debe tener configurada la acción INICIAR.", mensajes)
        Assert.Contains("Desde el paso 'Radicar' no existe un camino a un paso final.", mensajes)
        Assert.Contains("El paso 'Radicar' no tiene salidas.", mensajes)
    End Sub
End Class
