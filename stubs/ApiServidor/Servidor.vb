' Stand-in for the ERP API server (the real one is not part of this repository): a plain
' HttpListener on http://127.0.0.1:PORT/ that answers every request path with the reply set for it.
'
' By hand:  mono ApiServidor.exe PORT [replies-folder]
'   A reply for path /Modulo/GetModulo.asmx/Metodo is read from {replies-folder}/Modulo/GetModulo.asmx/Metodo.json
'   (the whole reply text, i.e. the envelope). The folder defaults to the folder of ApiServidor.exe.
'   respuestas/ (copied into the exe's folder) holds the replies a login needs: user "admin" with one company, office and
'   role, and a token granting the transaction numbers of Permisos.json and no licensed module; the token's FechaTrabajo
'   is the one the GetToken request asked for. It also holds the plainest OK reply of each call the shell makes from
'   the token to its idle main window (the synchronised tables come back empty).
'   Point the program's server setting at http://127.0.0.1:PORT. Stop with Ctrl+C.
' From a test:
'   Using srv As New ApiServidor.Servidor()            ' free port; srv.Url = "http://127.0.0.1:PORT"
'       Api.InicializarApi(srv.Url)
'       srv.FijarRespuestaOk("/Modulo/GetModulo.asmx/Metodo", objeto)   ' OK envelope, ObjetoRes = objeto
'       srv.FijarRespuesta("/ruta", "{""Estado"":""ERROR"",""Detalle"":[""x""]}")   ' raw reply text
'       ... call the code ...
'       srv.UltimaPeticion("/Modulo/GetModulo.asmx/Metodo").Cuerpo / .Autorizacion / .Cabeceras
'   End Using
' Envelope (parsed by VelraRo.ApiResponse): {"Resultado":0|1,"Estado":"OK"|"ERROR","Detalle":[...],
' "ObjetoRes":...,"ObjetoValidacion":...}. A reply set by a test wins over a file. A path with no reply
' gets Resultado ERROR with a detail. The vendor-licence calls (RutasLicencia: Seguridad
' GetLicenciaConsulta, GetCantidadEmpresasPorLicencia, SetLicenciaPeldenix; BelveRo
' /Licencia/SetServidorLicencia.ashx, /GetData.asmx/GetConsultaLicencia) are always refused, under any prefix the server setting or the licence
' client puts before them; the payroll
' leave-of-absence paths (Nomina GetLicencia, SetLicencia, EliminarNominaLicencia) answer like any other.
Imports System.Collections.Concurrent
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json

