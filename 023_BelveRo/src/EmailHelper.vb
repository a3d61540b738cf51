''' <summary>
''' Asks the server's ValidarEmail endpoint about an address; true only when Estado is exactly "OK".
''' </summary>
Public Class EmailHelper
    Public Shared Function ValidarEmailServer(email As String) As Boolean
        Dim r = WebQuery.GetQuery(WebQuery.urlServidor + "/GetData.asmx/ValidarEmail?email=" & System.Uri.EscapeDataString(If(email, "")))
        If r.Estado = "OK" Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
