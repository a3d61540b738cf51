''' <summary>
''' Holds one error as a code, a name and a description.
''' </summary>
Public Class ErrorObjeto
    Property Codigo As String
    Property Nombre As String
    Property Descripcion As String
End Class
