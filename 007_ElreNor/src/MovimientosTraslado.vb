''' <summary>
''' Property bag with no logic; TrasladosBusqueda holds a list of these in Movimientos, each row
''' carrying Decimal Debitos and Creditos.
''' </summary>
Public Class MovimientosTraslado
	Public Property Doc_Oficina As Byte
	Public Property Tr_Cuenta As String
	Public Property Mov_Tercero As Long
	Public Property Mov_Detalle As String
	Public Property Mov_Documento As Integer
	Public Property Mov_DocDetalle As String
	Public Property Debitos As Decimal
	Public Property Creditos As Decimal
	Public Property CuentaMovimiento As String
End Class
