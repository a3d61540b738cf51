Imports Newtonsoft.Json

''' <summary>
''' Site search filters. A filter left as Nothing is omitted from the JSON, not sent as null.
''' </summary>
Public Class SedeConsultaRequest
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TextoBusqueda As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Estado As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property MunicipioId As String
End Class
