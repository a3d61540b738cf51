''' <summary>
''' Data record of a Short code and two String auto-properties, without logic.
''' </summary>
Public Class Marcas
    Public Property CodigoMarca As Short
    Public Property NombreMarca As String
    Public Property EstadoMarca As String
End Class
