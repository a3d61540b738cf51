''' <summary>
''' Entrada is 0, the default value; Salida is 1.
''' Debito is 0 as well: the budget reservation and assignment lines send it, the value they sent as Entrada.
''' </summary>
Public Enum TipoMovimientoSaldo
    Entrada
    Salida
    Debito = 0
End Enum
