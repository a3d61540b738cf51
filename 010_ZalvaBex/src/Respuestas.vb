''' <summary>
''' Models a JSON status-query response for Newtonsoft.Json to deserialize into. The top level
''' carries message, success, errors and email flags. ResponseDian is created up front, but its
''' chain of Envelope, Body, GetStatusResponse and GetStatusResult stays Nothing until filled. The
''' innermost result types IsValid as Boolean. Its four JsonProperty-bound members are Object, so
''' they accept whatever JSON shape arrives.
''' </summary>
Public Class ApiresponseFacturaLatamConsultaXml
    Property message As String = ""
    Property success As Boolean
    Property cude As String
    Property errors As Dictionary(Of String, List(Of String))
    Property send_email_success As Boolean = False
    Property send_email_date_time As Boolean = False
    Property ResponseDian As New ResponseDianInfoConsultaXml
    Property QRStr As String
End Class
Public Class ResponseDianInfoConsultaXml
    Property Envelope As EnvelopeInfoConsultaXml
End Class
Public Class EnvelopeInfoConsultaXml
    Property Body As GetStatusResponse
End Class
Public Class GetStatusResponse
    Property GetStatusResponse As GetStatusResult
End Class
Public Class GetStatusResult
    Property GetStatusResult As SendBillSyncResultInfoConsultaXml
End Class
Public Class SendBillSyncResultInfoConsultaXml
    Property ErrorMessage As ErrorMessageInfo
    Property IsValid As Boolean
    Property StatusCode As String
    Property StatusDescription As String

    <Newtonsoft.Json.JsonProperty("StatusMessage")>
    Property StatusMessage As Object

    <Newtonsoft.Json.JsonProperty("XmlBase64Bytes")>
    Property XmlBase64Bytes As Object

    <Newtonsoft.Json.JsonProperty("XmlDocumentKey")>
    Property XmlDocumentKey As Object

    <Newtonsoft.Json.JsonProperty("XmlFileName")>
    Property XmlFileName As Object
End Class
