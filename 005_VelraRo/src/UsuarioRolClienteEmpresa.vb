''' <summary>
''' Flat record linking a user, a role, an Empresa and an Oficina, carrying both the numeric value
''' and a display name for each, with no checks.
''' </summary>
Public Class UsuarioRolClienteEmpresa
    Public Property CodRolUsuario As Integer
    Public Property LoginUsuario As String
    Public Property NumeroUsuario As Integer
    Public Property NombreUsuario As String
    Public Property NumeroRol As Integer
    Public Property NombreRol As String
    Public Property Empresa As Integer
    Public Property NombreEmpresa As String
    Public Property Oficina As Integer
    Public Property NombreOficina As String
    Public Property FechaCreacion As DateTime
    Public Property Estado As String
End Class
