''' <summary>
''' Links a product code to a size code and that size's description.
''' </summary>
Public Class ProductoTalla
    Public Property Producto As String
    Public Property Talla As String
    Public Property TallaDescripcion As String
End Class
