''' <summary>
''' Holds one flat row of data with no behavior: identifiers and names, a date, codes and text
''' fields, quantities and Decimal amounts, each a public auto-property that a caller fills and
''' reads. Nothing in the class computes or checks one field against another, so any relation
''' between them, such as a total against a unit value and a quantity, must be kept by the code that
''' fills the row.
''' </summary>
Public Class VentasProductosFactura
    Public Property Vendedor As Integer
    Public Property NitVendedor As Long
    Public Property NomVendedor As String
    Public Property Cliente As Long
    Public Property NombreTercero As String
    Public Property Direccion As String
    Public Property Municipio As String
    Public Property Fecha As Date
    Public Property Oficina As Integer
    Public Property Bodega As Integer
    Public Property Comprobante As String
    Public Property Factura As String
    Public Property Producto As String
    Public Property Referencia As String
    Public Property Categoria As Integer
    Public Property NomCategoria As String
    Public Property NombreProducto As String
    Public Property ValorUnidad As Decimal
    Public Property VrVenta As Decimal
    Public Property VrIva As Decimal
    Public Property PrecioVenta As Decimal
    Public Property Promocion As Decimal
    Public Property PorcPromo As Decimal
    ''' <summary>
    ''' Hora is kept as free text apart from the Date in Fecha, so the class itself does not check
    ''' or combine the two.
    ''' </summary>
    Public Property Hora As String
    Public Property ValorTotal As Decimal
    Public Property CantPres As Decimal
    Public Property Cantidad As Decimal
    Public Property UnidPres As Decimal
    Public Property Presenta As String
    Public Property Costo As Decimal
    Public Property Descuento As Decimal
    Public Property Secuencial As Integer
    Public Property CodigoBarras As String
    Public Property TipoDoc As String
    Public Property NombrePromo As String
    Public Property Seriales As String
    Public Property DC As String
End Class
