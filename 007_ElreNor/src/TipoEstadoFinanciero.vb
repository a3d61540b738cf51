Public Enum TipoEstadoFinanciero
	''' <summary>
	''' The statement types start at 1; an unset value (0) is NIF.
	''' </summary>
	BalanceGeneral = 1
	EstadosResultado = 2
	EstadoCambioPatrimonio = 3
	EstadoCambioPosicionFinanciera = 4
	EstadoFlujoEfectivo = 5
	''' <summary>
	''' 0, so ConsultaNotasEstados called with it sends its default month, 0.
	''' </summary>
	NIF = 0
End Enum
