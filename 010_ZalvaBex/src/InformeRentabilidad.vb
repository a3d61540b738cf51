''' <summary>
''' Data row for a profitability report, holding product quantities, cost, sale and margin figures,
''' plus office, invoice, customer and category columns. Nothing is calculated inside the class.
''' </summary>
Public Class InformeRentabilidad
	Public Property CodigoProducto As String
	Public Property Referencia As String
	Public Property NombreProducto As String
	Public Property Cantidad As Decimal
	Public Property TCosto As Decimal
	Public Property Tventa As Decimal
	Public Property Rentabilidad As Decimal
	Public Property Porcentaje As Decimal
	Public Property PorcUtil As Decimal
	Public Property CostoProm As Decimal
	Public Property VentaProm As Decimal
	Public Property Oficina As Integer
	Public Property NombreOficina As String
	Public Property TipoDoc As String
	Public Property PartVenta As Decimal
	Public Property PartRenta As Decimal

	''' <summary>
	''' Integer, unlike the Decimal percentage fields above, so it keeps whole numbers only.
	''' </summary>
	Public Property PorcU As Integer
	Public Property Factura As String
	Public Property secuencial As Integer
	''' <summary>
	''' A String here, while the other report classes store the third party as a Long.
	''' </summary>
	Public Property Tercero As String
	Public Property NombreCliente As String

	Public Property Categoria As Integer
	Public Property DescripcionCategoria As String
End Class
