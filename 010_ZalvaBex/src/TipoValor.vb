''' <summary>
''' Value sources with SinDefinir = 0 as the default and explicit codes 1 through 4.
''' </summary>
Public Enum TipoValor
    SinDefinir = 0
    ValorVenta = 1
    CostoProducto = 2
    UltimoValorCompra = 3
    CostoReferencia = 4
End Enum
