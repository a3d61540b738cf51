''' <summary>
''' Describes one history entry for an action: the action, when and by whom it was modified, the
''' resulting state code and outcome, the step and its resource, a RequiereDetalle flag and a
''' rejection reason.
''' </summary>
Public Class HistorialAcciones
    Public Property IdAccion As String
    Public Property NombreAccion As String
    Public Property FechaModificacion As DateTime
    Public Property UsuarioModificacion As String
    Public Property IdEstadoTramite As String
    Public Property CodigoEstado As String
    Public Property Resultado As String
    Public Property NombrePaso As String
    Public Property NombreRecursoPaso As String
    Public Property IdPasoFlujo As String
    Public Property RequiereDetalle As Boolean
    Public Property MotivoRechazo As String
End Class
