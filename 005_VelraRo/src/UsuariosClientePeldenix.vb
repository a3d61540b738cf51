''' <summary>
''' Plain record pairing CodCliente with a Short NumeroUsuario, plus a Secuencial.
''' </summary>
Public Class UsuariosClientePeldenix
    Public Property Secuencial As Integer
    Public Property CodCliente As Integer
    Public Property NumeroUsuario As Short
End Class
