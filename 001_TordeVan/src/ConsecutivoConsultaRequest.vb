' Carries optional lookup criteria as strings; because each property ignores nulls,
' Newtonsoft.Json writes only the criteria that were set and skips JSON nulls when reading.
Imports Newtonsoft.Json

Public Class ConsecutivoConsultaRequest

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TipoMovimientoId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property ConsecutivoId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Estado As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TextoBusqueda As String

End Class
