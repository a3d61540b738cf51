''' <summary>
''' Entrada is 0, the default value; Salida is 1.
''' </summary>
Public Enum TipoMovimientoSaldo
    Entrada
    Salida
End Enum
