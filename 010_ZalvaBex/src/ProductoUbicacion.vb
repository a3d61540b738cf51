''' <summary>
''' Two plain data shapes: ProductoUbicacion places a product at a warehouse location, with an extra
''' location field and descriptions for both, while ListaProductoUbicacion carries code, reference,
''' name and category name.
''' </summary>
Public Class ProductoUbicacion
    Public Property Producto As String
    Public Property Bodega As Integer
    Public Property Ubicacion As Integer
    Public Property UbicacionEsp As String
    Public Property DescripcionUbicacion As String
    Public Property DescripcionUbicacionEsp As String
End Class

Public Class ListaProductoUbicacion
    Public Property Codigo As String
    Public Property Referencia As String
    Public Property Nombre As String
    Public Property NomCategoria As String

End Class
