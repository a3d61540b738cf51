Imports VelraRo
''' <summary>
''' Modelo de datos que representa un trámite en el sistema.
''' Almacena información de configuración del trámite y su flujo de pasos.
''' </summary>
''' <remarks>
''' <para>
''' Encapsula toda la información de un trámite en ejecución, incluyendo:
''' </para>
''' <list type="bullet">
''' <item>Relación con flujos y pasos</item>
''' <item>Asuntos con formato RTF y texto plano</item>
''' <item>Historial de acciones</item>
''' <item>Motivos de negación o rechazo</item>
''' </list>
''' </remarks>
Public Class Tramite
    Public Property Id As String
    ''' <summary>
    ''' TramiteDto names this field IdPasoFlujo, so copying between the two by property name leaves
    ''' the step id unset.
    ''' </summary>
    Public Property IdPasoActual As String
    Public Property IdFlujo As String
    Public Property NombreFlujo As String
    Public Property NombrePaso As String
    ''' <summary>
    ''' Non-nullable, so when no value is supplied it stays DateTime.MinValue rather than Nothing.
    ''' </summary>
    Public Property FechaHoraInicio As DateTime
    Public Property UsuarioInicia As String
    Public Property EstadoTramite As String
    Public Property NombreEstadoTramite As String
    Public Property Consecutivo As String
    Public Property FechaModificacion As DateTime
    Public Property ModificadoPor As String
    Public Property IdAccion As String
    Public Property Asunto As String
    Public Property Resultado As String
    ''' <summary>
    ''' Obtiene o establece el nombre del recurso asociado al paso actual del trámite.
    ''' </summary>
    ''' <value>Nombre del recurso SAMIT.</value>
    Public Property NombreRecursoPaso As String
    Public Property IdRecursoSamit As String
    Public Property NombreAccion As String
    Public Property TipoUsuario As String
    ''' <summary>
    ''' Has no initializer, so it is Nothing until assigned and must be checked before iterating.
    ''' </summary>
    Public Property HistorialAcciones As List(Of HistorialAcciones)
    Public Property LockToken As String
    Public Property PasoBloqueado As Boolean
    Public Property LockedBy As String
    ''' <summary>
    ''' ExpiresAtLocal exposes this value only while PasoBloqueado is True.
    ''' </summary>
    Public Property ExpiresAt As DateTime
    Public Property LockAt As DateTime
    Public Property LastTouchAt As DateTime
    Public Property Touched As Boolean
    Public Property NewExpiresAt As DateTime
    ''' <summary>
    ''' Computed on each read from PasoBloqueado and ExpiresAt, so it has no setter to keep in sync.
    ''' </summary>
    Public ReadOnly Property ExpiresAtLocal As DateTime?
        Get
            ' Nothing whenever the step is not locked, whatever ExpiresAt holds. ToLocalTime
            ' treats a DateTime of Unspecified kind as UTC and returns a Local one unchanged.
            Return If(PasoBloqueado, ExpiresAt.ToLocalTime(), CType(Nothing, DateTime?))
        End Get
    End Property
    Public Property LockValido As Boolean
    Public ReadOnly Property ColorPasoBloqueado As String
        Get
            ' Depends only on PasoBloqueado, so a lock that has expired or has LockValido False
            ' still shows the locked color.
            Return If(PasoBloqueado, "#FFF3CD", "Transparent")
        End Get
    End Property

    ''' <summary>
    ''' Obtiene o establece el motivo de rechazo del trámite.
    ''' </summary>
    ''' <value>El motivo de rechazo en texto libre.</value>
    Public Property MotivoRechazo As String

    ''' <summary>
    ''' Obtiene o establece el asunto del trámite en texto plano.
    ''' </summary>
    ''' <value>El contenido del asunto sin formato enriquecido.</value>
    Public Property AsuntoTexto As String
End Class

''' <summary>
''' DTO para información básica de un trámite
''' </summary>
Public Class TramiteDto

    ''' <summary>
    ''' Obtiene o establece el identificador del trámite.
    ''' </summary>
    ''' <value>Identificador único del trámite.</value>
    Public Property Id As String

    ''' <summary>
    ''' Obtiene o establece el identificador del paso del flujo asociado al trámite.
    ''' </summary>
    ''' <value>Identificador del paso actual o relacionado del flujo.</value>
    Public Property IdPasoFlujo As String


    Public Property IdFlujo As String

    Public Property NombreFlujo As String

    Public Property NombrePaso As String

    Public Property FechaHoraInicio As DateTime

    Public Property UsuarioInicia As String
    ''' <summary>
    ''' Obtiene o establece el texto plano del asunto del trámite.
    ''' </summary>
    ''' <value>El asunto expresado como texto simple.</value>
    ''' <remarks>
    ''' Generalmente se utiliza cuando se requiere mostrar o exportar
    ''' el asunto sin formato enriquecido.
    ''' </remarks>
    Public Property AsuntoTexto As String
    Public Property MotivoRechazo As String

End Class

''' <summary>
''' Información de un paso recorrido en el historial de un trámite
''' </summary>
Public Class TramitePasosHistorial

    Public Property Id As String

    Public Property IdPaso As String

    Public Property NombrePaso As String

    Public Property Acciones As String

    Public Property Recurso As String

    Public Property InicioPaso As DateTime

    ''' <summary>
    ''' Non-nullable, so a missing end time holds DateTime.MinValue instead of Nothing.
    ''' </summary>
    Public Property FinPaso As DateTime

    Public Property ModificadoPor As String

    Public Property OrdenPaso As Integer

    Public Property NombreTramite As String

    Public Property TotalPasos As Integer

    Public Property FechaHoraInicio As DateTime

    Public Property UsuarioInicia As String

    Public Property Consecutivo As String

End Class

''' <summary>
''' Resultado del reemplazo de datos en el asunto de un trámite
''' </summary>
Public Class AsuntoTramiteResultado

    ''' <summary>
    ''' Obtiene o establece el asunto en formato RTF resultante del reemplazo.
    ''' </summary>
    ''' <value>El contenido RTF actualizado.</value>
    Public Property AsuntoRtf As String

    ''' <summary>
    ''' Obtiene o establece el asunto en formato texto plano resultante del reemplazo.
    ''' </summary>
    ''' <value>El contenido en texto simple sin formato RTF.</value>
    Public Property AsuntoTexto As String

End Class

Public Class TramitesInformacion

    Public Property Id As String

    Public Property IdTramite As String

    Public Property Fecha As DateTime

    Public Property Usuario As String

    ''' <summary>
    ''' Holds raw JSON of any shape, and this class fixes no schema for its content.
    ''' </summary>
    Public Property Informacion As Newtonsoft.Json.Linq.JToken

    Public Property IdPaso As String

End Class
