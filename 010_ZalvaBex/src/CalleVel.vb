''' <summary>
''' Mirrors the nested shape of a zip status query reply so a JSON deserializer can map it, going
''' from envelope to body, GetStatusZipResponse, GetStatusZipResult, DianResponse and then the data
''' with validity, status code and description. The last four fields are typed Object with explicit
''' Newtonsoft.Json names, so whatever JSON value arrives there can be read without a type mismatch.
''' </summary>
Public Class EnvelopeInfoConsultaZip
    Public Property Header As HeaderInfo
    Public Property Body As GetStatusZipResponseConsultaZip
End Class
Public Class GetStatusZipResponseConsultaZip
    Public Property GetStatusZipResponse As GetStatusZipResultConsultaZip
End Class
Public Class GetStatusZipResultConsultaZip
    Public Property GetStatusZipResult As DianResponseConsultaZip
End Class
Public Class DianResponseConsultaZip
    Public Property DianResponse As DatosGeneradosDeLaConsultaZip
End Class
Public Class DatosGeneradosDeLaConsultaZip
    Public Property ErrorMessage As ErrorMessageInfo
    Public Property IsValid As Boolean
    Public Property StatusCode As String
    Public Property StatusDescription As String
    <Newtonsoft.Json.JsonProperty("StatusMessage")>
    Public Property StatusMessage As Object
    <Newtonsoft.Json.JsonProperty("XmlBase64Bytes")>
    Public Property XmlBase64Bytes As Object
    <Newtonsoft.Json.JsonProperty("XmlDocumentKey")>
    Public Property XmlDocumentKey As Object
    <Newtonsoft.Json.JsonProperty("XmlFileName")>
    Public Property XmlFileName As Object
End Class
