Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Xunit

' What EmailHelper sends to the web service, against a one-request server on loopback.
Public Class ConsultasServidorTests

    ' Answers a single GET with an OK WebRespuesta and returns its request line.
    Private Shared Function Servir() As (Url As String, LineaPedido As Task(Of String))
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim url = $"http://127.0.0.1:{CType(l.LocalEndpoint, IPEndPoint).Port}"
        Dim linea = Task.Run(Function()
                                 Try
                                     Using c = l.AcceptTcpClient(), s = c.GetStream()
                                         Dim cabeza As New StringBuilder
                                         Dim b(0) As Byte
                                         While Not cabeza.ToString().EndsWith(vbCrLf & vbCrLf) AndAlso s.Read(b, 0, 1) = 1
                                             cabeza.Append(ChrW(b(0)))
                                         End While
                                         Dim cuerpo = Encoding.UTF8.GetBytes("{""Estado"":""OK"",""Detalle"":"""",""ObjetoRes"":null}")
                                         Dim encabezado = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: application/json" & vbCrLf &
                                                                                  $"Content-Length: {cuerpo.Length}" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                                         s.Write(encabezado, 0, encabezado.Length)
                                         s.Write(cuerpo, 0, cuerpo.Length)
                                         Return cabeza.ToString().Split({vbCrLf}, StringSplitOptions.None)(0)
                                     End Using
                                 Finally
                                     l.Stop()
                                 End Try
                             End Function)
        Return (url, linea)
    End Function

    <Fact> ' 023 EmailHelper: the address reaches the service as typed, plus sign included
    Public Sub ValidarEmailServer_EnviaLaDireccionCodificada()
        Dim srv = Servir()
        Dim anterior = WebQuery.urlServidor
        WebQuery.urlServidor = srv.Url
        Try
            Assert.True(EmailHelper.ValidarEmailServer("ana+nomina@empresa.co"))
        Finally
            WebQuery.urlServidor = anterior
        End Try
        ' "GET /GetData.asmx/ValidarEmail?email=... HTTP/1.1"; the service reads the query as a form,
        ' where a bare plus sign is a space.
        Dim valor = srv.LineaPedido.Result.Split(" "c)(1).Split({"email="}, StringSplitOptions.None)(1)
        Assert.Equal("ana+nomina@empresa.co", Uri.UnescapeDataString(valor.Replace("+", " ")))
    End Sub
End Class
