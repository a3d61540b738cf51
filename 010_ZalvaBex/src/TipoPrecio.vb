''' <summary>
''' Price levels starting at zero, so an unset value reads as Minimo.
''' </summary>
Public Enum TipoPrecio
    Minimo = 0
    Medio = 1
    Maximo = 2
End Enum
