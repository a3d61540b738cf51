Imports Newtonsoft.Json

''' <summary>
''' Save request for a unit behavior. Like the other save requests it inherits CambioRequestBase, which
''' the search requests do not.
''' </summary>
Public Class ComportamientoUnidadOperativaGuardarRequest
    Inherits CambioRequestBase
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Codigo As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Nombre As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Descripcion As String

End Class
