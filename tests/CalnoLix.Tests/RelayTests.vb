Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports CalnoLix.Model
Imports CalnoLix.Model.Sms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Xunit

' The relay's fixed https address is sent to a local HttpListener, so nothing leaves the machine.
Public Class RelayTests
    Private Shared Puerto As Integer

    Private Class AlLocal
        Implements IWebRequestCreate
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            Return WebRequest.Create($"http://127.0.0.1:{Puerto}{uri.PathAndQuery}")
        End Function
    End Class

    Shared Sub New()
        WebRequest.RegisterPrefix("https://mailapi.mailservice.example/", New AlLocal())
    End Sub

    ' Answers one request with the given body; gives back the path and body it received.
    Private Shared Function Atender(respuesta As String) As Task(Of String())
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Puerto = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim http As New HttpListener()
        http.Prefixes.Add($"http://127.0.0.1:{Puerto}/")
        http.Start()
        Return Task.Run(Function()
                            Dim ctx = http.GetContext()
                            Dim cuerpo = New StreamReader(ctx.Request.InputStream).ReadToEnd()
                            Dim b = Text.Encoding.UTF8.GetBytes(respuesta)
                            ctx.Response.ContentLength64 = b.Length
                            ctx.Response.OutputStream.Write(b, 0, b.Length)
                            ctx.Response.Close()
                            http.Stop()
                            Return {ctx.Request.Url.AbsolutePath, cuerpo}
                        End Function)
    End Function

    <Fact> ' 024-01
    Public Sub SendMail_EnviaElPedidoSmtpYLeeLaRespuesta()
        Dim res = JsonConvert.SerializeObject(New MailResponse With {.Id = "m1", .EmailWasSent = True})
        Dim recibido = Atender(JsonConvert.SerializeObject(New With {.Estado = "OK", .ObjetoRes = res}))
        Dim req As New MailRequest With {.Subject = "Hola"}
        req.To.Add(New MailContact With {.Email = "a@b.co"})
        req.SetSmtpSender("de@b.co", "De", "usr", "clave", "smtp.b.co")

        Dim r = CalnoLix.PeldenixMailHelper.SendMail(req)
        Dim j = JObject.Parse(recibido.Result(1))
        Assert.Equal("/Email/SendEmail", recibido.Result(0))
        Assert.Equal("de@b.co", j("From").Value(Of String)("Email"))
        Assert.Equal("a@b.co", j("To")(0).Value(Of String)("Email"))
        Assert.Equal("SMTP", j("SenderData").Value(Of String)("ServiceType"))
        Assert.Equal(587, j("SenderData")("SmtpData").Value(Of Integer)("ServerPort"))
        Assert.Equal("OK", r.Estado)
        Assert.Equal("m1", r.ObjetoRes.Id)
        Assert.True(r.ObjetoRes.EmailWasSent)
    End Sub

    <Fact>
    Public Sub SendMail_RespuestaDeErrorSinObjetoConservaElDetalle()
        Atender("{""Estado"":""ERROR"",""Detalle"":[""SMTP rechazado""]}")
        Dim r = CalnoLix.PeldenixMailHelper.SendMail(New MailRequest())
        Assert.Equal("ERROR", r.Estado)
        Assert.Equal("SMTP rechazado", r.Detalle(0))
        Assert.Null(r.ObjetoRes)
    End Sub

    <Fact> ' 024-02
    Public Sub SendSms_EnviaElMensajeYLeeLaRespuesta()
        Dim res = JsonConvert.SerializeObject(New SmsResponse With {.Id = "s1", .SmsWasSent = True})
        Dim recibido = Atender(JsonConvert.SerializeObject(New With {.Estado = "OK", .ObjetoRes = res}))
        Dim r = CalnoLix.PeldenixSmsHelper.SendSms(New SmsRequest With {.To = "3001234567", .Content = "Hola"})
        Assert.Equal("/Sms/SendSms", recibido.Result(0))
        Assert.Equal("3001234567", JObject.Parse(recibido.Result(1)).Value(Of String)("To"))
        Assert.Equal("s1", r.ObjetoRes.Id)
        Assert.True(r.ObjetoRes.SmsWasSent)
    End Sub
End Class
