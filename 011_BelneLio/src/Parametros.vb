''' <summary>
''' Parameter row holding a description, a type, and both a Single and a text value.
''' </summary>
Public Class Parametros
    Public Property Nemonico As String
    Public Property Descripcion As String
    Public Property Tipo As String
    Public Property Numerico As Single
    Public Property Texto As String
End Class
