''' <summary>
''' Two information kinds: Ventas is 0, the default value, and Recaudos is 1.
''' </summary>
Public Enum TipoInformacionSiec
    Ventas
    Recaudos
End Enum
