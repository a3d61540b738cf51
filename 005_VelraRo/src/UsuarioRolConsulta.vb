''' <summary>
''' Record for a user-role row using Short numbers. Estado and EstadoTexto are independent
''' properties, and nothing here keeps them consistent.
''' </summary>
Public Class UsuarioRolConsulta
    Public Property CodRolUsuario As Short
    Public Property NumeroUsuario As Short
    Public Property NumeroRol As Short
    Public Property NombreRol As String
    Public Property Empresa As Integer
    Public Property Oficina As Short
    Public Property Login As String
    Public Property FechaCreacion As Date
    Public Property Estado As String
    Public Property EstadoTexto As String
End Class
