Imports Newtonsoft.Json
Imports VelraRo

''' <summary>
''' Implementación de VelraRo.IAppLogWriter que persiste
''' los logs de errores mediante un endpoint de tu API.
''' </summary>
Public Class ApiAppLogWriter
    Implements VelraRo.IAppLogWriter

    Private ReadOnly _urlServicio As String

    ''' <summary>
    ''' The URL is stored as given and is first used in InsertLog.
    ''' </summary>
    Public Sub New(urlServicio As String)
        _urlServicio = urlServicio
    End Sub

    Public Sub InsertLog(json As String) Implements VelraRo.IAppLogWriter.InsertLog
        ' Any exception from the POST is swallowed, so a failed log never reaches the caller
        ' and leaves no trace.
        Try
            Dim response As New VelraRo.ApiResponse()
            response = Api.ApiPOST(_urlServicio, json, Nothing, False)

        Catch
            ' Nunca propagues errores al log
        End Try
    End Sub
End Class
