Public Enum Tipo_Detalle
	Todos = -1
	Por_Cobrar = 0
	Por_Pagar = 1
End Enum
