''' <summary>
''' Contract that sends one MailRequest and returns a MailResponse.
''' </summary>
Public Interface IMailHelper
    Function SendMail(ByVal data As MailRequest) As MailResponse
End Interface
