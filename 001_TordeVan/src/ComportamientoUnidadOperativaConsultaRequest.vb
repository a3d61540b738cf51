' Request object with no logic: Id, free text, an Estado string and an EsSistema flag, each
' dropped from Json.NET output when Nothing, so only the values that were set reach the payload.
Imports Newtonsoft.Json

Public Class ComportamientoUnidadOperativaConsultaRequest
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TextoBusqueda As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Estado As String

    ''' <summary>
    ''' Boolean? has three states: True and False are written, while Nothing leaves the key out
    ''' entirely.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property EsSistema As Boolean?

End Class