Public Class Servidor
    Implements IDisposable

    ''' <summary>
    ''' One request as received: method, body text and headers.
    ''' </summary>
    Public Class Peticion
        Public Property Metodo As String
        Public Property Cuerpo As String
        Public Property Cabeceras As NameValueCollection

        Public ReadOnly Property Autorizacion As String
            Get
                Return Cabeceras("Authorization")
            End Get
        End Property
    End Class

    Private ReadOnly _escucha As New HttpListener
    Private ReadOnly _respuestas As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _ultimas As New ConcurrentDictionary(Of String, Peticion)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _carpeta As String

    Public ReadOnly Property Puerto As Integer

    ''' <summary>
    ''' Base address without the trailing slash, e.g. http://127.0.0.1:5000.
    ''' </summary>
    Public ReadOnly Property Url As String
        Get
            Return "http://127.0.0.1:" & Puerto
        End Get
    End Property

    ''' <param name="puerto">0 takes a free port.</param>
    ''' <param name="carpetaRespuestas">Folder of reply files; Nothing reads no files.</param>
    Public Sub New(Optional puerto As Integer = 0, Optional carpetaRespuestas As String = Nothing)
        Me.Puerto = If(puerto = 0, PuertoLibre(), puerto)
        _carpeta = carpetaRespuestas
        _escucha.Prefixes.Add(Url & "/")
        _escucha.Start()
        _escucha.BeginGetContext(AddressOf AlRecibir, Nothing)
    End Sub

    Public Shared Function PuertoLibre() As Integer
        Dim socket As New TcpListener(IPAddress.Loopback, 0)
        socket.Start()
        Dim libre = CType(socket.LocalEndpoint, IPEndPoint).Port
        socket.Stop()
        Return libre
    End Function

    ''' <summary>
    ''' Sets the raw reply text for a path (e.g. "/General/GetGeneral.asmx/GetPaises").
    ''' </summary>
    Public Sub FijarRespuesta(ruta As String, respuesta As String)
        _respuestas(ruta) = respuesta
    End Sub

    ''' <summary>
    ''' Sets an OK envelope whose ObjetoRes is objetoRes serialized as JSON (a String stays a JSON string).
    ''' </summary>
    Public Sub FijarRespuestaOk(ruta As String, objetoRes As Object)
        FijarRespuesta(ruta, Sobre("OK", New String() {}, objetoRes))
    End Sub

    ''' <summary>
    ''' The last request made to a path, or Nothing when none came.
    ''' </summary>
    Public Function UltimaPeticion(ruta As String) As Peticion
        Dim peticion As Peticion = Nothing
        _ultimas.TryGetValue(ruta, peticion)
        Return peticion
    End Function

    Private Shared Function Sobre(estado As String, detalle As Object, objetoRes As Object) As String
        Return JsonConvert.SerializeObject(New With {.Resultado = If(estado = "OK", 0, 1), .Estado = estado, .Detalle = detalle,
                                                     .ObjetoRes = objetoRes, .ObjetoValidacion = CType(Nothing, Object)})
    End Function

    Private Sub AlRecibir(resultado As IAsyncResult)
        Dim contexto As HttpListenerContext
        Try
            contexto = _escucha.EndGetContext(resultado)
            _escucha.BeginGetContext(AddressOf AlRecibir, Nothing)
        Catch ex As Exception
            Return ' Close() ends the pending accept with an exception
        End Try
        Atender(contexto)
    End Sub

    Private Sub Atender(contexto As HttpListenerContext)
        Try
            Dim ruta = Uri.UnescapeDataString(contexto.Request.Url.AbsolutePath)
            Dim peticion As Peticion
            Using lector As New StreamReader(contexto.Request.InputStream, Encoding.UTF8)
                peticion = New Peticion With {.Metodo = contexto.Request.HttpMethod, .Cuerpo = lector.ReadToEnd(),
                                              .Cabeceras = New NameValueCollection(contexto.Request.Headers)}
            End Using
            _ultimas(ruta) = peticion
            Dim bytes = Encoding.UTF8.GetBytes(Responder(ruta, peticion.Cuerpo))
            contexto.Response.ContentType = "application/json; charset=utf-8"
            contexto.Response.ContentLength64 = bytes.Length
            contexto.Response.OutputStream.Write(bytes, 0, bytes.Length)
            contexto.Response.Close()
        Catch ex As Exception
            ' A client that went away; nothing to answer.
        End Try
    End Sub

    Private Shared ReadOnly RutasLicencia As String() = {
        "/Seguridad/ApiSeguridad.asmx/GetLicenciaConsulta", "/Seguridad/ApiSeguridad.asmx/GetCantidadEmpresasPorLicencia",
        "/Seguridad/ApiSeguridad.asmx/SetLicenciaPeldenix", "/Licencia/SetServidorLicencia.ashx", "/GetData.asmx/GetConsultaLicencia"}

    Private Function Responder(ruta As String, cuerpo As String) As String
        ' Detalle as one string here: BelveRo's licence client reads Detalle as a String, VelraRo takes it as one line.
        If RutasLicencia.Any(Function(r) ruta.EndsWith(r, StringComparison.OrdinalIgnoreCase)) Then Return Sobre("ERROR", "Licencia no válida: el servidor de prueba no concede licencias", Nothing)
        Dim respuesta As String = Nothing
        If _respuestas.TryGetValue(ruta, respuesta) Then Return respuesta
        If _carpeta IsNot Nothing Then
            Dim archivo = Path.Combine(_carpeta, ruta.TrimStart("/"c) & ".json")
            If File.Exists(archivo) Then
                Dim texto = File.ReadAllText(archivo, Encoding.UTF8)
                If Not ruta.EndsWith("/Seguridad/ApiSeguridad.asmx/GetToken", StringComparison.OrdinalIgnoreCase) Then Return texto
                ' As the server does, the session gets the working date its own request asked for (RequestToken.FechaTrabajo);
                ' a reply with no session object (an ERROR envelope) or a request that is no JSON object is answered as it stands.
                Dim sobre = TryCast(Leer(texto), Linq.JObject)
                Dim sesion = If(sobre Is Nothing, Nothing, TryCast(sobre("ObjetoRes"), Linq.JObject))
                Dim pedido = TryCast(Leer(cuerpo), Linq.JObject)
                If sesion Is Nothing OrElse pedido Is Nothing Then Return texto
                sesion("FechaTrabajo") = pedido("FechaTrabajo")
                Return sobre.ToString(Formatting.None)
            End If
        End If
        Return Sobre("ERROR", New String() {"Sin respuesta configurada para " & ruta}, Nothing)
    End Function

    Private Shared Function Leer(texto As String) As Linq.JToken
        Try
            Return Linq.JToken.Parse(texto)
        Catch ex As JsonException
            Return Nothing
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _escucha.Close()
    End Sub

    Public Shared Sub Main(args As String())
        If args.Length < 1 Then
            Console.WriteLine("Uso: mono ApiServidor.exe PUERTO [carpeta-de-respuestas]")
            Return
        End If
        Dim carpeta = If(args.Length > 1, Path.GetFullPath(args(1)), AppDomain.CurrentDomain.BaseDirectory)
        Dim servidor As New Servidor(CInt(args(0)), carpeta)
        Console.WriteLine($"ApiServidor escuchando en {servidor.Url}/ (respuestas: {carpeta}); Ctrl+C para terminar")
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Class
