''' <summary>
''' Zones with explicit codes: Florencia holds 1800001, while the others use 2 to 4.
''' </summary>
Public Enum ZonasCodigoPostal
    Florencia = 1800001
    Bogota = 2
    Medellin = 3
    Cali = 4
End Enum
