' Collects the relative paths of the flow and treasury web service methods and a few fixed codes,
' provides a static logger, and defines a result holder with two lists. AppLogger keeps the user,
' an enabled flag and a correlation id in the logical call context, so they follow the current
' flow of calls, while the writer is one shared field. Configure must run in a flow before its
' messages are written, because without it the enabled flag is missing and every message is
' dropped. Info, Warn and Error all go through WriteLog, which finds the source class and method,
' serializes a JSON record with Newtonsoft.Json and hands it to the writer, swallowing any
' failure.
Imports System.Reflection
Imports System.Runtime.Remoting.Messaging
Imports Newtonsoft.Json

''' <summary>
''' Relative service paths, split between the Flujos and Tesoreria services, plus short type codes.
''' Callers are expected to prepend a base address before calling.
''' </summary>
Public NotInheritable Class AppConstants
    Public Const GET_FLUJOS = "/Flujos/GetFlujos.asmx/GetFlujos"
    Public Const GET_TRAMITES = "/Flujos/GetFlujos.asmx/GetTramites"
    Public Const GET_FLUJOS_PUBLICADOS = "/Flujos/GetFlujos.asmx/GetFlujosPublicados" ' GetFlujosPublicados
    Public Const GET_PASO_FLUJO = "/Flujos/GetFlujos.asmx/GetPasoFlujo" 'GetPasoFlujo
    Public Const SET_GUARDAR_FLUJO = "/Flujos/SetFlujos.asmx/GuardarFlujo" 'SetGuardarFlujo
    Public Const SET_ELIMINAR_PASO = "/Flujos/SetFlujos.asmx/EliminarPasoDelFlujo" 'set eliminar paso del flujo
    Public Const GET_HISTORIAL_TRAMITE = "/Flujos/GetFlujos.asmx/GetHistorialTramite" 'GetHistorialTramite
    Public Const GET_HISTORIAL_ACCIONES = "/Flujos/GetFlujos.asmx/GetHistorialDetalladoAcciones" 'GetHistorialDetalladoAcciones
    Public Const GET_HISTORIAL_PASOS = "/Flujos/GetFlujos.asmx/GetHistorialPasosTramite" 'GetHistorialPasosTramite
    Public Const SET_GUARDAR_TRAMITE = "/Flujos/SetFlujos.asmx/GuardarTramite" 'GuardarTramite
    Public Const SET_ACTUALIZAR_TRAMITE = "/Flujos/SetFlujos.asmx/ActualizarTramite" 'actualizar tramite
    Public Const SET_ACTUALIZAR_TRAMITE_ULTIMO_PASO = "/Flujos/SetFlujos.asmx/ActualizarTramiteUltimoPaso" 'actualizartramiteultimopaso 
    Public Const SET_GUARDAR_TRAMITE_INFO = "/Flujos/SetFlujos.asmx/GuardarTramiteInformacion" 'GuardarTramiteInformacion 
    Public Const SET_GUARDAR_PASOS = "/Flujos/SetFlujos.asmx/GuardarPasosFlujos" 'GuardarPasosFlujos 
    Public Const SET_GUARDAR_PASOS_PERMISOS = "/Flujos/SetFlujos.asmx/GuardarPasosFlujosPermisos"
    Public Const GET_PASOS_FLUJO = "/Flujos/GetFlujos.asmx/GetPasosFlujo" ' GetPasosFlujo
    Public Const GET_INFO_TRAMITE = "/Flujos/GetFlujos.asmx/GetInformacionTramite" 'GetInformacionTramite
    Public Const GET_ACCIONES_POR_PASO = "/Flujos/GetFlujos.asmx/GetAccionesPorPaso" 'GetAccionesPorPaso
    Public Const GET_PASOS_INICIALES = "/Flujos/GetFlujos.asmx/GetPasosIniciales" 'GetPasosIniciales
    Public Const SET_GUARDAR_LOG = "/Flujos/SetFlujos.asmx/GuardarLog" 'guardarlog
    Public Const SET_ACTUALIZAR_FLUJO = "/Flujos/SetFlujos.asmx/ActualizarFlujo" 'ActualizarFlujo        
    Public Const SET_ACTUALIZAR_PASO = "/Flujos/SetFlujos.asmx/ActualizarPasoFlujo" 'ActualizarPasoFlujo
    Public Const SET_ACTUALIZAR_PASO_ACCION = "/Flujos/SetFlujos.asmx/ActualizarPasoFlujoAccion" 'ActualizarPasoFlujoAccion
    Public Const GET_FLUJO_DIAGRAMA = "/Flujos/GetFlujos.asmx/GetFlujoDiagrama"   'GetFlujoDiagrama
    Public Const PUBLICAR_FLUJO = "/Flujos/SetFlujos.asmx/PublicarFlujo" 'PublicarFlujo
    Public Const SET_GUARDAR_PASO_FLUJO As String = "/Flujos/SetFlujos.asmx/GuardarPasoFlujo"
    Public Const GET_ACCIONES As String = "/Flujos/GetFlujos.asmx/GetAcciones"
    Public Const GET_ASIGNADOS = "/Flujos/GetFlujos.asmx/GetAsignados"
    Public Const GET_VISTAS As String = "/Flujos/GetFlujos.asmx/GetVistas"
    Public Const GET_PASOS_FLUJO_ESPECIFICO As String = "/Flujos/GetFlujos.asmx/GetPasosFlujoEspecifico"
    Public Const GET_PASO_ACCIONES As String = "/Flujos/GetFlujos.asmx/GetPasoAcciones"
    Public Const CREAR_VERSION_FLUJO As String = "/Flujos/SetFlujos.asmx/CrearNuevaVersionFlujo"
    Public Const GET_BANDEJA_ENTRADA = "/Flujos/GetFlujos.asmx/GetTramitesBandejaEntrada"
    Public Const GET_BANDEJA_SALIDA = "/Flujos/GetFlujos.asmx/GetTramitesBandejaSalida"
    Public Const GET_CARGAR_HISTORIAL = "/Flujos/GetFlujos.asmx/CargarHistorialAcciones"
    Public Const SET_BLOQUEAR_TRAMITE = "/Flujos/SetFlujos.asmx/BloquearTramite"
    Public Const SET_LIBERAR_TRAMITE = "/Flujos/SetFlujos.asmx/LiberarTramite"
    Public Const GET_VALIDAR_LOCK = "/Flujos/GetFlujos.asmx/ValidarLock"
    ''' <summary>
    ''' Kept as a string like the paths, so any code that needs the number of minutes must parse it
    ''' first.
    ''' </summary>
    Public Const TIEMPO_BLOQUEO_TRAMITE = "15" 'minutos
    Public Const SET_INSERTAR_CONCEPTO = "/Tesoreria/SetTesoreria.asmx/GuardarConceptoTesoreria"
    Public Const SET_ACTUALIZAR_CONCEPTO = "/Tesoreria/SetTesoreria.asmx/ActualizarConceptoTesoreria"
    Public Const SET_ELIMINAR_CONCEPTO = "/Tesoreria/SetTesoreria.asmx/EliminarConceptoTesoreria"
    Public Const GET_CONCEPTOS = "/Tesoreria/GetTesoreria.asmx/GetConceptos"
    Public Const SET_INSERTAR_FORMAPAGO = "/Tesoreria/SetTesoreria.asmx/GuardarFormaPagoTesoreria"
    Public Const GET_FORMASPAGO = "/Tesoreria/GetTesoreria.asmx/GetFormasPagoTesoreria"
    Public Const SET_ACTUALIZAR_FORMAPAGO = "/Tesoreria/SetTesoreria.asmx/ActualizarFormaPagoTesoreria"
    Public Const SET_ELIMINAR_FORMAPAGO = "/Tesoreria/SetTesoreria.asmx/EliminarFormaPagoTesoreria"
    Public Const SET_INSERTAR_DOCUMENTOTESORERIA = "/Tesoreria/SetTesoreria.asmx/GuardarDocumentoTesoreria"
    Public Const GET_EMPRESAS = "/Tesoreria/GetTesoreria.asmx/GetEmpresas"
    Public Const GET_OFICINAS = "/Tesoreria/GetTesoreria.asmx/GetOficinas"
    Public Const GET_TIPOS_COMPROBANTE = "/Tesoreria/GetTesoreria.asmx/GetTiposComprobante"
    Public Const GET_CONSECUTIVOS As String = "/Tesoreria/GetTesoreria.asmx/GetConsecutivos"
    Public Const SET_CONFIG_TIPO_DOC = "/Tesoreria/SetTesoreria.asmx/SetConfigTipoDoc"
    Public Const GET_CONFIG_TIPO_DOC = "/Tesoreria/GetTesoreria.asmx/GetConfigTipoDoc"
    Public Const ACTUALIZAR_CONFIG_TIPO_DOC = "/Tesoreria/SetTesoreria.asmx/ActualizarConfigTipoDoc"
    Public Const GET_CUENTAS_CONTABLES = "/Tesoreria/GetTesoreria.asmx/GetCuentasContables"
    Public Const SET_CUENTAS_BANCARIAS = "/Tesoreria/SetTesoreria.asmx/SetCuentasBancarias"
    Public Const ACTUALIZAR_CUENTA_BANCARIA = "/Tesoreria/SetTesoreria.asmx/ActualizarCuentasBancarias"
    Public Const GET_TIPOS_COMPROBANTE_PRESUPUESTO = "/Tesoreria/GetTesoreria.asmx/GetTiposComprobantePresupuesto"
    Public Const GET_TIPOS_DOCUMENTO As String = "/Tesoreria/GetTesoreria.asmx/GetTiposDocumento"
    Public Const SET_ELIMINAR_CONFIG_TIPO_DOC As String = "/Tesoreria/SetTesoreria.asmx/EliminarConfigTipoDoc"
    Public Const GET_TIPOS_OBLIGACION = "/Tesoreria/GetTesoreria.asmx/GetTiposObligacion"
    Public Const GET_ESTADOS_OBLIGACION As String = "/Tesoreria/GetTesoreria.asmx/GetEstadosObligacion"
    Public Const GET_OBLIGACION_EXTRAJUDICIAL As String = "/Tesoreria/GetTesoreria.asmx/GetObligacionExrajudicial"
    Public Const SET_OBLIGACION_EXTRAJUDICIAL As String = "/Tesoreria/SetTesoreria.asmx/SetObligacionExrajudicial"
    Public Const GET_ESTADOS_CUOTA As String = "/Tesoreria/GetTesoreria.asmx/GetEstadosCuota"
    Public Const SET_DOCUMENTO_ADJUNTO As String = "/Tesoreria/SetTesoreria.asmx/SetDocumentoAdjunto"
    Public Const SET_OBLIGACION_PAGO = "/Tesoreria/SetTesoreria.asmx/SetObligacionPago"
    Public Const GET_HISTORIAL_PAGO_OBLIGACION = "/Tesoreria/GetTesoreria.asmx/GetHistorialPagosObligacion"
    Public Const GET_CONFIGDOCOFICINA = "/Tesoreria/GetTesoreria.asmx/GetConfigTipoDocumentoOficina"
    Public Const GET_CONSULTACARTERA = "/Tesoreria/GetTesoreria.asmx/GetConsultaCartera"
    Public Const SET_ACTUALIZAR_OBLIGACION_EXTRAJUDICIAL As String = "/Tesoreria/SetTesoreria.asmx/ActualizarObligacionExrajudicial"
    Public Const GET_PAGOS_TERCERO As String = "/Tesoreria/GetTesoreria.asmx/GetPagosPorTercero"
    Public Const GET_OBLIGACIONES_VENCER As String = "/Tesoreria/GetTesoreria.asmx/GetObligacionesVencer"
    Public Const GET_DOCUMENTO_TESORERIA As String = "/Tesoreria/GetTesoreria.asmx/GetDocumentosTesoreria"
    ''' <summary>
    ''' Short codes compared as plain strings, so matching is exact and case sensitive under
    ''' ordinary string equality.
    ''' </summary>
    Public Const TIPO_OBLIGACION_EMBARGO As String = "EM"
    Public Const TIPO_CONCEPTO_DEDUCCION As String = "D"
    Public Const TIPO_CONCEPTO_NC As String = "NC"
    Public Const TIPO_CONCEPTO_ND As String = "ND"

    ''' <summary>
    ''' The private constructor stops instantiation, so the members are only reached through the
    ''' class name.
    ''' </summary>
    Private Sub New()
    End Sub
