''' <summary>
''' Holds one report group: a product and a third party, with their purchase or sale lines and total
''' figures.
''' </summary>
Public Class InformeComprasVentas
	Public Property Producto As String
	Public Property NombreProducto As String

	Public Property Tercero As Long
	Public Property NombreTercero As String
	''' <summary>
	''' Created empty with each instance, so it starts as a list rather than Nothing.
	''' </summary>
	Public Property ListaComprasVentas As New List(Of ComprasVentas)

	Public Property CantidadTotal As Decimal
	Public Property ValorTotalSinIva As Decimal
	Public Property IvaTotal As Decimal
	Public Property ValorTotal As Decimal
End Class
