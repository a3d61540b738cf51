''' <summary>
''' Holds the same three levels as TipoPrecio shifted up by one, freeing zero for Ninguno; casting
''' TipoPrecio.Minimo (0) here gives Ninguno.
''' </summary>
Public Enum TipoPrecioProducto
    Ninguno = 0
    Minimo = 1
    Medio = 2
    Maximo = 3
End Enum
