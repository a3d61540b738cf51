''' <summary>
''' Models the JSON response for sending a test set. It adds urlinvoicexml to the usual top-level
''' fields, and its nested Envelope ends in a ZipKeySetDePruebas that holds an ErrorMessage and a
''' ZipKey string. ApiresponseConsultaZip is a leaner wrapper with no cude or email flags. Its
''' ResponseDian is created up front, while its Envelope stays Nothing until deserialized.
''' </summary>
Public Class ApiresponseFacturaLatamSetDePruebas
    Property message As String = ""
    Property success As Boolean
    Property cude As String
    Property errors As Dictionary(Of String, List(Of String))
    Property send_email_success As Boolean = False
    Property send_email_date_time As Boolean = False
    Property ResponseDian As New ResponseDianInfoSetDePruebas
    Property QRStr As String
    Property urlinvoicexml As String

End Class
Public Class ResponseDianInfoSetDePruebas
    Property Envelope As EnvelopeInfoSetDePruebas
End Class
Public Class EnvelopeInfoSetDePruebas
    Property Body As SendTestSetAsyncResponse
End Class
Public Class SendTestSetAsyncResponse
    Property SendTestSetAsyncResponse As SendTestSetAsyncResult
End Class
Public Class SendTestSetAsyncResult
    Property SendTestSetAsyncResult As ZipKeySetDePruebas
End Class
Public Class ZipKeySetDePruebas
    Property ErrorMessage As ErrorMessageInfo
    Property ZipKey As String
End Class
Public Class ApiresponseConsultaZip
    Property message As String = ""
    Property success As Boolean
    Property errors As Dictionary(Of String, List(Of String))
    Property ResponseDian As New ResponseDianInfoConsultaZip
    Property QRStr As String
End Class
Public Class ResponseDianInfoConsultaZip
    Property Envelope As EnvelopeInfoConsultaZip
End Class
