''' <summary>
''' Data records for company attachments, whose file content is kept as raw bytes, plus
''' configuration for an external API. ApiExternaConfig wraps ApiCsa218, which holds one key and a
''' list that maps each office number to a name and an identifier.
''' </summary>
<CLSCompliant(False)>
Public Class AdjuntosEmpresa
    Public Property SecuencialAdjunto As Integer
    Public Property Empresa As Integer
    Public Property Descripcion As String
    Public Property Extension As String
    Public Property FechaCrea As Date
    Public Property TerminalCrea As String
    Public Property UsuarioCrea As String
    Public Property Categoria As String
    Public Property Archivo As Byte()
End Class

Public Class ApiExternaConfig
    Public Property ApiCsa218 As ApiCsa218
End Class

Public Class ApiCsa218
    Public Property ApiKey As String
    Public Property OficinaIdentifiers As List(Of OficinaIdentifier)
End Class

Public Class OficinaIdentifier
    Public Property Oficina As Integer
    Public Property Nombre As String
    Public Property Identifier As String
End Class
