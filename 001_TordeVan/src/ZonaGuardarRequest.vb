Imports Newtonsoft.Json

''' <summary>
''' Save request for a zone. Like the other save requests it inherits CambioRequestBase, which the
''' search requests do not. Unset properties are omitted from the JSON.
''' </summary>
Public Class ZonaGuardarRequest
    Inherits CambioRequestBase
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property SedeId As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Codigo As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Nombre As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Descripcion As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoGA As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoExterno1 As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property CodigoExterno2 As String

End Class
