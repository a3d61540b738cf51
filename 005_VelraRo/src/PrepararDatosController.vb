' Records that track the synchronization state of local tables, plus a serialized data payload
' carried with its update timestamp.
Imports System.Data.Common
Imports Newtonsoft.Json
Public Class BdLocalTablas
    Public Property id As Decimal
    Public Property NombreTabla As String
    Public Property FechaUltSincronizacion As DateTime
    Public Property FechaUltIntentoSincronizacion As DateTime
    Public Property CantidadDatos As Integer
End Class

Public Class DatosSincroniza
    ''' <summary>
    ''' JSON names are pinned explicitly, so renaming these properties keeps the serialized format
    ''' unchanged.
    ''' </summary>
    <JsonProperty(PropertyName:="FechaActualiza")>
    Public Property FechaActualiza As DateTime
    <JsonProperty(PropertyName:="DatosJson")>
    Public Property DatosJson As String
End Class
