''' <summary>
''' Six item movement kinds; the unnumbered last three take 3, 4 and 5 implicitly.
''' </summary>
Public Enum TipoMovimientoItem
    InventarioItem = 0
    OrdenItem = 1
    RemisionItem = 2
    CotizacionItem
    PlanItem
    SuscripcionItem
End Enum
