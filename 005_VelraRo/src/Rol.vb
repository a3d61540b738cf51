''' <summary>
''' A security role. Estado is "V" for a role in force.
''' </summary>
Public Class Rol
    Public Property Codigo As Integer
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Comentario As String
    Public Property Estado As String
    Public Property FechaCreacion As Date
    Public Property CodigoCliente As Integer
    ''' <summary>
    ''' Role whose permissions a new role copies; 0 for none.
    ''' </summary>
    Public Property NumeroRolReferencia As Integer
End Class
