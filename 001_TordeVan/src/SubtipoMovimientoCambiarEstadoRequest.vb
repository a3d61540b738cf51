' Pairs an Id with an optional Activo flag and a Motivo for JSON serialization.
Imports Newtonsoft.Json

Public Class SubtipoMovimientoCambiarEstadoRequest

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    ''' <summary>
    ''' Nullable, so Nothing leaves the flag out entirely while an explicit False is still written.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Activo As Nullable(Of Boolean)

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Motivo As String

End Class
