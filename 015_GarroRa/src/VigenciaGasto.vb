''' <summary>
''' Data holder pairing an integer code with a text description, no logic.
''' </summary>
Public Class VigenciaGasto
    Public Property CodVG As Integer
    Public Property Descripcion As String
End Class
