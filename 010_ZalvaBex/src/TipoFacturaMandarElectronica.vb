''' <summary>
''' Invoice kinds with explicit codes 1 through 4, so the default zero matches no member.
''' </summary>
Public Enum TipoFacturaMandarElectronica
    Estandar = 1
    AIU = 2
    Transporte = 3
    Mandato = 4
End Enum
