Imports System.IO
Imports System.Net
Imports System.Net.Cache
Imports System.Text
Imports Newtonsoft.Json
Public Class WebQuery

    ''' <summary>
    ''' Sends a GET and deserializes the body into WebRespuesta. A WebException, from network
    ''' failure or an error HTTP status that GetResponse raises, becomes an "ERROR" reply with its
    ''' message in Detalle. Other exceptions, such as malformed JSON, reach the caller.
    ''' </summary>
    Public Shared Function GetQuery(url As String) As WebRespuesta
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        ' Lets gzip or deflate bodies arrive decompressed, so StreamReader reads plain text.
        request.AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
        request.UserAgent = "Mozilla/5.0 (Windows NT 6.1; Win64; x64; rv:47.0) Gecko/20100101 Firefox/47.0"
        Try
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)

                Using stream As Stream = response.GetResponseStream()
                    Using reader As StreamReader = New StreamReader(stream)
                        Dim body As String = reader.ReadToEnd()

                        Dim objResp As WebRespuesta = JsonConvert.DeserializeObject(Of WebRespuesta)(body)
                        Return objResp
                    End Using
                End Using
            End Using
        Catch ex As WebException
            Return New WebRespuesta With {.Estado = "ERROR", .Detalle = "INTERNO: " + ex.Message}
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw body unparsed. On a WebException it returns "[]", so callers cannot tell a
    ''' failed call from an empty JSON array.
    ''' </summary>
    Public Shared Function GetQueryJson(url As String) As String
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        request.AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
        request.UserAgent = "Mozilla/5.0 (Windows NT 6.1; Win64; x64; rv:47.0) Gecko/20100101 Firefox/47.0"
        Try
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)

                Using stream As Stream = response.GetResponseStream()
                    Using reader As StreamReader = New StreamReader(stream)
                        Dim body As String = reader.ReadToEnd()
                        Return body
                    End Using
                End Using
            End Using
        Catch ex As WebException
            Return "[]"
        End Try
    End Function

    ''' <summary>
    ''' POSTs data verbatim as the JSON body, then parses the reply like GetQuery. The request
    ''' stream must be written and closed before GetResponse is called.
    ''' </summary>
    Public Shared Function PostQuery(url As String, data As String) As WebRespuesta
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        request.AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
        request.UserAgent = "Mozilla/5.0 (Windows NT 6.1; Win64; x64; rv:47.0) Gecko/20100101 Firefox/47.0"
        request.Method = "POST"
        request.ContentType = "application/json"
        request.Headers.Add("Accept-Encoding", "gzip, deflate, br")
        Try
            Using streamWriter As StreamWriter = New StreamWriter(request.GetRequestStream())
                Dim json As String = data

                streamWriter.Write(json)
                streamWriter.Flush()
                streamWriter.Close()
            End Using
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                Using stream As Stream = response.GetResponseStream()
                    Using reader As StreamReader = New StreamReader(stream)
                        Dim body As String = reader.ReadToEnd()
                        Dim objResp As WebRespuesta = JsonConvert.DeserializeObject(Of WebRespuesta)(body)
                        Return objResp
                    End Using
                End Using
            End Using
        Catch ex As WebException
            Return New WebRespuesta With {.Estado = "ERROR", .Detalle = "INTERNO: " + ex.Message}
        End Try

    End Function

    ''' <summary>
    ''' Declared without As, so both fields are Object. urlServidor is computed once from urlBase
    ''' when the type initializes, so changing urlBase later does not update it.
    ''' </summary>
    Public Shared urlBase = "licencias.example"
    Public Shared urlServidor = "https://" & urlBase & "/PeldenixCliente"

End Class
