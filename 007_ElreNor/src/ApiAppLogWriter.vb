Imports VelraRo
''' <summary>
''' Adaptador que conecta la API con el log de VelraRo.
''' </summary>
Public Class ApiAppLogWriter
    Implements IAppLogWriter

    Private ReadOnly _urlServicio As String

    ''' <summary>
    ''' The URL is stored as given; a bad one only fails inside the swallowed POST.
    ''' </summary>
    Public Sub New(urlServicio As String)
        _urlServicio = urlServicio
    End Sub

    Public Sub InsertLog(json As String) Implements IAppLogWriter.InsertLog
        Try
            Dim response As New ApiResponse
            ' Any exception here is swallowed, so a failed or unreachable log service silently
            ' loses the entry.
            response = Api.ApiPOST(_urlServicio, json, Nothing, False)
        Catch
            ' Nunca dejar que un log detenga el trabajo real
        End Try
    End Sub
End Class
