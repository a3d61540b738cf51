''' <summary>
''' Holds one detail row's values as auto-implemented properties, with no logic, validation or
''' defaults beyond each type's zero, Nothing or False.
''' </summary>
Public Class DespachoDetalle
    Public Property CodDespacho As Integer
    Public Property DetalleDespacho As Integer
    Public Property Cantidad As Decimal
    Public Property DocumentoId As Integer
    Public Property ItemID As Integer
    Public Property Producto As String
    Public Property Nombre As String
    Public Property EsOrdenCompra As Boolean

End Class
