''' <summary>
''' Holds one row of a product search for an office: identity, warehouse, stock quantity, price
''' range figures, last purchase and sale dates that may be absent, audit users, barcodes and flags
''' for sizes, individual units, expiry and serials. It carries no behavior.
''' </summary>
Public Class BusquedaProductosOficina
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Bodega As Integer
    Public Property PrecioMaximo As Decimal
    Public Property Referencia As String
    Public Property NombreMarca As String
    Public Property Cantidad As Decimal
    Public Property UltCompra As Nullable(Of Date)
    Public Property UltVenta As Nullable(Of Date)
    Public Property UsuarioCrea As String
    Public Property UsuarioModifica As String
    Public Property CodigosdeBarras As String
    Public Property ValorMinimo As Decimal
    Public Property ValorMedio As Decimal
    Public Property ValorMaximo As Decimal
    Public Property ManejaTallas As Boolean
    Public Property Individualizado As Boolean
    Public Property ManejaVencimiento As Boolean
    Public Property TipoProducto As String
    Public Property ManejaSerie As Boolean
End Class
