''' <summary>
''' Holds one row of sales figures for a product and seller, with the customer, warehouse, sale
''' count, quantity and the sale value split into base, tax and total.
''' </summary>
Public Class VentasImpactosVendedor
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Referencia As String
    Public Property Codvendedor As Integer
    Public Property Vendedor As String
    Public Property Tercero As String
    Public Property NombreCliente As String
    Public Property NumVentas As Integer
    Public Property Cantidad As Decimal
    Public Property Bodega As Integer
    Public Property ValorVenta As Decimal
    Public Property ValorIva As Decimal
    Public Property ValorTotal As Decimal
End Class
