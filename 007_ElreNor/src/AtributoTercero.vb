''' <summary>
''' Integer codes 0 through 9; an unset value defaults to Ninguno (0).
''' </summary>
Public Enum AtributoTercero
	Ninguno = 0
	AutorretenedorRenta = 1
	AutorretenedorICA = 2
	GranContribuyente = 3
	RegimenSimple = 4
	EntidadDelEstado = 5
	NoResponsableIVA = 6
	NoObligadoADeclarar = 7
	PersonaNatural = 8
	PersonaJuridica = 9
End Enum
