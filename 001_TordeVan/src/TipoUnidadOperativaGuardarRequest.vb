' Save request for the same kind of entity as TipoUnidadOperativaConsultaRequest, inheriting
' CambioRequestBase. It carries Id, Codigo, Nombre, Descripcion and a nullable flag, each omitted
' from the JSON when Nothing.
Imports Newtonsoft.Json

Public Class TipoUnidadOperativaGuardarRequest
    Inherits CambioRequestBase
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Codigo As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Nombre As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Descripcion As String

    ''' <summary>
    ''' Nothing omits the key, so an update can leave this flag out rather than force it to False.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property PermiteResponsableExterno As Boolean?
End Class
