Imports System.IO
Imports System.Net
Imports CalnoLix.Model
Imports CalnoLix.Model.Sms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Xunit

' The relay's fixed https address is sent to a local HttpListener, so nothing leaves the machine.
Public Class RelayTests
    Implements IDisposable

    ''' <summary>
    ''' The field is shared because AlLocal is registered once per process and must reach whichever
    ''' server the current test built. The constructor replaces it before each test and Dispose
    ''' closes it afterwards.
    ''' </summary>
    Private Shared Srv As ApiServidor.Servidor

    Private Class AlLocal
        Implements IWebRequestCreate
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            ' Only the path and query of the https request are kept and sent to the local server,
            ' so the route checks below still see /Email/SendEmail and /Sms/SendSms.
            Return WebRequest.Create(Srv.Url & uri.PathAndQuery)
        End Function
    End Class

    Shared Sub New()
        ' RegisterPrefix makes WebRequest.Create use AlLocal for every URI under that prefix. The
        ' shared constructor runs it once, before any test of the class.
        WebRequest.RegisterPrefix("https://mailapi.mailservice.example/", New AlLocal())
    End Sub

    Public Sub New()
        Srv = New ApiServidor.Servidor()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Srv.Dispose()
    End Sub

    ' Sets the relay's reply for ruta; gives back the path and the body it received once the call is made.
    Private Shared Function Atender(respuesta As String, Optional ruta As String = "/Email/SendEmail") As Func(Of String())
        Srv.FijarRespuesta(ruta, respuesta)
        ' The returned function reads the request when invoked, so it must only be called after
        ' the helper has sent it.
        Return Function() {ruta, Srv.UltimaPeticion(ruta).Cuerpo}
    End Function

    <Fact>
    Public Sub SendMail_EnviaElPedidoSmtpYLeeLaRespuesta()
        Dim res = JsonConvert.SerializeObject(New MailResponse With {.Id = "m1", .EmailWasSent = True})
        ' The relay's reply nests the serialised MailResponse as a string inside ObjetoRes, and
        ' SendMail has to decode it to give a typed ObjetoRes.
        Dim recibido = Atender(JsonConvert.SerializeObject(New With {.Estado = "OK", .ObjetoRes = res}))
        Dim req As New MailRequest With {.Subject = "Hola"}
        req.To.Add(New MailContact With {.Email = "a@b.co"})
        ' SetSmtpSender fills both From and SenderData. The body shows ServiceType "SMTP" and
        ' ServerPort 587 although no port is passed.
        req.SetSmtpSender("de@b.co", "De", "usr", "clave", "smtp.b.co")

        Dim r = CalnoLix.PeldenixMailHelper.SendMail(req)
        Dim j = JObject.Parse(recibido()(1))
        Assert.Equal("/Email/SendEmail", recibido()(0))
        Assert.Equal("de@b.co", j("From").Value(Of String)("Email"))
        Assert.Equal("a@b.co", j("To")(0).Value(Of String)("Email"))
        Assert.Equal("SMTP", j("SenderData").Value(Of String)("ServiceType"))
        Assert.Equal(587, j("SenderData")("SmtpData").Value(Of Integer)("ServerPort"))
        Assert.Equal("OK", r.Estado)
        Assert.Equal("m1", r.ObjetoRes.Id)
        Assert.True(r.ObjetoRes.EmailWasSent)
    End Sub

    <Fact>
    Public Sub SendSms_EnviaElMensajeYLeeLaRespuesta()
        Dim res = JsonConvert.SerializeObject(New SmsResponse With {.Id = "s1", .SmsWasSent = True})
        Dim recibido = Atender(JsonConvert.SerializeObject(New With {.Estado = "OK", .ObjetoRes = res}), "/Sms/SendSms")
        ' SendSms follows the same reply shape as mail, on its own route.
        Dim r = CalnoLix.PeldenixSmsHelper.SendSms(New SmsRequest With {.To = "3001234567", .Content = "Hola"})
        Assert.Equal("/Sms/SendSms", recibido()(0))
        Assert.Equal("3001234567", JObject.Parse(recibido()(1)).Value(Of String)("To"))
        Assert.Equal("s1", r.ObjetoRes.Id)
        Assert.True(r.ObjetoRes.SmsWasSent)
    End Sub
End Class
