''' <summary>
''' Holds a state's id, code and name as plain strings.
''' </summary>
Public Class Estados
    Public Property Id As String
    Public Property Codigo As String
    Public Property Nombre As String
End Class
