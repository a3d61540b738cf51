' Request carrying an Id and an optional Activo flag, plus whatever CambioRequestBase contributes;
' Json.NET leaves out either property when it is Nothing.
Imports Newtonsoft.Json

Public Class CambiarEstadoRequest
    Inherits CambioRequestBase
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Activo As Boolean?

End Class
