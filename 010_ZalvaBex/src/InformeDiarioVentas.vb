''' <summary>
''' Holds one row of a daily sales report as plain auto-implemented properties with no logic or
''' checks, so outside code sets and reads every value; unset strings stay Nothing and unset numbers
''' stay zero.
''' </summary>
Public Class InformeDiarioVentas

	Public Property TipoDoc As String
	''' <summary>
	''' A Date cannot be Nothing; an unset FechaDocumento reads as 01/01/0001.
	''' </summary>
	Public Property FechaDocumento As Date
	Public Property OficinaDocumento As Int32
	Public Property Tipo As String
	Public Property Producto As String
	Public Property Referencia As String
	''' <summary>
	''' Decimal keeps this percentage and the amounts below exact in base ten, so adding many rows
	''' gives no binary rounding drift.
	''' </summary>
	Public Property PorcIva As Decimal
	Public Property Cantidad As Decimal
	Public Property Descuento As Decimal
	Public Property ValorVenta As Decimal
	Public Property ValorIva As Decimal
	Public Property ValorImp As Decimal
	Public Property ValorTotal As Decimal
	Public Property Nombre As String
	Public Property TipodeIva As String
	Public Property TipoDocumento As String
	Public Property TipoComp As String
	Public Property IdTipoComp As String

End Class
