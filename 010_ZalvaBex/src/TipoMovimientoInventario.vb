''' <summary>
''' Movement direction with Ninguno = 0, so an unset value reads as Ninguno.
''' </summary>
Public Enum TipoMovimientoInventario
    Ninguno = 0
    Debito = 1
    Credito = 2
End Enum