End Class

''' <summary>
''' Centraliza el logging del sistema, manteniendo contexto por invocacion (user, correlationId).
''' </summary>
Public NotInheritable Class AppLogger
    ''' <summary>
    ''' Keys for values stored with CallContext.LogicalSetData, which flow to code called from the
    ''' current logical context, including async continuations.
    ''' </summary>
    Private Const CorrelationKey As String = "CorrelationId"
    Private Const UserKey As String = "AppLoggerUser"
    Private Const EnableKey As String = "AppLoggerEnable"
    ''' <summary>
    ''' One writer for the whole app domain, unlike the user, flag and correlation id, which are per
    ''' logical context; the last Configure call replaces it for every thread.
    ''' </summary>
    Private Shared _writer As IAppLogWriter = Nothing

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Configura el logger global y establece contexto para el hilo actual.
    ''' </summary>
    Public Shared Sub Configure(writer As IAppLogWriter, userParam As String)
        _writer = writer
        ' User and enabled flag are set for the calling context only, so another flow that never
        ' called Configure keeps logging disabled.
        SetUser(userParam)
        SetEnable(True)
        ' An existing correlation id is kept, so reconfiguring inside the same flow does not split
        ' its records; when none exists, GetCorrelationId already creates and stores one.
        If String.IsNullOrWhiteSpace(GetCorrelationId()) Then
            SetCorrelationId(Guid.NewGuid().ToString())
        End If
    End Sub

    Private Shared Sub SetUser(userParam As String)
        ' Nothing is accepted and simply leaves the record's Usuario fields empty.
        CallContext.LogicalSetData(UserKey, userParam)
    End Sub

    Private Shared Sub SetEnable(enable As Boolean)
        CallContext.LogicalSetData(EnableKey, enable)
    End Sub

    Public Shared Function IsEnabled() As Boolean
        ' A missing value means Configure never ran in this context, which reads as disabled.
        Dim value = CallContext.LogicalGetData(EnableKey)
        If value Is Nothing Then
            Return False
        End If

        ' The stored value is the Boolean written by SetEnable, so the conversion returns it
        ' unchanged.
        Return Convert.ToBoolean(value)
    End Function

    Private Shared Function GetUser() As String
        ' TryCast yields Nothing when no user was stored rather than throwing.
        Return TryCast(CallContext.LogicalGetData(UserKey), String)
    End Function

    Private Shared Sub SetCorrelationId(correlationId As String)
        CallContext.LogicalSetData(CorrelationKey, correlationId)
    End Sub

    Public Shared Function GetCorrelationId() As String
        Dim correlationId = TryCast(CallContext.LogicalGetData(CorrelationKey), String)

        ' The id is created lazily and stored back, so every record written later in the same flow
        ' carries the same id even if Configure was never called.
        If String.IsNullOrWhiteSpace(correlationId) Then
            correlationId = Guid.NewGuid().ToString()
            SetCorrelationId(correlationId)
        End If

        Return correlationId
    End Function


    Private Shared Function GetApplication() As String
        ' GetEntryAssembly returns Nothing when there is no managed entry point, in which case the
        ' app domain's friendly name is used instead.
        Dim asm = Assembly.GetEntryAssembly()
        If asm IsNot Nothing AndAlso asm.GetName() IsNot Nothing Then
            Return asm.GetName().Name
        End If

        Return AppDomain.CurrentDomain.FriendlyName
    End Function

    Private Shared Function GetEnvironmentName() As String
        ' A fixed value, so every record is tagged with this environment name whatever machine
        ' writes it.
        Return "PROD"
    End Function

    Private Shared Function GetServer() As String
        ' The machine name fills the Servidor field of each record.
        Return Environment.MachineName
    End Function

    Public Shared Sub Info(mensaje As String)
        WriteLog("INFO", mensaje, Nothing)
    End Sub

    Public Shared Sub Warn(mensaje As String)
        WriteLog("WARN", mensaje, Nothing)
    End Sub

    Public Shared Sub [Error](ex As Exception)
        ' A missing exception is still logged at ERROR level with a generic message instead of
        ' failing on ex.Message.
        If ex Is Nothing Then
            WriteLog("ERROR", "Error no especificado.", Nothing)
            Return
        End If

        WriteLog("ERROR", ex.Message, ex)
    End Sub

    Public Shared Sub [Error](mensaje As String)
        WriteLog("ERROR", mensaje, Nothing)
    End Sub

    Private Shared Sub WriteLog(nivel As String, mensaje As String, ex As Exception)
        ' The whole body is wrapped so that a failure while locating the caller, serializing or
        ' writing never reaches the code that asked to log.
        Try
            Dim correlationId = GetCorrelationId()
            Dim clase As String = String.Empty
            Dim funcion As String = String.Empty

            ' With an exception, the location is the method that threw it, taken from TargetSite,
            ' not the method that called Error.
            If ex IsNot Nothing AndAlso ex.TargetSite IsNot Nothing Then
                If ex.TargetSite.DeclaringType IsNot Nothing Then
                    clase = ex.TargetSite.DeclaringType.Name
                    funcion = ex.TargetSite.DeclaringType.Name & "." & ex.TargetSite.Name
                Else
                    ' TargetSite without a declaring type still fills both fields with the method
                    ' name alone.
                    clase = ex.TargetSite.Name
                    funcion = ex.TargetSite.Name
                End If
            Else
                ' Without an exception, the location comes from the current stack: frame 0 is
                ' WriteLog and frame 1 the public Info, Warn or Error method.
                Dim stack = New System.Diagnostics.StackTrace()

                Dim frame As System.Diagnostics.StackFrame = Nothing
                ' Takes frame 4 when it exists, otherwise the deepest frame below it; for example,
                ' with FrameCount 3 the choice is frame 2, and with FrameCount 1 it is frame 0.
                If stack.FrameCount > 4 Then
                    frame = stack.GetFrame(4)
                ElseIf stack.FrameCount > 3 Then
                    frame = stack.GetFrame(3)
                ElseIf stack.FrameCount > 2 Then
                    frame = stack.GetFrame(2)
                ElseIf stack.FrameCount > 1 Then
                    frame = stack.GetFrame(1)
                ElseIf stack.FrameCount > 0 Then
                    frame = stack.GetFrame(0)
                End If

                ' If no usable frame or method is found, clase and funcion stay empty strings in
                ' the record.
                If frame IsNot Nothing AndAlso frame.GetMethod() IsNot Nothing Then
                    Dim metodo = frame.GetMethod()
                    If metodo.DeclaringType IsNot Nothing Then
                        clase = metodo.DeclaringType.Name
                        funcion = metodo.DeclaringType.Name & "." & metodo.Name
                    Else
                        clase = metodo.Name
                        funcion = metodo.Name
                    End If
                End If
            End If

            ' The record is built before the writer and flag checks, so serialization still runs
            ' for messages that are then discarded; FechaEvento is UTC, and Usuario and
            ' UsuarioModifica both come from the same context user.
            Dim logJson As String = JsonConvert.SerializeObject(New With {
                .FechaEvento = DateTime.UtcNow,
                .Nivel = nivel,
                .Aplicacion = GetApplication(),
                .Modulo = clase,
                .Origen = funcion,
                .Mensaje = mensaje,
                .TrazaError = If(ex IsNot Nothing, ex.ToString(), Nothing),
                .TipoExcepcion = If(ex IsNot Nothing, ex.GetType().FullName, Nothing),
                .Usuario = GetUser(),
                .UsuarioModifica = GetUser(),
                .Servidor = GetServer(),
                .Ambiente = GetEnvironmentName(),
                .CorrelationId = correlationId
            })

            ' No writer set yet means the record is dropped without any error.
            If _writer Is Nothing Then
                Return
            End If

            ' A context where Configure never ran is disabled, so its records are dropped here
            ' too.
            If Not IsEnabled() Then
                Return
            End If

            ' The writer receives the serialized JSON text; an exception it throws is caught and
            ' discarded by the surrounding Try.
            _writer.InsertLog(logJson)
        Catch
        End Try
    End Sub
End Class


''' <summary>
''' Groups two lists of the same item type so a single call can return both sets; both properties
''' stay Nothing until assigned.
''' </summary>
Public Class CarteraResultado
    Property CarteraVencida As List(Of BelveRo.CarteraPeldenix)
    Property CarteraPorVencer As List(Of BelveRo.CarteraPeldenix)

End Class
