''' <summary>
''' Plain data record, with no logic, pairing a Lista, Producto and Presenta with new minimum,
''' middle and maximum prices from FechaInicio.
''' </summary>
Public Class NuevosPreciosFijosProductos

	Public Property Lista As Integer
	Public Property Producto As String
	Public Property Presenta As Integer
	Public Property FechaInicio As DateTime
	Public Property PrecioMinimoNuevo As Decimal
	Public Property PrecioMedioNuevo As Decimal
	Public Property PrecioMaximoNuevo As Decimal

End Class
