''' <summary>
''' Holds one product and supplier pairing with its presentation, list code, warehouse, CCosto and
''' municipality, plus display names and a validation error text.
''' </summary>
Public Class ProductoProveedor
    Public Property Producto As String
    Public Property ProductoNombre As String
    Public Property Presentacion As Short
    Public Property Proveedor As Long
    Public Property ListaCodigo As String
    Public Property ProveedorNombre As String
    Public Property PresentaDescripcion As String
    Public Property Bodega As Integer
    Public Property CCosto As Integer
    Public Property Municipio As String
    Public Property ErrorValidacion As String
End Class
