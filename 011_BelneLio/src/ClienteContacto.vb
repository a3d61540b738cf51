''' <summary>
''' One contact person of a third party (client), keyed by the client and the contact code.
''' </summary>
Public Class ClienteContacto
    Public Property Cliente As Long
    Public Property CodigoContacto As Integer
    Public Property Nombre As String
    Public Property Cargo As String
    Public Property Direccion As String
    Public Property Telefonos As String
    Public Property Celular As String
    Public Property Email As String
End Class
