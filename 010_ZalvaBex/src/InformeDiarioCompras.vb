''' <summary>
''' Plain property holders for a daily purchases report, with no logic of their own. This class is
''' one row per document type and product. The class below sums purchases by third party, with that
''' party's location details.
''' </summary>
Public Class InformeDiarioCompras
	Public Property TipoDoc As String
	Public Property Producto As String
	Public Property PorcIva As Decimal
	Public Property Cantidad As Decimal
	Public Property Descuento As Decimal
	Public Property ValorVenta As Decimal
	Public Property ValorIva As Decimal
	Public Property ValorImp As Decimal
	Public Property ValorTotal As Decimal
	Public Property Nombre As String
	Public Property TipodeIva As String
End Class

''' <summary>
''' One row per third party, with its place fields beside the cost, discount, freight and VAT
''' amounts.
''' </summary>
Public Class ResumenComprasTercero
	Public Property Tercero As Long
	Public Property NombreTercero As String
	Public Property Municipio As String
	Public Property Direccion As String
	Public Property Ciudad As String
	Public Property TipoDoc As String
	Public Property PorcIva As Decimal
	Public Property Costo As Decimal
	Public Property Descuento As Decimal
	Public Property Fletes As Decimal
	Public Property ValorIva As Decimal
	Public Property ValorCompra As Decimal
	''' <summary>
	''' Int32 here, unlike the Decimal quantity in the row class above, so only whole counts fit.
	''' </summary>
	Public Property Cantidad As Int32
End Class
