''' <summary>
''' Four origin kinds numbered by position, from Solicitud at 0 to Otro at 3.
''' </summary>
Public Enum TipoOrigen
    Solicitud
    Contrato
    Orden
    Otro
End Enum
