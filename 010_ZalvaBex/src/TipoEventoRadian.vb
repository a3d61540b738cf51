''' <summary>
''' Event kinds with explicit codes 1 through 5, so the default zero matches no member.
''' </summary>
Public Enum TipoEventoRadian
    AcuseRecibo = 1
    reclamo = 2
    reciboDeBienOPrestacion = 3
    AceptacionExpresa = 4
    AceptacionTacita = 5
End Enum
