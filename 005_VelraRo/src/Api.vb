Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' HTTP client of the ERP API: every Api* layer posts through ApiPOST.
'''
''' Request: POST {HttpUrlServidor}{ruta}, body JSON in UTF-8 (a String request goes as is, any other
''' object is serialized with Newtonsoft.Json), headers Content-Type "application/json; charset=utf-8"
''' and Authorization: the value passed in (e.g. "Basic base64(usuario:clave)") or, when none is
''' passed, "Bearer {Token}" once a session token exists.
'''
''' Reply envelope (the server answers every path with one JSON object; names compare without case):
'''   {"Resultado": 0, "Estado": "OK", "Detalle": ["texto", ...], "ObjetoRes": ..., "ObjetoValidacion": ...}
'''   - Resultado: ApiEstado as number (0 OK, 1 ERROR) or name; Estado: "OK" or "ERROR". Either may be
'''     missing; Resultado wins when both come.
'''   - Detalle: list of message lines (a single string is taken as one line); may be missing.
'''   - ObjetoRes / ObjetoValidacion: any JSON value; kept as a Newtonsoft JToken (JObject, JArray,
'''     number); a string is a String, true/false is a Boolean, and decimal numbers are kept as their JSON text (JRaw) so ToString
'''     gives JSON under any culture; null or missing gives Nothing.
'''   - An ASMX reply wrapped as {"d": envelope} (or {"d": "envelope as text"}) is unwrapped.
''' A network failure, an HTTP error status or a reply that is not an envelope gives Resultado ERROR
''' with the reason in Detalle; ApiPOST never throws.
''' </summary>
Public NotInheritable Class Api

    Private Shared _httpUrlServidor As String = ""

    Private Shared ReadOnly AjustesLectura As New JsonSerializerSettings With {
        .DateParseHandling = DateParseHandling.None,
        .FloatParseHandling = FloatParseHandling.Decimal
    }

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shared by every later call: -1 waits without limit, 0 uses the default (100 s), n waits n
    ''' seconds. Callers set it around long calls and put it back to 0.
    ''' </summary>
    Public Shared Property TimeoutSegundos As Integer

    ''' <summary>
    ''' Session token set by Seguridad.AutenticarConServidor; sent as Bearer on every call made
    ''' without its own authorization.
    ''' </summary>
    Public Shared Property Token As String

    ''' <summary>
    ''' Absolute server base, with scheme and without a trailing slash.
    ''' </summary>
    Public Shared ReadOnly Property HttpUrlServidor As String
        Get
            Return _httpUrlServidor
        End Get
    End Property

    ''' <summary>
    ''' Server base without the scheme (host[:port][/path]), for ws:// and wss:// addresses.
    ''' </summary>
    Public Shared ReadOnly Property UrlServidor As String
        Get
            Dim posicion = _httpUrlServidor.IndexOf("://", StringComparison.Ordinal)
            Return If(posicion < 0, _httpUrlServidor, _httpUrlServidor.Substring(posicion + 3))
        End Get
    End Property

    ''' <summary>
    ''' Sets the server base. A value without scheme ("host/ruta") gets http://.
    ''' </summary>
    Public Shared Sub InicializarApi(servidor As String)
        Dim url = If(servidor, "").Trim().TrimEnd("/"c)
        If url <> "" AndAlso Not url.Contains("://") Then url = "http://" & url
        _httpUrlServidor = url
    End Sub

    ''' <summary>
    ''' Posts request to ruta on the server and returns the server's envelope.
    ''' </summary>
    ''' <param name="autorizacion">Authorization header value; Nothing sends the session token.</param>
    ''' <param name="comprimido">Asks for a gzip/deflate compressed reply (large result sets).</param>
    Public Shared Function ApiPOST(ruta As String, request As Object, Optional autorizacion As String = Nothing,
                                   Optional comprimido As Boolean = False) As ApiResponse
        Try
            Dim cuerpo As String = If(TypeOf request Is String, CStr(request), JsonConvert.SerializeObject(request))
            Dim peticion = CType(WebRequest.Create(_httpUrlServidor & ruta), HttpWebRequest)
            peticion.Method = "POST"
            peticion.ContentType = "application/json; charset=utf-8"
            peticion.Accept = "application/json"
            PrepararPeticion(peticion, comprimido)
            If Not String.IsNullOrEmpty(autorizacion) Then
                peticion.Headers(HttpRequestHeader.Authorization) = autorizacion
            ElseIf Not String.IsNullOrEmpty(Token) Then
                peticion.Headers(HttpRequestHeader.Authorization) = "Bearer " & Token
            End If
            Dim bytes = Encoding.UTF8.GetBytes(cuerpo)
            Using flujo = peticion.GetRequestStream()
                flujo.Write(bytes, 0, bytes.Length)
            End Using
            Using respuesta = CType(peticion.GetResponse(), HttpWebResponse)
                Return LeerSobre(LeerTexto(respuesta))
            End Using
        Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse
            Using respuesta = CType(ex.Response, HttpWebResponse)
                Return ApiResponse.CreateErrorResponse($"Error HTTP {CInt(respuesta.StatusCode)} ({respuesta.StatusDescription}) en {ruta}: {Recortar(LeerTexto(respuesta))}")
            End Using
        Catch ex As Exception
            Return ApiResponse.CreateErrorResponse($"No fue posible comunicarse con el servidor ({ruta}): {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' GETs an absolute URL outside the ERP server and returns the body text. Failures throw.
    ''' </summary>
    Public Shared Function NativeGET(url As String, comprimido As Boolean) As String
        Dim peticion = CType(WebRequest.Create(url), HttpWebRequest)
        peticion.Method = "GET"
        PrepararPeticion(peticion, comprimido)
        Using respuesta = CType(peticion.GetResponse(), HttpWebResponse)
            Return LeerTexto(respuesta)
        End Using
    End Function

    Private Shared Sub PrepararPeticion(peticion As HttpWebRequest, comprimido As Boolean)
        If comprimido Then peticion.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        If TimeoutSegundos < 0 Then
            peticion.Timeout = Threading.Timeout.Infinite
        ElseIf TimeoutSegundos > 0 Then
            peticion.Timeout = CInt(Math.Min(CLng(TimeoutSegundos) * 1000, Integer.MaxValue))
        End If
        peticion.ReadWriteTimeout = peticion.Timeout
    End Sub

    Private Shared Function LeerTexto(respuesta As HttpWebResponse) As String
        Using lector As New StreamReader(respuesta.GetResponseStream(), Encoding.UTF8)
            Return lector.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Turns the reply text into an ApiResponse (envelope described at the top of this file).
    ''' </summary>
    Private Shared Function LeerSobre(texto As String) As ApiResponse
        Dim sobre As JObject = Nothing
        Try
            sobre = TryCast(JsonConvert.DeserializeObject(Of JToken)(texto, AjustesLectura), JObject)
            Dim envoltura = If(sobre Is Nothing, Nothing, sobre.GetValue("d", StringComparison.OrdinalIgnoreCase))
            If envoltura IsNot Nothing AndAlso envoltura.Type = JTokenType.String Then
                envoltura = JsonConvert.DeserializeObject(Of JToken)(envoltura.ToString(), AjustesLectura)
            End If
            If envoltura IsNot Nothing Then sobre = TryCast(envoltura, JObject)
        Catch ex As JsonException
            sobre = Nothing
        End Try
        Dim estado = If(sobre Is Nothing, Nothing, If(sobre.GetValue("Resultado", StringComparison.OrdinalIgnoreCase),
                                                      sobre.GetValue("Estado", StringComparison.OrdinalIgnoreCase)))
        If estado Is Nothing Then Return ApiResponse.CreateErrorResponse("Respuesta no válida del servidor: " & Recortar(texto))

        Dim res As New ApiResponse With {.Estado = estado.ToString()}
        Dim detalle = sobre.GetValue("Detalle", StringComparison.OrdinalIgnoreCase)
        If TypeOf detalle Is JArray Then
            res.Detalle.AddRange(detalle.Select(Function(linea) linea.ToString()))
        ElseIf detalle IsNot Nothing AndAlso detalle.Type = JTokenType.String AndAlso detalle.ToString() <> "" Then
            res.Detalle.Add(detalle.ToString())
        End If
        res.ObjetoRes = Valor(sobre.GetValue("ObjetoRes", StringComparison.OrdinalIgnoreCase))
        res.ObjetoValidacion = Valor(sobre.GetValue("ObjetoValidacion", StringComparison.OrdinalIgnoreCase))
        Return res
    End Function

    Private Shared Function Valor(token As JToken) As Object
        If token Is Nothing OrElse token.Type = JTokenType.Null OrElse token.Type = JTokenType.Undefined Then Return Nothing
        If token.Type = JTokenType.Boolean Then Return token.Value(Of Boolean)()
        If token.Type = JTokenType.String Then Return token.Value(Of String)()
        If token.Type = JTokenType.Float Then Return New JRaw(token.ToString(Formatting.None))
        Return token
    End Function

    Private Shared Function Recortar(texto As String) As String
        texto = If(texto, "").Trim()
        Return If(texto.Length > 500, texto.Substring(0, 500) & "...", texto)
    End Function

End Class
