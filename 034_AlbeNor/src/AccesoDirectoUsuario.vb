''' <summary>
''' Data holder for one user shortcut: company code, form, parameter, module name, title and display
''' order.
''' </summary>
Public Class AccesoDirectoUsuario
    Public Property CodigoEmpresa As Integer
    Public Property Formulario As String
    Public Property Parametro As String
    Public Property NombreModulo As String
    Public Property Titulo As String
    Public Property Orden As Integer
End Class
