' Sends one templated message through the Graph API messages endpoint and maps its JSON reply.
' EnviarWasa builds a WhatsAppPayload object tree with a template, a language and header and body
' components. It serializes that tree with Json.NET, posts it with HttpWebRequest, and
' deserializes the success body into WhatsAppResponse. The remaining classes are serialization
' shapes: Json.NET uses their lowercase property names as JSON keys exactly as written.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

Public Class WhatsAppHelper


    Public Function EnviarWasa(phone As String, message As String) As WhatsAppResponse

        ' This setting is process-wide and affects every later connection made through
        ' ServicePointManager, not only this request. It must be set before the request is
        ' created.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        Dim url As String = "https://graph.facebook.com/v17.0/YOUR_PHONE_NUMBER_ID/messages"
        Dim accessToken As String = "Bearer YOUR_ACCESS_TOKEN" ' Reemplaza con su token de acceso
        Dim contentType As String = "application/json"
        ' Only the caller's message varies per call. It fills the single text parameter of the
        ' body component, while the header text, template name and language code are fixed.
        Dim paramNotificacion As String = message


        Dim payload As String = JsonConvert.SerializeObject(New WhatsAppPayload With {
                                                            .messaging_product = "whatsapp",
                                                            .recipient_type = "individual",
                                                            .to = phone,
                                                            .type = "template",
                                                            .template = New Template With {
                                                            .name = "template7",
                                                            .language = New Language With {
                                                            .code = "es_mx"
                                                        },
                                                            .components = New List(Of Component) From {
                                                            New Component With {
                                                            .type = "header",
                                                            .parameters = New List(Of Parameter) From {
                                                            New Parameter With {
                                                            .type = "text",
                                                            .text = "Tienda Demo"
                                                        }
                                                        }
                                                        },
                                                            New Component With {
                                                            .type = "body",
                                                            .parameters = New List(Of Parameter) From {
                                                            New Parameter With {
                                                            .type = "text",
                                                            .text = paramNotificacion
                                                        }
                                                        }
                                                        }
                                                        }
                                                        }
                                                        })

        ' WebRequest.Create returns a WebRequest. Assigning it to HttpWebRequest relies on an
        ' implicit narrowing cast, which holds for an https URL.
        Dim request As HttpWebRequest = WebRequest.Create(url)
        request.Method = "POST"
        request.ContentType = contentType
        request.Headers("Authorization") = accessToken

        Dim byteArray As Byte() = Encoding.UTF8.GetBytes(payload)
        ' The length comes from the encoded bytes, not from the string. In UTF-8 an accented
        ' letter such as "á" takes two bytes, so payload.Length would undercount the body.
        request.ContentLength = byteArray.Length

        ' The body must be fully written and the stream closed before GetResponse is called.
        ' Failures at this point occur outside the Try and reach the caller unchanged.
        Using dataStream As Stream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
        End Using

        Try
            ' GetResponse throws a WebException for HTTP error statuses, which is why the server's
            ' error body is read in the Catch block.
            Dim response As HttpWebResponse = request.GetResponse()
            Using reader As New StreamReader(response.GetResponseStream())
                Dim responseFromServer As String = reader.ReadToEnd()
                Return JsonConvert.DeserializeObject(Of WhatsAppResponse)(responseFromServer)
            End Using
        Catch ex As WebException
            ' With no response at all, for example on a DNS failure or a timeout, the original
            ' exception is rethrown with its stack trace intact.
            If ex.Response Is Nothing Then Throw
            Using errorResponse As HttpWebResponse = ex.Response
                Using reader As New StreamReader(errorResponse.GetResponseStream())
                    Dim errorResponseString As String = reader.ReadToEnd()
                    ' The raw error text returned by the server becomes the message, so the caller
                    ' sees the API's own error detail.
                    Throw New ApplicationException("API Response Error: " & errorResponseString)
                End Using
            End Using
        End Try

    End Function
End Class

Public Class WhatsAppPayload

    Public Property messaging_product As String
    Public Property recipient_type As String
    ''' <summary>
    ''' The brackets escape VB keywords; the JSON keys are still "to" and "type".
    ''' </summary>
    Public Property [to] As String
    Public Property [type] As String
    Public Property template As Template

End Class

Public Class Template
    Public Property name As String
    Public Property language As Language
    Public Property components As List(Of Component)
End Class

Public Class Language
    Public Property code As String
End Class

Public Class Component
    Public Property type As String
    Public Property parameters As List(Of Parameter)
End Class

Public Class Parameter
    Public Property type As String
    Public Property [text] As String
End Class

''' <summary>
''' Only the messages list is mapped. Json.NET ignores other fields in the reply under its default
''' settings.
''' </summary>
Public Class WhatsAppResponse
    Public Property messages As List(Of Message)
End Class

Public Class Message
    Public Property message_status As String
End Class
