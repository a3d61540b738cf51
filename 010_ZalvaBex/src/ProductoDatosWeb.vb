''' <summary>
''' Carries a product's web content for one presentation: three image byte arrays, short and long
''' descriptions, and creation and modification audit fields of user, date and terminal.
''' </summary>
Public Class ProductoDatosWeb
    Public Property Producto As String
    Public Property Presenta As Byte
    Public Property Imagen1 As Byte()
    Public Property Imagen2 As Byte()
    Public Property Imagen3 As Byte()
    Public Property DescCorta As String
    Public Property DescLarga As String
    Public Property UsuarioCrea As String
    Public Property FechaCrea As Date
    Public Property TerminalCrea As String
    Public Property UsuarioMod As String
    Public Property FechaMod As Date
    Public Property TerminalMod As String
End Class
