''' <summary>
''' Models the JSON response for event submissions. It follows the status-query layout, but the
''' Envelope also carries a HeaderInfo Header, and the Body nests through
''' SendEventUpdateStatusResponse. Every member of the innermost result is a String, IsValid
''' included, so callers compare text rather than a Boolean. ApiresponseFacturaLatamGenerarRadian
''' pairs an integer event_id with a document_reference that wraps a single cufe string.
''' </summary>
Public Class ApiresponseFacturaLatamEventosRadian
    Property message As String = ""
    Property success As Boolean
    Property cude As String
    Property errors As Dictionary(Of String, List(Of String))
    Property send_email_success As Boolean = False
    Property send_email_date_time As Boolean = False
    Property ResponseDian As New ResponseDianInfoEventosRadian
    Property QRStr As String
End Class
Public Class ResponseDianInfoEventosRadian
    Property Envelope As EnvelopeInfoEventosRadian
End Class
Public Class EnvelopeInfoEventosRadian
    Property Header As HeaderInfo
    Property Body As BodyInfoEventosRadian
End Class
Public Class BodyInfoEventosRadian
    Property SendEventUpdateStatusResponse As SendEventUpdateStatusResult
End Class
Public Class SendEventUpdateStatusResult
    Property SendEventUpdateStatusResult As SendBillSyncResultInfoEventosRadian
End Class
Public Class SendBillSyncResultInfoEventosRadian
    Property ErrorMessage As ErrorMessageInfo
    Property IsValid As String
    Property StatusCode As String
    Property StatusDescription As String

    Property StatusMessage As String

    Property XmlBase64Bytes As String

    Property XmlDocumentKey As String

    Property XmlFileName As String
End Class
Public Class ApiresponseFacturaLatamGenerarRadian

    Public Property event_id As Integer
    Public Property document_reference As CufeReferencia

End Class
Public Class CufeReferencia

    Public Property cufe As String

End Class
