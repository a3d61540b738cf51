''' <summary>
''' Movement direction where Ingreso is 0, the default value, and Gasto is 1.
''' </summary>
Public Enum TipoMovimiento
    Ingreso
    Gasto
End Enum
