''' <summary>
''' Carries one product's pricing for a report: its minimum, average and maximum prices, VAT
''' settings, stock on hand and last purchase cost.
''' </summary>
Public Class InformePreciosProductos
	Public Property Codigo As String
	Public Property NombreProducto As String
	Public Property Pre As Integer
	Public Property Fecha As Date
	Public Property Lista As Integer
	Public Property PrecioMinimo As Decimal
	Public Property PrecioMedio As Decimal
	Public Property PrecioMaximo As Decimal
	Public Property PorcentajeIva As Integer
	''' <summary>
	''' Defaults to False when never assigned.
	''' </summary>
	Public Property IncluyeIva As Boolean
	Public Property Existencia As Decimal
	Public Property UltimoValorCompra As Decimal
End Class
