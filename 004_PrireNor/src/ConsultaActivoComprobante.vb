''' <summary>
''' Plain row holder: integer identifiers and counts, a date, detail text, a Decimal Valor, and
''' Elaboro, ModoNIIF and Estado as strings.
''' </summary>
Public Class ConsultaActivoComprobante
	Public Property Doc_Secuencial As Integer
	Public Property Ofi As Integer
	Public Property Tipo As String
	Public Property IdA As Integer
	Public Property Numero As Integer
	Public Property Tercero As Integer
	Public Property Fecha As Date
	Public Property Detalle As String
	Public Property Valor As Decimal
	Public Property Elaboro As String
	Public Property Items As Integer
	Public Property ModoNIIF As String
	Public Property Estado As String
End Class
