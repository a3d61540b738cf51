' Request object with no logic that adds a PermiteResponsableExterno flag to the Id, text, Estado
' and EsSistema properties. Each property is skipped by Json.NET when Nothing.
Imports Newtonsoft.Json

Public Class TipoUnidadOperativaConsultaRequest
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Id As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property TextoBusqueda As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Estado As String

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property EsSistema As Boolean?

    ''' <summary>
    ''' Left as Nothing, this property is absent from the JSON, which differs from sending an
    ''' explicit False.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property PermiteResponsableExterno As Boolean?
End Class
