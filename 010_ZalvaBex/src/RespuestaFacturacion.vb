''' <summary>
''' Models an invoicing API response deserialized with Newtonsoft.Json. The constructor sets message
''' to empty, both email flags to False and creates an empty ResponseDianInfo, so a new instance has
''' a ResponseDian object, while errors and every nested level below ResponseDian start as Nothing.
''' Callers reach the tax-authority reply through ResponseDian, Envelope and Body, then
''' SendBillSyncResponse and SendBillSyncResult, which holds IsValid, StatusCode and an error
''' message. The header path leads through Security and Timestamp to Created and Expires strings.
''' Object-typed members accept any JSON shape, and their JsonProperty attributes fix the JSON
''' names.
''' </summary>
Public Class ApiresponseFacturaLatam
    Public Property message As String
    Public Property success As Boolean
    Public Property cufe As String
    Public Property send_email_success As Boolean
    Public Property send_email_date_time As Boolean
    Public Property QRStr As String
    Public Property urlinvoicexml As String
    Public Property ResponseDian As ResponseDianInfo
    Public Property errors As Dictionary(Of String, List(Of String))

    Public Sub New()
        message = ""
        send_email_success = False
        send_email_date_time = False
        ResponseDian = New ResponseDianInfo
    End Sub
End Class

Public Class ResponseDianInfo
    Public Property Envelope As EnvelopeInfo
End Class
Public Class EnvelopeInfo
    Public Property Header As HeaderInfo
    Public Property Body As BodyInfo
End Class

Public Class HeaderInfo
    Public Property Security As SeguridadDatos
End Class

Public Class SeguridadDatos
    Public Property Timestamp As TiemposEnvio
End Class

Public Class TiemposEnvio
    Public Property Created As String
    Public Property Expires As String
End Class

Public Class BodyInfo
    Public Property SendBillSyncResponse As SendBillSyncResponseInfo
End Class

Public Class SendBillSyncResponseInfo
    Public Property SendBillSyncResult As SendBillSyncResultInfo
End Class

Public Class SendBillSyncResultInfo
    Public Property ErrorMessage As ErrorMessageInfo
    Public Property IsValid As Boolean
    Public Property StatusCode As String
    <Newtonsoft.Json.JsonProperty("StatusMessage")>
    Public Property StatusMessage As Object
    <Newtonsoft.Json.JsonProperty("XmlBase64Bytes")>
    Public Property XmlBase64Bytes As Object
    <Newtonsoft.Json.JsonProperty("XmlDocumentKey")>
    Public Property XmlDocumentKey As Object
    <Newtonsoft.Json.JsonProperty("XmlFileName")>
    Public Property XmlFileName As Object
End Class

Public Class ErrorMessageInfo
    Public Property [string] As Object
End Class
