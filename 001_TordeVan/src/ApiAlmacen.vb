Imports System.Threading.Tasks
Imports VelraRo

''' <summary>
''' Client of the warehouse service (/Almacen/GetAlmacen.asmx queries, /Almacen/SetAlmacen.asmx saves
''' and state changes). Each call posts its request as JSON and returns the server's ApiResponse as
''' is: the screens read ObjetoRes (a ...ConsultaData object, a list, or an OperacionAlmacenResultado).
''' </summary>
Public Class ApiAlmacen

    ''' <summary>
    ''' The prefix plus the web method name forms the ruta that Api.ApiPOST appends to
    ''' HttpUrlServidor. ConsultarSedes, for example, posts to
    ''' {HttpUrlServidor}/Almacen/GetAlmacen.asmx/ConsultarSedes. The name text must match the
    ''' server's web method exactly, because nothing else links the two.
    ''' </summary>
    Private Const Consulta As String = "/Almacen/GetAlmacen.asmx/"
    ''' <summary>
    ''' Routes that write go under this second service. ValidarUsoClasificacion only checks, so it
    ''' stays under Consulta.
    ''' </summary>
    Private Const Cambio As String = "/Almacen/SetAlmacen.asmx/"

    ''' <summary>
    ''' Runs a call off the UI thread; an exception inside it comes back as an ERROR response.
    ''' </summary>
    Public Shared Function EjecutarPostAsync(llamada As Func(Of ApiResponse)) As Task(Of ApiResponse)
        ' The returned task ends with a response instead of faulting, because the Catch turns any
        ' exception into one. ApiPOST already answers network and HTTP failures with ERROR
        ' responses, so this Catch mostly covers code inside the delegate around that call.
        Return Task.Run(Function()
                            Try
                                Return llamada()
                            Catch ex As Exception
                                ' ex.Message becomes the only Detalle line of an ERROR response,
                                ' so callers test Ok or Resultado the same way for thrown and
                                ' server errors. The exception type and stack trace are lost.
                                Return ApiResponse.CreateErrorResponse(ex.Message)
                            End Try
                        End Function)
    End Function

#Region "SEDES Y ZONAS"
    Public Shared Function ConsultarSedes(Request As SedeConsultaRequest) As ApiResponse
        ' Every wrapper calls ApiPOST with its defaults. No authorization value is passed, so the
        ' session Token goes as Bearer once it is set. No compression is requested, and the shared
        ' TimeoutSegundos in force at call time applies.
        Return Api.ApiPOST(Consulta & "ConsultarSedes", Request)
    End Function

    Public Shared Function ConsultarZonas(Request As ZonaConsultaRequest) As ApiResponse
        Return Api.ApiPOST(Consulta & "ConsultarZonas", Request)
    End Function

    Public Shared Function GuardarSede(Request As SedeGuardarRequest) As ApiResponse
        ' A property left as Nothing and marked NullValueHandling.Ignore is left out of the posted
        ' JSON instead of being sent as null. Motivo is one such property when the request derives
        ' from CambioRequestBase.
        Return Api.ApiPOST(Cambio & "GuardarSede", Request)
    End Function

    Public Shared Function GuardarZona(Request As ZonaGuardarRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "GuardarZona", Request)
    End Function

    Public Shared Function CambiarEstadoSede(Request As CambiarEstadoRequest) As ApiResponse
        ' Site, zone, operational unit, unit type and unit behavior state changes all take the
        ' same CambiarEstadoRequest type. Only the route decides which catalog the server changes.
        Return Api.ApiPOST(Cambio & "CambiarEstadoSede", Request)
    End Function

    Public Shared Function CambiarEstadoZona(Request As CambiarEstadoRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "CambiarEstadoZona", Request)
    End Function
#End Region

#Region "UNIDADES OPERATIVAS"
    Public Shared Function ConsultarUnidadesOperativas(Request As UnidadOperativaConsultaRequest) As ApiResponse
        Return Api.ApiPOST(Consulta & "ConsultarUnidadesOperativas", Request)
    End Function

    Public Shared Function GuardarUnidadOperativa(Request As UnidadOperativaGuardarRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "GuardarUnidadOperativa", Request)
    End Function

    Public Shared Function ConfigurarComportamientoUnidadOperativa(Request As UnidadOperativaComportamientoConfigurarRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "ConfigurarComportamientoUnidadOperativa", Request)
    End Function

    Public Shared Function CambiarEstadoUnidadOperativa(Request As CambiarEstadoRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "CambiarEstadoUnidadOperativa", Request)
    End Function

    Public Shared Function ConsultarTiposUnidadOperativa(Request As TipoUnidadOperativaConsultaRequest) As ApiResponse
        Return Api.ApiPOST(Consulta & "ConsultarTiposUnidadOperativa", Request)
    End Function

    Public Shared Function GuardarTipoUnidadOperativa(Request As TipoUnidadOperativaGuardarRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "GuardarTipoUnidadOperativa", Request)
    End Function

    Public Shared Function CambiarEstadoTipoUnidadOperativa(Request As CambiarEstadoRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "CambiarEstadoTipoUnidadOperativa", Request)
    End Function

    Public Shared Function ConsultarComportamientosUnidadOperativa(Request As ComportamientoUnidadOperativaConsultaRequest) As ApiResponse
        Return Api.ApiPOST(Consulta & "ConsultarComportamientosUnidadOperativa", Request)
    End Function

    Public Shared Function GuardarComportamientoUnidadOperativa(Request As ComportamientoUnidadOperativaGuardarRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "GuardarComportamientoUnidadOperativa", Request)
    End Function

    Public Shared Function CambiarEstadoComportamientoUnidadOperativa(Request As CambiarEstadoRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "CambiarEstadoComportamientoUnidadOperativa", Request)
    End Function
#End Region

#Region "TIPOS Y SUBTIPOS DE MOVIMIENTO"
    ''' <summary>
    ''' ObjetoRes: the list of TipoMovimientoAlmacen.
    ''' </summary>
    Public Shared Function ConsultarTiposMovimiento(Request As TipoMovimientoConsultaRequest) As ApiResponse
        ' ObjetoRes arrives as a JArray, and ObtenerLista(Of TipoMovimientoAlmacen) deserializes
        ' its JSON text. A null or missing ObjetoRes yields an empty list, not Nothing.
        Return Api.ApiPOST(Consulta & "ConsultarTiposMovimiento", Request)
    End Function

    ''' <summary>
    ''' ObjetoRes: the list of SubtipoMovimientoAlmacen.
    ''' </summary>
    Public Shared Function ConsultarSubtiposMovimiento(Request As SubtipoMovimientoConsultaRequest) As ApiResponse
        Return Api.ApiPOST(Consulta & "ConsultarSubtiposMovimiento", Request)
    End Function

    Public Shared Function GuardarTipoMovimiento(Request As TipoMovimientoGuardarRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "GuardarTipoMovimiento", Request)
    End Function

    Public Shared Function GuardarSubtipoMovimiento(Request As SubtipoMovimientoGuardarRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "GuardarSubtipoMovimiento", Request)
    End Function

    Public Shared Function CambiarEstadoTipoMovimiento(Request As TipoMovimientoCambiarEstadoRequest) As ApiResponse
        ' Movement types and subtypes use their own change-state request types rather than the
        ' shared CambiarEstadoRequest.
        Return Api.ApiPOST(Cambio & "CambiarEstadoTipoMovimiento", Request)
    End Function

    Public Shared Function CambiarEstadoSubtipoMovimiento(Request As SubtipoMovimientoCambiarEstadoRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "CambiarEstadoSubtipoMovimiento", Request)
    End Function
#End Region

#Region "CONSECUTIVOS"
    ''' <summary>
    ''' ObjetoRes: the list of ConsecutivoAlmacen.
    ''' </summary>
    Public Shared Function ConsultarConsecutivos(Request As ConsecutivoConsultaRequest) As ApiResponse
        Return Api.ApiPOST(Consulta & "ConsultarConsecutivos", Request)
    End Function

    Public Shared Function GuardarConsecutivo(Request As ConsecutivoGuardarRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "GuardarConsecutivo", Request)
    End Function

    Public Shared Function CambiarEstadoConsecutivo(Request As ConsecutivoCambiarEstadoRequest) As ApiResponse
        Return Api.ApiPOST(Cambio & "CambiarEstadoConsecutivo", Request)
    End Function
#End Region

#Region "CLASIFICACION"
    Public Shared Function ConsultarClasificacion(Request As ClasificacionConsultaRequest) As ApiResponse
        ' IncluirSubgrupos is a nullable Boolean. False is sent as false, while Nothing leaves the
        ' key out of the JSON.
        Return Api.ApiPOST(Consulta & "ConsultarClasificacion", Request)
    End Function

    Public Shared Function GuardarGrupoClasificacion(Request As GrupoClasificacionGuardarRequest) As ApiResponse
        ' With Id left Nothing the key is omitted, which the request type treats as creating a
        ' group. Setting Id targets an existing group.
        Return Api.ApiPOST(Cambio & "GuardarGrupoClasificacion", Request)
    End Function

    Public Shared Function GuardarSubgrupoClasificacion(Request As SubgrupoClasificacionGuardarRequest) As ApiResponse
        ' The subgroup request inherits Id, Codigo, Nombre, Descripcion and Motivo from the group
        ' request and adds the parent GrupoClasificacionId. It is posted to its own route.
        Return Api.ApiPOST(Cambio & "GuardarSubgrupoClasificacion", Request)
    End Function

    ''' <summary>
    ''' ObjetoRes: {PuedeContinuar, Mensajes} for the action asked.
    ''' </summary>
    Public Shared Function ValidarUsoClasificacion(Request As ClasificacionValidarUsoRequest) As ApiResponse
        ' This call changes nothing on the server. ObjetoRes comes back as a JObject, so
        ' PuedeContinuar and Mensajes are read from it by name. A transport failure leaves
        ' ObjetoRes as Nothing.
        Return Api.ApiPOST(Consulta & "ValidarUsoClasificacion", Request)
    End Function

    Public Shared Function CambiarEstadoClasificacion(Request As ClasificacionCambiarEstadoRequest) As ApiResponse
        ' TipoClasificacion picks group or subgroup for the same Id. Activo is nullable, so
        ' leaving it Nothing omits it rather than sending false.
        Return Api.ApiPOST(Cambio & "CambiarEstadoClasificacion", Request)
    End Function
#End Region

End Class
