''' <summary>
''' One outgoing email with recipient, subject, body, attachments and sender; Adjuntos starts as an
''' empty list.
''' </summary>
Public Class EmailCorreo
    Public Property CorreoDestino As String
    Public Property Asunto As String
    Public Property Contenido As String
    Public Property Adjuntos As List(Of EmailAdjunto) = New List(Of EmailAdjunto)
    Public Property SmtpSender As EmailSmtpSender
End Class
