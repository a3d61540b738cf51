''' <summary>
''' Carries a published flow definition's id, name, creation date, creating user and state id.
''' </summary>
Public Class DefinicionesFlujosPublicados
    Public Property Id As String
    Public Property NombreFlujo As String
    Public Property FechaCrea As Date
    Public Property UsuarioCrea As String
    Public Property IdEstado As String
End Class
