Public Enum TipoEstadoFinanciero
	''' <summary>
	''' Members start at 1, so an unset value (0) matches none.
	''' </summary>
	BalanceGeneral = 1
	EstadosResultado = 2
	EstadoCambioPatrimonio = 3
	EstadoCambioPosicionFinanciera = 4
	EstadoFlujoEfectivo = 5
End Enum
