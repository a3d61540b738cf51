''' <summary>
''' Holds one workshop equipment record, identified by Numero, with its type, serial, brand, model,
''' reference and status. It also records who created and last updated it, when, and from which
''' terminal.
''' </summary>
Public Class TallerEquipos
    Public Property Numero As Integer
    Public Property TipoEquipo As String
    Public Property Serial As String
    Public Property Descripcion As String
    Public Property FechaCrea As Date
    Public Property FechaActualiza As Date
    Public Property Usuariocrea As String
    Public Property UsuarioActualiza As String
    Public Property TerminalCrea As String
    Public Property TerminalActualiza As String
    Public Property Marca As String
    Public Property Modelo As String
    Public Property Referencia As String
    Public Property Estado As String
    Public Property DescripcionEquipo As String
End Class
