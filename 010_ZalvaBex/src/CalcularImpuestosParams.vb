''' <summary>
''' Holds the inputs for one tax calculation as settable properties: base amount, quantity, tax
''' configuration lists, third-party and company flags, and document type. Unset values keep their
''' defaults: Base and quantity-related flags are False or zero, except Cantidad, which starts at 1.
''' </summary>
Public Class CalcularImpuestosParams

    Public Property [Base] As Decimal
    Public Property BaseIncluyeImpuestos As Boolean = False
    Public Property Cantidad As Decimal = 1
    Public Property CalcularMovimiento As Boolean = False
    ''' <summary>
    ''' This list has no initializer, unlike the two other lists, so it stays Nothing until a caller
    ''' assigns it.
    ''' </summary>
    Public Property PerfilImpConfig As List(Of PerfilImpuestoConfiguracion)
    Public Property ImpuestoProductosConfig As List(Of ProductoImpuestosConfig) = New List(Of ProductoImpuestosConfig)()
    Public Property EsDocumentoSoporte As Boolean
    Public Property ValorNoBaseImpuesto As Decimal
    Public Property valorNoBaseImpSaludable As Decimal
    Public Property ValorFletesYOtrosImpuestos As Decimal
    Public Property CambioValorImpuesto As Boolean
    Public Property listaImpuestoMovimiento As List(Of MovimientoInventarioImpuesto) = New List(Of MovimientoInventarioImpuesto)()
    Public Property DatosTercero As DatosCalculoTercero
    Public Property TipoDocumento As TipoDocumentoInventario
    Public Property EmpresaResponsableIva As Boolean
    Public Property EmpresaResponsableImpoconsumo As Boolean

End Class
