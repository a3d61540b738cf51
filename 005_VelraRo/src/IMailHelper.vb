''' <summary>
''' Sends one EmailData and reports the outcome through MailResponse.
''' </summary>
Public Interface IMailHelper
    Function SendMail(ByVal data As EmailData) As MailResponse
End Interface
