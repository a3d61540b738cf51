''' <summary>
''' Holds one email request: its mail payload, request and send times, current state, a list of
''' earlier states and a sent flag, with each state recording a code, time and details.
''' </summary>
Public Class EmailRequest
    Public Property Id As String
    Public Property RequestDate As DateTime
    Public Property SentDate As DateTime
    Public Property EmailData As MailRequest
    Public Property Status As RequestState
    Public Property StatusHistory As List(Of RequestState)
    Public Property EmailWasSent As Boolean

End Class

Public Class RequestState
    Public Property StatusCode As String
    Public Property [Date] As DateTime
    Public Property Details As String
End Class
