''' <summary>
''' Chooses which stored value prices an inventory line, from its document type and, for adjustment
''' notes only, its movement direction.
''' </summary>
Public Module TipoValorProdHelper
    '------------------------------------------------------------
    ' funcion general para determinar el tipo de valor de VALOR
    '------------------------------------------------------------
    Public Function DefinirTipoValor(
        tipoDocumento As TipoDocumentoInventario,
        tipoMovimiento As TipoMovimientoInventario) As TipoValor

        ' The result stays SinDefinir for Ninguno documents and for a NotaAjuste whose movement is
        ' Ninguno.
        Dim resultado = TipoValor.SinDefinir

        ' The sales group is checked first, so Cotizacion and DevolucionVenta take ValorVenta
        ' through EsTipoDocumentoVentaOEquivalente.
        If EsTipoDocumentoVentaOEquivalente(tipoDocumento) Then
            resultado = TipoValor.ValorVenta
        ElseIf tipoDocumento = TipoDocumentoInventario.Compra Or
            tipoDocumento = TipoDocumentoInventario.DevolucionCompra Then
            resultado = TipoValor.UltimoValorCompra
        ElseIf tipoDocumento = TipoDocumentoInventario.NotaAjuste Then
            ' For example, a debit adjustment takes UltimoValorCompra like a purchase, while a
            ' credit adjustment takes CostoProducto like a transfer.
            If tipoMovimiento = TipoMovimientoInventario.Debito Then
                resultado = TipoValor.UltimoValorCompra
            ElseIf tipoMovimiento = TipoMovimientoInventario.Credito Then
                resultado = TipoValor.CostoProducto
            End If
        ElseIf tipoDocumento = TipoDocumentoInventario.Traslado Then
            resultado = TipoValor.CostoProducto
        ElseIf tipoDocumento = TipoDocumentoInventario.NotaProduccion Then
            resultado = TipoValor.CostoReferencia
        End If

        Return resultado
    End Function
End Module
