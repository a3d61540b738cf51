' Wraps a set of workflow web-service endpoints. Each shared method posts one request through
' Api.ApiPOST to a path under /Flujos, using GetFlujos.asmx for reads and SetFlujos.asmx for
' writes. It returns the ApiResponse, either alone or in a tuple with a result deserialized by
' Json.NET. Some endpoints put their payload straight in ObjetoRes and others wrap it under a Data
' property, so each method parses one of those two shapes. The methods share no state.
' BloquearTramite, ValidarLock and LiberarTramite are linked only by the values the caller carries
' between them.
Imports VelraRo
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Every member is Shared and keeps nothing between calls, so each call is an independent request
''' and no instance is ever needed.
''' </summary>
Public Class ApiTramites

    Public Shared Function GetFlujos() As (ApiResponse, List(Of DefinicionesFlujos))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of DefinicionesFlujos) = New List(Of DefinicionesFlujos)
        ' Parameterless endpoints get the literal body "{}". The ApiResponse created above is
        ' simply replaced by the one ApiPOST returns. This method does not touch Estado on either
        ' branch.
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetFlujos", "{}", Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            If resp.ObjetoRes IsNot Nothing Then
                ' The payload here is a bare JSON array in ObjetoRes, not wrapped under Data.
                ' ToString turns it back into text so DeserializeObject can read it.
                respuesta = JsonConvert.DeserializeObject(Of List(Of DefinicionesFlujos))(resp.ObjetoRes.ToString())
            End If
        End If

        Return (resp, respuesta)
    End Function
    Public Shared Function GetTramites() As (ApiResponse, List(Of TramiteDto))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of TramiteDto) = New List(Of TramiteDto)

        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetTramites", "{}", Nothing, False)

        ' This is the only method that checks resp itself for Nothing before reading Resultado,
        ' and it folds all three conditions into one test.
        If resp IsNot Nothing AndAlso resp.Resultado = ApiEstado.Ok AndAlso resp.ObjetoRes IsNot Nothing Then
            Dim response = resp.ObjetoRes.ToString()
            ' If ObjetoRes prints as blank or as the JSON literal null, deserialization is skipped
            ' and the empty list from the declaration is returned. DeserializeObject would
            ' otherwise yield Nothing for the text "null".
            If Not String.IsNullOrWhiteSpace(response) AndAlso response <> "null" Then
                respuesta = JsonConvert.DeserializeObject(Of List(Of TramiteDto))(response)
            End If
        End If

        Return (resp, respuesta)
    End Function

    Public Shared Function GetFlujosPublicados() As (ApiResponse, List(Of DefinicionesFlujosPublicados))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of DefinicionesFlujosPublicados) = New List(Of DefinicionesFlujosPublicados)
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetFlujosPublicados", "{}", Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            If resp.ObjetoRes IsNot Nothing Then
                respuesta = JsonConvert.DeserializeObject(Of List(Of DefinicionesFlujosPublicados))(resp.ObjetoRes.ToString())
            End If
        End If

        Return (resp, respuesta)
    End Function

    Public Shared Function GetPasosFlujo(ByVal idDefinicionFlujo As String) As (ApiResponse, List(Of PasosFlujos))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of PasosFlujos) = New List(Of PasosFlujos)
        ' The request field is named id and carries the string exactly as passed.
        Dim js = New With {.id = idDefinicionFlujo}
        ' This posts to GetPasoFlujo (singular). GetPasosFlujos further down posts to
        ' GetPasosFlujo (plural), and the two are easy to confuse when editing.
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetPasoFlujo", js, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            ' The payload is read as a bare list, unlike the Data-wrapped endpoints.
            respuesta = JsonConvert.DeserializeObject(Of List(Of PasosFlujos))(resp.ObjetoRes.ToString())
        End If
        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' The flow arrives already serialized as a JSON string and is sent as the body unchanged.
    ''' Estado becomes "OK" or "ERROR", so callers can test a plain string instead of the ApiEstado
    ''' value.
    ''' </summary>
    Public Shared Function SetFlujos(ByVal flujo As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/GuardarFlujo", flujo, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            ' DetalleTexto is invoked only on the failure branch, before resp is handed back.
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    Public Shared Function SetEliminarPasoDeFlujo(ByVal jsonEliminar As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/EliminarPasoDelFlujo", jsonEliminar, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' On success with no ObjetoRes, a fresh empty list is returned, so callers can iterate without
    ''' a null check. On failure, the list from the declaration is returned empty.
    ''' </summary>
    Public Shared Function GetHistorialDeTramites(json As String) As (ApiResponse, List(Of Tramite))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of Tramite) = New List(Of Tramite)
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetHistorialTramite", json, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            If resp.ObjetoRes Is Nothing Then
                respuesta = New List(Of Tramite)
            Else
                respuesta = JsonConvert.DeserializeObject(Of List(Of Tramite))(resp.ObjetoRes.ToString())
            End If
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' Same shape as GetHistorialDeTramites, with the list typed as AccionesDetalladas and a
    ''' different endpoint.
    ''' </summary>
    Public Shared Function GetHistorialDeAccionesDetalladas(json As String) As (ApiResponse, List(Of AccionesDetalladas))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of AccionesDetalladas) = New List(Of AccionesDetalladas)
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetHistorialDetalladoAcciones", json, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            If resp.ObjetoRes Is Nothing Then
                respuesta = New List(Of AccionesDetalladas)
            Else
                respuesta = JsonConvert.DeserializeObject(Of List(Of AccionesDetalladas))(resp.ObjetoRes.ToString())
            End If
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' Same shape again, returning TramitePasosHistorial rows from GetHistorialPasosTramite.
    ''' </summary>
    Public Shared Function GetHistorialPasosDelTramites(json As String) As (ApiResponse, List(Of TramitePasosHistorial))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of TramitePasosHistorial) = New List(Of TramitePasosHistorial)
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetHistorialPasosTramite", json, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            If resp.ObjetoRes Is Nothing Then
                respuesta = New List(Of TramitePasosHistorial)
            Else
                respuesta = JsonConvert.DeserializeObject(Of List(Of TramitePasosHistorial))(resp.ObjetoRes.ToString())
            End If
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' The body is the caller's JSON text, passed through unchanged. Only the status comes back,
    ''' with no parsed object.
    ''' </summary>
    Public Shared Function SetTramite(ByVal tramite As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/GuardarTramite", tramite, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' The updated Tramite comes back under the Data property. On failure the caller gets a new,
    ''' empty Tramite rather than Nothing, so resp must be checked first.
    ''' </summary>
    Public Shared Function SetActualizarTramite(ByVal body As String) As (ApiResponse, Tramite)
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As Tramite = New Tramite()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/ActualizarTramite", body, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            ' JObject.Parse requires ObjetoRes to print as a JSON object, since the Tramite is
            ' read from its Data property.
            respuesta = JObject.Parse(resp.ObjetoRes.ToString())("Data").ToObject(Of Tramite)()
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' Only the status is returned. Any data in ObjetoRes is left for the caller to read.
    ''' </summary>
    Public Shared Function SetActualizarTramiteUltimoPaso(body As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/ActualizarTramiteUltimoPaso", body, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return resp
    End Function


    ''' <summary>
    ''' The same pass-through-and-status pattern, posting to GuardarTramiteInformacion.
    ''' </summary>
    Public Shared Function SetTramiteInformacion(ByVal tramiteInformacion As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/GuardarTramiteInformacion", tramiteInformacion, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function
    ''' <summary>
    ''' The same pass-through-and-status pattern, posting to GuardarPasosFlujos.
    ''' </summary>
    Public Shared Function SetPasosFlujos(ByVal pasoFlujo As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/GuardarPasosFlujos", pasoFlujo, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' The same pass-through-and-status pattern, posting to GuardarPasosFlujosPermisos.
    ''' </summary>
    Public Shared Function SetPasosFlujosPermisos(ByVal flujoPermisos As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/GuardarPasosFlujosPermisos", flujoPermisos, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' The response is returned raw, and the caller must parse ObjetoRes itself. The endpoint is
    ''' GetPasosFlujo (plural), not the GetPasoFlujo used by GetPasosFlujo.
    ''' </summary>
    Public Shared Function GetPasosFlujos(Json As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()

        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetPasosFlujo", Json, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    Public Shared Function GetinformacionTramite(Json As String) As (ApiResponse, TramitesInformacion)
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As TramitesInformacion = New TramitesInformacion()

        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetInformacionTramite", Json, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            ' The information object is taken from the Data property of ObjetoRes. If Data is JSON
            ' null, ToObject gives Nothing, which replaces the new TramitesInformacion.
            respuesta = JObject.Parse(resp.ObjetoRes.ToString())("Data").ToObject(Of TramitesInformacion)()
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return (resp, respuesta)
    End Function

    Public Shared Function GetAccionesPorPasos(Json As String) As (ApiResponse, List(Of AccionesPorPasoResponse))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of AccionesPorPasoResponse) = New List(Of AccionesPorPasoResponse)
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetAccionesPorPaso", Json, Nothing, False)
        ' On success Estado is left as ApiPOST set it, while failure sets "ERROR". Callers of this
        ' method should test Resultado rather than Estado = "OK".
        If resp.Resultado = ApiEstado.Ok Then
            ' The payload is a bare list here, not a Data wrapper.
            respuesta = JsonConvert.DeserializeObject(Of List(Of AccionesPorPasoResponse))(resp.ObjetoRes.ToString())
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' The response is returned raw, with no deserialization, like GetPasosFlujos.
    ''' </summary>
    Public Shared Function GetPasosIniciales(Json As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()

        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetPasosIniciales", Json, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function
    ''' <summary>
    ''' Log text goes to the write service as given. Only the status is reported back.
    ''' </summary>
    Public Shared Function SetGuardarLog(Json As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()

        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/GuardarLog", Json, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' The same pass-through-and-status pattern, posting to ActualizarFlujo.
    ''' </summary>
    Public Shared Function SetFlujosActualizar(ByVal flujo As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/ActualizarFlujo", flujo, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' The same pass-through-and-status pattern, posting to ActualizarPasoFlujo.
    ''' </summary>
    Public Shared Function SetPasoFlujoActualizar(ByVal pasoFlujoAtualziar As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/ActualizarPasoFlujo", pasoFlujoAtualziar, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' The same pass-through-and-status pattern, posting to ActualizarPasoFlujoAccion.
    ''' </summary>
    Public Shared Function SetActualizarPasoFlujoAcciones(ByVal pasoFlujoAccion As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/ActualizarPasoFlujoAccion", pasoFlujoAccion, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' Unlike the other list getters, this returns Nothing for the steps when the call fails. In
    ''' that case errores is a new, empty result, so callers must check resp before treating "no
    ''' errors" as valid.
    ''' </summary>
    Public Shared Function GetFlujoDiagrama(ByVal IdFlujo As String) As (ApiResponse, List(Of PasosFlujos), ResultadoValidacionFlujo)
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of PasosFlujos)
        Dim errores As ResultadoValidacionFlujo = New ResultadoValidacionFlujo()
        ' This endpoint expects the field IdDefinicionFlujo, whereas GetPasosFlujo sends the same
        ' kind of id as a field named id.
        Dim js = New With {.IdDefinicionFlujo = IdFlujo}

        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetFlujoDiagrama", js, Nothing, False)

        Dim validador As New ValidadorFlujo()

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            ' The steps come from the Data wrapper. A JSON null there gives Nothing and leads to
            ' the else branch below.
            respuesta = JObject.Parse(resp.ObjetoRes.ToString())("Data").ToObject(Of List(Of PasosFlujos))()
            If respuesta IsNot Nothing Then
                ' The validator runs only on a parsed step list, and its result replaces the empty
                ' ResultadoValidacionFlujo created above.
                errores = validador.Validar(respuesta)
            Else
                ' With no steps, validation is skipped and exactly one error is recorded. Only
                ' Mensaje is set, so NombrePaso and IdPaso stay Nothing for this flow-level error.
                errores.Errores.Add(New ErrorValidacionFlujo With {
                    .Mensaje = "El flujo debe tener pasos configurados."
                })
            End If

        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
            respuesta = Nothing
        End If

        Return (resp, respuesta, errores)
    End Function

    ''' <summary>
    ''' errores must not be Nothing, because its Errores list is read before any request is made.
    ''' The third element of GetFlujoDiagrama's tuple fits here, and an empty list is sent as-is
    ''' when validation found nothing.
    ''' </summary>
    Public Shared Function PublicarFlujo(ByVal IdFlujo As String, ByVal errores As ResultadoValidacionFlujo) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        ' The errors travel with the publish request as ErroresPublicacion, next to
        ' IdDefinicionFlujo.
        Dim js = New With {.IdDefinicionFlujo = IdFlujo, .ErroresPublicacion = errores.Errores}

        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/PublicarFlujo", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    Public Shared Function SetPasoFlujo(ByVal pasoFlujo As PasosFlujos, ByVal acciones As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        ' Anonymous-type members take the names pasoFlujo and acciones from the parameters, so
        ' renaming either parameter changes the field names sent. The step goes in as an object,
        ' while acciones stays a string.
        Dim js = New With {pasoFlujo, acciones}

        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/GuardarPasoFlujo", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    ''' <summary>
    ''' A parameterless list read. On failure, the empty list from the declaration is returned and
    ''' Estado is left untouched.
    ''' </summary>
    Public Shared Function GetAcciones() As (ApiResponse, List(Of Acciones))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of Acciones) = New List(Of Acciones)
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetAcciones", "{}", Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            respuesta = JsonConvert.DeserializeObject(Of List(Of Acciones))(resp.ObjetoRes.ToString())
        End If

        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' The same parameterless pattern, returning Usuario records.
    ''' </summary>
    Public Shared Function GetAsignados() As (ApiResponse, List(Of Usuario))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of Usuario) = New List(Of Usuario)
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetAsignados", "{}", Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            respuesta = JsonConvert.DeserializeObject(Of List(Of Usuario))(resp.ObjetoRes.ToString())
        End If

        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' The same parameterless pattern, returning RecursosPeldenix records.
    ''' </summary>
    Public Shared Function GetVistas() As (ApiResponse, List(Of RecursosPeldenix))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of RecursosPeldenix) = New List(Of RecursosPeldenix)
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetVistas", "{}", Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            respuesta = JsonConvert.DeserializeObject(Of List(Of RecursosPeldenix))(resp.ObjetoRes.ToString())
        End If

        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' This variant takes an Integer id, unlike GetPasosFlujo's String, and sends it as the field
    ''' id.
    ''' </summary>
    Public Shared Function GetPasosFlujoEspecifico(ByVal idFlujo As Integer) As (ApiResponse, List(Of PasosFlujos))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of PasosFlujos) = New List(Of PasosFlujos)
        Dim js = New With {.id = idFlujo}
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetPasosFlujoEspecifico", js, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            respuesta = JsonConvert.DeserializeObject(Of List(Of PasosFlujos))(resp.ObjetoRes.ToString())
        End If
        Return (resp, respuesta)
    End Function

    ''' <summary>
    ''' The step id goes out as the field id, and the reply is a bare list of PasoAccionesDTO.
    ''' </summary>
    Public Shared Function GetPasoAcciones(ByVal idPasoFlujo As Integer) As (ApiResponse, List(Of PasoAccionesDTO))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of PasoAccionesDTO) = New List(Of PasoAccionesDTO)
        Dim js = New With {.id = idPasoFlujo}
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetPasoAcciones", js, Nothing, False)
        If resp.Resultado = ApiEstado.Ok Then
            respuesta = JsonConvert.DeserializeObject(Of List(Of PasoAccionesDTO))(resp.ObjetoRes.ToString())
        End If
        Return (resp, respuesta)
    End Function

    Public Shared Function CrearNuevaVersionFlujo(ByVal IdFlujo As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        ' Only the flow id is sent, under IdDefinicionFlujo. The method reports status only.
        Dim js = New With {.IdDefinicionFlujo = IdFlujo}

        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/CrearNuevaVersionFlujo", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If
        Return resp
    End Function

    Public Shared Function CargarTramitesBandejaEntrada(ByVal IdUsuario As Integer, ByVal IdCargo As Integer, ByVal IdArea As Integer) As (ApiResponse, List(Of Tramite))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of Tramite) = New List(Of Tramite)
        ' The field names IdUsuario, IdCargo and IdArea are inferred from the parameter names.
        Dim js = New With {IdUsuario, IdCargo, IdArea}
        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetTramitesBandejaEntrada", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            ' The list sits under Data. A JSON null there turns the returned list into Nothing
            ' instead of the empty list.
            respuesta = JObject.Parse(resp.ObjetoRes.ToString())("Data").ToObject(Of List(Of Tramite))()
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    Public Shared Function CargarTramitesBandejaSalida(ByVal IdUsuario As Integer, ByVal UsuarioNombre As String) As (ApiResponse, List(Of Tramite))
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As List(Of Tramite) = New List(Of Tramite)
        ' IdUsuario keeps its inferred name, but the user name is explicitly renamed, so the
        ' request field is Usuario, not UsuarioNombre.
        Dim js = New With {IdUsuario, .Usuario = UsuarioNombre}

        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/GetTramitesBandejaSalida", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            respuesta = JObject.Parse(resp.ObjetoRes.ToString())("Data").ToObject(Of List(Of Tramite))()
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    Public Shared Function CargarHistorialAcciones(ByVal IdTramite As String, ByVal Usuario As String) As (ApiResponse, Tramite)
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As Tramite = New Tramite()
        Dim js = New With {IdTramite, Usuario}

        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/CargarHistorialAcciones", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            ' The reply is a list under Data even though a single Tramite is returned.
            Dim tramites As List(Of Tramite) = JObject.Parse(resp.ObjetoRes.ToString())("Data").ToObject(Of List(Of Tramite))()
            ' Only the first element is kept. For Data = [] the count is 0, so the blank Tramite
            ' from the declaration is returned while Estado still says "OK".
            If tramites IsNot Nothing AndAlso tramites.Count > 0 Then
                respuesta = tramites(0)
            End If
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    Public Shared Function BloquearTramite(ByVal IdTramite As String, ByVal Usuario As String) As (ApiResponse, Tramite)
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As Tramite = New Tramite()
        ' The lock length is sent as the string "15", not a number. It sits alongside the fields
        ' IdTramite and Usuario.
        Dim js = New With {IdTramite, Usuario, .LockMinutes = "15"}

        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/BloquearTramite", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            ' The locked Tramite is read from Data, so whatever the caller needs for later release
            ' or validation must come from this object.
            respuesta = JObject.Parse(resp.ObjetoRes.ToString())("Data").ToObject(Of Tramite)()
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

    Public Shared Function LiberarTramite(ByVal LockToken As String) As ApiResponse
        Dim resp As ApiResponse = New ApiResponse()
        ' Release needs only the token, sent as the field LockToken, and not the tramite id.
        Dim js = New With {LockToken}

        resp = Api.ApiPOST("/Flujos/SetFlujos.asmx/LiberarTramite", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return resp
    End Function

    Public Shared Function ValidarLock(ByVal LockToken As String) As (ApiResponse, Tramite)
        Dim resp As ApiResponse = New ApiResponse()
        Dim respuesta As Tramite = New Tramite()
        Dim js = New With {LockToken}

        resp = Api.ApiPOST("/Flujos/GetFlujos.asmx/ValidarLock", js, Nothing, False)

        If resp.Resultado = ApiEstado.Ok Then
            resp.Estado = "OK"
            ' The Tramite is read from the Data wrapper. A JSON null there gives Nothing in place
            ' of the blank Tramite.
            respuesta = JObject.Parse(resp.ObjetoRes.ToString())("Data").ToObject(Of Tramite)()
        Else
            resp.Estado = "ERROR"
            resp.DetalleTexto()
        End If

        Return (resp, respuesta)
    End Function

End Class

''' <summary>
''' One validation finding. GetFlujoDiagrama fills only Mensaje for a flow without steps, and
''' PublicarFlujo forwards a list of these as ErroresPublicacion.
''' </summary>
Public Class ErrorValidacionFlujo
    Public Property NombrePaso As String
    ''' <summary>
    ''' The step id is stored as text, matching the String ids used in the request bodies above.
    ''' </summary>
    Public Property IdPaso As String
    Public Property Mensaje As String
End Class
