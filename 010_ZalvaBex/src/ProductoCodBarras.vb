''' <summary>
''' Plain data holder that links a barcode string to a product code and a numeric presentation, with
''' their display names and the active and image flags.
''' </summary>
Public Class ProductoCodBarras
    Public Property CodigoBarras As String
    Public Property Producto As String
    Public Property Presentacion As Integer
    Public Property PresentacionNombre As String
    Public Property ProductoNombre As String
    Public Property EstaActivo As Boolean
    Public Property TieneImagen As Boolean
End Class
