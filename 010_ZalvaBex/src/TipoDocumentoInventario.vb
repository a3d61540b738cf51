''' <summary>
''' Inventory document kinds numbered implicitly from Ninguno = 0 to Cotizacion = 8, so reordering
''' members changes their values.
''' </summary>
Public Enum TipoDocumentoInventario
    Ninguno
    Venta
    DevolucionVenta
    Compra
    DevolucionCompra
    NotaAjuste
    NotaProduccion
    Traslado
    Cotizacion
End Enum
