Imports Newtonsoft.Json

''' <summary>
''' Petición para activar o inactivar un consecutivo de Almacen.
''' </summary>
''' <remarks>Mapea a MotorConsecutivo.CambiarEstado en BrasaRo.</remarks>
Public Class ConsecutivoCambiarEstadoRequest

    ''' <summary>
    ''' Identificador único del consecutivo a cambiar de estado.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Id As String

    ''' <summary>
    ''' Variable que indica el estado a cambiar. Un valor de verdadero activa el consecutivo, un valor de falso lo inactiva.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Activo As Boolean?

    ''' <summary>
    ''' Motivo o descripción del cambio de estado. Se registra como Comentario en el log de cambios.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> _
    Public Property Motivo As String

End Class
