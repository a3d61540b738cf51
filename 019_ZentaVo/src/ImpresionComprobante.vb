''' <summary>
''' Paper sizes offered by frmComprobantePrint. The value is also the index in its paper list
''' (Carta, Oficio, Media Carta), so the order must stay the same.
''' </summary>
Public Enum TamañoPagina
    Carta
    Oficio
    MediaCarta
End Enum

''' <summary>
''' What frmComprobantePrint does with the report: print it, show it, or send it by e-mail as PDF.
''' </summary>
Public Enum ImprimirAccion
    Impresora
    VistaPrevia
    Email
End Enum
