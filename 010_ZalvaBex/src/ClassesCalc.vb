' Plain property bags that carry the inputs of a product price calculation (product prices and
' costs, company settings, line defaults) and its outputs (the priced line and a discount pair).
' None of them holds logic, so how the fields relate is decided by the code that fills and reads
' them.
Imports VelraRo

''' <summary>
''' Product-side inputs: price levels, costs, quantity and the tax configuration lists for one
''' product.
''' </summary>
Public Class DatosCalculoProducto
    Public Property PrecioMinimo As Decimal
    Public Property PrecioMedio As Decimal
    Public Property PrecioMaximo As Decimal
    Public Property PrecioMinimoConImpuestos As Decimal
    Public Property CostodeReferencia As Decimal
    Public Property CostoProducto As Decimal
    Public Property UltValCompra As Decimal
    Public Property CantidadFinal As Decimal
    Public Property CostoFinal As Decimal
    Public Property PrecioIncluyeIva As Boolean
    Public Property ValorConsumo As Decimal
    ''' <summary>
    ''' Both lists are created with the object, so they start empty rather than Nothing, and callers
    ''' can add to them or loop over them without a null check.
    ''' </summary>
    Public Property PerfilImpConfig As New List(Of PerfilImpuestoConfiguracion)
    Public Property ImpuestoProductoConfig As New List(Of ProductoImpuestosConfig)
End Class

Public Class DatosCalculoEmpresa
    Public Property EmpresaResponsableIva As Boolean
    Public Property EmpresaResponsableImpoconsumo As Boolean
    Public Property FactorRedondeo As Integer
    Public Property PorcentajeMaxDescuento As Decimal
    Public Property TipoPrecioUsa As TipoPrecioProducto
    Public Property FacturaFueraRango As Boolean
End Class

''' <summary>
''' Default values for a line, including its movement direction as a TipoMovimientoInventario.
''' </summary>
Public Class DatosCalculoDefecto
    Public Property ValorTotalDefecto As Decimal
    Public Property ValorPrecioUnitarioDefecto As Decimal
    Public Property ValorDescuentoDefecto As Decimal
    Public Property PorcentajeDescuentoDefecto As Decimal
    Public Property ValorSubTotalSinImpuestosDefecto As Decimal
    Public Property ValorOtroBaseImpuestoDefecto As Decimal
    Public Property valorNoBaseImpSaludableDefecto As Decimal
    Public Property ValorFletesYOtrosBaseImpuestoDefecto As Decimal
    Public Property ValorImpuestosDefecto As Decimal
    Public Property TipoMovimientoDefecto As TipoMovimientoInventario
    Public Property PorcentajePromocionDefecto As Decimal
    Public Property EsDocumentoSoporte As Boolean
End Class

''' <summary>
''' Outcome of a price calculation: Resultado carries the response object alongside the computed
''' amounts and the nested tax result.
''' </summary>
Public Class CalcularPrecioResult
    Public Property Resultado As ApiResponse
    Public Property ValorUnidad As Decimal
    Public Property CantPres As Decimal
    Public Property PorcDescuento As Decimal
    Public Property Descuento As Decimal
    Public Property ValorImpuestos As Decimal
    Public Property SubtotalConImpuestos As Decimal
    Public Property SubtotalSinImpuestos As Decimal
    Public Property ValorNoBase As Decimal
    Public Property ValorNoBaseSaludable As Decimal
    Public Property ValorFletes As Decimal
    Public Property ImpuestosResult As CalcularImpuestosResult
    Public Property AplicaRedondeo As Boolean
    Public Property AplicaPermisoFacturaFueraRango As Boolean
End Class

''' <summary>
''' Smaller result holding just the discount percentage and amount.
''' </summary>
Public Class CalcularDescuentoResult
    Public Property PorcDescuento As Decimal
    Public Property Descuento As Decimal
End Class
