''' <summary>
''' Wraps a step's actions in a single string property, Acciones.
''' </summary>
Public Class PasoAccionesDTO
    Public Property Acciones As String
End Class
