''' <summary>
''' Holds one dispatch with typed values: a DateTime for each date, the image as raw bytes, and its
''' detail rows as DespachoDetalle objects.
''' </summary>
Public Class Despacho
    Public Property CodDespacho As Integer
    Public Property Fecha As DateTime
    Public Property NombreRetira As String
    Public Property DocRetira As String
    Public Property Anulado As Boolean
    Public Property Comentario As String
    Public Property ImagenRetira As Byte()
    Public Property FechaDelSistema As DateTime
    Public Property UsuarioCrea As String
    Public Property TerminalCrea As String
    Public Property UsuarioAnula As String
    Public Property TerminalAnula As String
    ''' <summary>
    ''' As a value type this is never Nothing; when left unset it reads as DateTime.MinValue.
    ''' </summary>
    Public Property FechaAnula As DateTime
    Public Property IdTipoComprobante As Integer
    Public Property DescTipoComprobante As String
    Public Property SecCom As String
    Public Property tercero As Long
    Public Property Oficina As Integer
    ''' <summary>
    ''' Nothing until assigned, since no constructor creates it.
    ''' </summary>
    Public Property ListaDespachoDetalle As List(Of DespachoDetalle)
End Class
