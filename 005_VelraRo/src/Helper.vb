Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

''' <summary>
''' Process-wide flags of the client and small helpers shared by the API layers.
''' </summary>
Partial Public Module Helper

    ''' <summary>
    ''' Identifier of this installation, sent with the token request.
    ''' </summary>
    Public Property DeviceId As String

    ''' <summary>
    ''' True when the client runs against the cloud service instead of a company server.
    ''' </summary>
    Public Property CloudModoActivo As Boolean

    ''' <summary>
    ''' True on Windows versions older than 10, where some visual effects are turned off.
    ''' </summary>
    Public Property IsWindowsIncompatible As Boolean

    ''' <summary>
    ''' Unzips a GZip payload (the sync data the server sends as base 64) into UTF-8 text.
    ''' </summary>
    Public Function DecompressString(datos As Byte()) As String
        Using entrada As New MemoryStream(datos), gzip As New GZipStream(entrada, CompressionMode.Decompress),
              lector As New StreamReader(gzip, Encoding.UTF8)
            Return lector.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Appends a failed offline sync to ErroresOffline.log in the user's local data folder
    ''' (Peldenix). Never throws: it is called from Catch blocks.
    ''' </summary>
    Public Sub GuardarErroresOffline(mensaje As String, tabla As String)
        Try
            Dim carpeta = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Peldenix")
            Directory.CreateDirectory(carpeta)
            File.AppendAllText(Path.Combine(carpeta, "ErroresOffline.log"),
                               $"{Date.Now:yyyy-MM-dd HH:mm:ss}|{tabla}|{mensaje}{Environment.NewLine}", Encoding.UTF8)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Saves texto as {ruta}\{nombre}.txt (ruta defaults to the LogsJson folder of the application)
    ''' and tells whether it could.
    ''' </summary>
    Public Function StringToFileTxt(texto As String, nombre As String, Optional ruta As String = Nothing) As ApiResponse
        Try
            If String.IsNullOrWhiteSpace(ruta) Then ruta = AppDomain.CurrentDomain.BaseDirectory & "LogsJson"
            Directory.CreateDirectory(ruta)
            File.WriteAllText(Path.Combine(ruta, nombre & ".txt"), texto, Encoding.UTF8)
            Return ApiResponse.CreateOkResponse()
        Catch ex As Exception
            Return ApiResponse.CreateErrorResponse("No se pudo guardar el archivo " & nombre & ": " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Rounds valor to the nearest multiple of multiplo, halves away from zero: 1249 with 50 gives
    ''' 1250, 1224 gives 1200. A multiplo of zero or less returns valor unchanged.
    ''' </summary>
    Public Function RedondearEnMultiplos(valor As Decimal, multiplo As Decimal) As Decimal
        If multiplo <= 0 Then Return valor
        Return Math.Round(valor / multiplo, MidpointRounding.AwayFromZero) * multiplo
    End Function

    ''' <summary>
    ''' Copies objeto into a new T through its JSON form (a deep copy, or a JToken turned into T).
    ''' </summary>
    Public Function JsonCastObject(Of T)(objeto As Object) As T
        Return JsonConvert.DeserializeObject(Of T)(JsonConvert.SerializeObject(objeto))
    End Function

    ''' <summary>
    ''' Shows a whole quantity without decimals and keeps up to two when it has a fraction.
    ''' </summary>
    Public Function NumeroSinDecimales(numero As Decimal) As String
        Return numero.ToString("#,##0.##")
    End Function

    ''' <summary>
    ''' True for text shaped like usuario@dominio.ext (no spaces, one @, a dot in the domain).
    ''' </summary>
    Public Function EmailAddressCheck(correo As String) As Boolean
        Return Not String.IsNullOrWhiteSpace(correo) AndAlso Regex.IsMatch(correo.Trim(), "^[^@\s]+@[^@\s]+\.[^@\s.]+$")
    End Function

End Module
