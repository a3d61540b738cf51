''' <summary>
''' Holds a Peldenix resource's id, code, name, description and active flag.
''' </summary>
Public Class RecursosPeldenix
    Public Property Id As String
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Activo As Boolean
End Class
