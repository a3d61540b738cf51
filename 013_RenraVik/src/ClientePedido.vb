''' <summary>
''' Customer who placed an online order, as the ordering channel registered them.
''' </summary>
Public Class ClientePedido
    Public Property Identificacion As String
    Public Property Nombre As String
    Public Property Apellido As String
    Public Property Direccion As String
    Public Property Telefono As String
    Public Property Correo As String

    Public ReadOnly Property NombreCompleto As String
        Get
            Return $"{Nombre} {Apellido}".Trim()
        End Get
    End Property
End Class
