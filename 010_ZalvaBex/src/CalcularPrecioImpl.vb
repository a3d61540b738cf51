' Works out one inventory line's unit value, subtotal, discount and taxes from a
' CalcularPrecioParams, and returns them in a CalcularPrecioResult. CalcularPrecio drives the
' flow. It picks the unit value from defaults or from product costs and prices, rounds it, applies
' document-specific overrides and the minimum-price floor, then multiplies by quantity, subtracts
' a capped discount and hands the discounted amount to the injected tax use case. The other public
' methods are the steps it calls, and each reads the same params object. CalcularPrecio may swap a
' missing DatosProducto on that object for an empty one, so later steps can read product fields.
' When ModoInexistente is set, tax calculation is skipped and default tax values are used.
Imports VelraRo

Public Class CalcularPrecioImpl

    ''' <summary>
    ''' Tax calculator called by CalcularPrecioImpuestos unless ModoInexistente is set; it is fixed
    ''' at construction.
    ''' </summary>
    ReadOnly CalcularImpuestosUseCase As CalcularImpuestosImpl
    ''' <summary>
    ''' Rounding strategy, used only when a unit value is derived from a total.
    ''' </summary>
    ReadOnly RedondearUseCase As IRedondear

    ''' <summary>
    ''' Either dependency may be omitted, and a default implementation is then created in its place,
    ''' so callers can inject substitutes.
    ''' </summary>
    Public Sub New(Optional calcularImpuestos As CalcularImpuestosImpl = Nothing,
                   Optional redondear As IRedondear = Nothing)
        If calcularImpuestos Is Nothing Then
            calcularImpuestos = New CalcularImpuestosImpl()
        End If
        CalcularImpuestosUseCase = calcularImpuestos
        If redondear Is Nothing Then
            redondear = New RedondearValoresImpl
        End If
        RedondearUseCase = redondear
    End Sub

    Public Function CalcularPrecio(params As CalcularPrecioParams) As CalcularPrecioResult
        ' Starts as an OK response and is replaced only when the tax step returns a result whose
        ' Resultado flag is true.
        Dim result As New CalcularPrecioResult With {.Resultado = ApiResponse.CreateOkResponse()}

        Dim tipoCalculo = params.TipoCalculo
        Dim tipoDocumento = params.TipoDocumento
        Dim datosEmpresa = params.DatosEmpresa
        Dim datosDefecto = params.DatosDefecto

        'Validar si se va a calcular precios solo usado para productos
        If Not DatosProductoCompletos(params) And Not params.ModoInexistente And Not TipoProductoEsDescuento(tipoCalculo) Then
            ' Reached when product data is missing, the line is not in ModoInexistente and the
            ' calculation is not DescuentoValor; the result then carries only the OK response and
            ' zero values.
            Return result
        End If
        ' In the remaining cases a missing product is replaced by an empty DatosCalculoProducto on
        ' params itself, so every later read of product fields, here and in the helper methods,
        ' finds an object.
        If Not DatosProductoCompletos(params) Then
            params.DatosProducto = New DatosCalculoProducto
        End If

        result.CantPres = params.Cantidad

        ' A zero or negative quantity becomes 1 so the unit value still yields a subtotal; with
        ' CantidadCostoCero the quantity is kept as given, so 0 stays 0.
        If result.CantPres <= 0 And Not params.CantidadCostoCero Then
            result.CantPres = 1
        End If

        'Valores por defecto
        If tipoCalculo = TipoCalculoPrecio.Total Then
            ' For a Total calculation the unit value is derived backward from the default total
            ' plus its discount, and all the rounding and product-based steps below are skipped.
            ' E.g. total 100, discount 20 and quantity 4 give 30.
            result.ValorUnidad = CalcularValorUnitarioBasadoEnTotal(datosDefecto.ValorTotalDefecto, datosDefecto.ValorDescuentoDefecto, result.CantPres)
        Else
            result.ValorUnidad = datosDefecto.ValorPrecioUnitarioDefecto
            'Valor unitario ignorando defecto
            If datosDefecto.TipoMovimientoDefecto = TipoMovimientoInventario.Credito And (params.DatosProducto.CostoFinal > 0 And params.DatosProducto.CantidadFinal > 0) Then
                ' On credit movements the stored final cost over the final quantity replaces the
                ' default, e.g. 100 / 3 = 33.33; this happens only when both are positive, which
                ' also keeps the divisor away from zero.
                result.ValorUnidad = Math.Round(params.DatosProducto.CostoFinal / params.DatosProducto.CantidadFinal, 2)
            End If
            'Definir si se calcula valor
            If tipoCalculo = TipoCalculoPrecio.DebitoCredito And Not params.ModoInexistente Then
                ' DebitoCredito outside ModoInexistente discards any value found so far, which
                ' forces the product lookup below.
                result.ValorUnidad = 0
            End If

            'Calcular Valores unitarios
            If result.ValorUnidad <= 0 Then
                ' Any non-positive unit value falls back to the product price or cost chosen by
                ' document type and movement type.
                result.ValorUnidad = CalcularValorUnitarioBasadoEnParametros(params)
            End If

            'Para que si tiene valor unitario tome su valor por defecto
            If tipoDocumento = TipoDocumentoInventario.NotaAjuste And params.EditandoCostoCero Then
                ' Editing a zero-cost adjustment note overrides the value computed just above with
                ' 0.
                result.ValorUnidad = 0
            End If

            'Aplicar redondeo
            result.AplicaRedondeo = DefineAplicaRedondeo(tipoDocumento, tipoCalculo)
            ' Whether to round is decided per document and calculation type; a non-positive
            ' FactorRedondeo leaves the value unchanged.
            result.ValorUnidad = AplicarRedondeoAValor(result.ValorUnidad, datosEmpresa.FactorRedondeo, result.AplicaRedondeo)
        End If
        'Valor unitario basado en subtotal si es compra
        If tipoDocumento = TipoDocumentoInventario.Compra And tipoCalculo = TipoCalculoPrecio.Subtotal Then
            ' Runs after rounding, so for a purchase Subtotal calculation the rounded value is
            ' replaced by an unrounded one derived from the default subtotal and its taxes.
            result.ValorUnidad = CalcularValorUnitarioBasadoEnSubtotalSinImpuestos(params, result.CantPres)
        End If
        'Valor Unitario promo
        If tipoDocumento = TipoDocumentoInventario.Venta And tipoCalculo = TipoCalculoPrecio.Promocion Then
            ' Sales promotions likewise replace the value after rounding.
            result.ValorUnidad = CalcularValorUnitarioSiProductoEsPromocion(params)
        End If

        'Validacion de precios para facturas de venta
        If (tipoDocumento = TipoDocumentoInventario.Venta Or tipoDocumento = TipoDocumentoInventario.Cotizacion) And (tipoCalculo = TipoCalculoPrecio.Unitario Or tipoCalculo = TipoCalculoPrecio.Total) Then
            ' When the company does not allow out-of-range invoicing, a value below the minimum is
            ' raised to it, and any change is reported through AplicaPermisoFacturaFueraRango.
            Dim valorUnidad = CalcularValorUnitarioPorTransaccion(result.ValorUnidad, params)
            If valorUnidad <> result.ValorUnidad Then
                result.AplicaPermisoFacturaFueraRango = True
                result.ValorUnidad = valorUnidad
            End If
        End If

        'Calcular totales
        Dim valorSubtotal As Decimal = 0
        ' Quantity times value is used for normal lines. Zero-cost lines use it only when they
        ' have a positive quantity and value and are not Total calculations; other zero-cost lines
        ' take the default total or the bare unit value as the subtotal.
        If Not params.CantidadCostoCero Or (params.CantidadCostoCero And result.CantPres > 0 And result.ValorUnidad > 0 And Not tipoCalculo = TipoCalculoPrecio.Total) Then
            valorSubtotal = result.CantPres * result.ValorUnidad
            'Subtotal cuando se usa costo
            If datosDefecto.TipoMovimientoDefecto = TipoMovimientoInventario.Credito Then
                ' With credit movements the stored final cost wins. The whole cost is used when
                ' the quantity matches the final quantity; otherwise a proportional share is
                ' taken, e.g. 100 / 4 * 2 = 50.
                If result.CantPres = params.DatosProducto.CantidadFinal And params.DatosProducto.CostoFinal > 0 Then
                    valorSubtotal = params.DatosProducto.CostoFinal
                ElseIf params.DatosProducto.CostoFinal > 0 And params.DatosProducto.CantidadFinal > 0 Then
                    valorSubtotal = params.DatosProducto.CostoFinal / params.DatosProducto.CantidadFinal * result.CantPres
                Else
                    valorSubtotal = result.ValorUnidad * result.CantPres
                End If
            Else
                If datosDefecto.TipoMovimientoDefecto = TipoMovimientoInventario.Debito Then
                    valorSubtotal = result.ValorUnidad * result.CantPres
                Else
                    valorSubtotal = result.ValorUnidad * result.CantPres
                End If
            End If

        Else
            If tipoCalculo = TipoCalculoPrecio.Total Then
                valorSubtotal = datosDefecto.ValorTotalDefecto
            Else
                valorSubtotal = result.ValorUnidad
            End If
        End If

        'Redondear subtotal
        valorSubtotal = Math.Round(valorSubtotal, 2)

        'Calcular Descuento
        Dim respuestaDescuento = CalcularDescuentosItem(valorSubtotal, tipoCalculo, datosDefecto, datosEmpresa)
        ' The discount is rounded to two decimals, while its percentage keeps full precision.
        result.Descuento = Math.Round(respuestaDescuento.Descuento, 2)
        result.PorcDescuento = respuestaDescuento.PorcDescuento

        'Validar Precio descuento
        If result.Descuento > 0 And (tipoDocumento = TipoDocumentoInventario.Venta Or tipoDocumento = TipoDocumentoInventario.Cotizacion) Then
            ' Only sales and quotations cap the discount so the line total stays at or above the
            ' minimum. A changed discount sets the out-of-range flag and its percentage is
            ' recomputed, e.g. 10 off 40 gives 25.
            Dim descuento = LimitarDescuentoAPrecioMinimo(valorSubtotal, result.Descuento, result.CantPres, params)
            If descuento <> result.Descuento Then
                result.AplicaPermisoFacturaFueraRango = True
                result.Descuento = descuento
                If valorSubtotal > 0 Then
                    result.PorcDescuento = result.Descuento * 100 / valorSubtotal
                Else
                    result.PorcDescuento = 0
                End If
            End If
        End If
        ' From here valorSubtotal is the discounted amount, treated as tax-inclusive, and it is
        ' the base passed to the tax step.
        valorSubtotal = valorSubtotal - result.Descuento

        'Impuestos
        If Not params.ModoInexistente Then
            ' Production notes do not call the tax calculator; they take the default tax value.
            If tipoDocumento = TipoDocumentoInventario.NotaProduccion Then
                result.ValorImpuestos = datosDefecto.ValorImpuestosDefecto
            Else
                Dim valorOtroImpBaseDefecto As Decimal = params.DatosDefecto.ValorOtroBaseImpuestoDefecto
                ' The non-base value is worked out from the raw params.Cantidad, not from the
                ' adjusted CantPres.
                Dim valorNoBase = DefinirValorNoBase(tipoCalculo, params.DatosProducto.ValorConsumo, params.Cantidad, valorOtroImpBaseDefecto, params.CambioCantidad)
                ' The base is passed as tax-inclusive, with the line quantity and with the
                ' movement calculation enabled.
                Dim impuestosParamas = CrearParametrosCalculoImpuestos(params, valorSubtotal, True, result.CantPres, True, valorNoBase)
                Dim impuestoResult = CalcularPrecioImpuestos(impuestosParamas, params.ModoInexistente)
                ' A tax result whose Resultado flag is true becomes the response and is returned
                ' at once, with the other fields left as set so far.
                If impuestoResult.Resultado.Resultado Then
                    result.Resultado = impuestoResult.Resultado
                    Return result
                End If
                result.ImpuestosResult = impuestoResult
                result.ValorImpuestos = impuestoResult.ValorImpuestos
                result.ValorNoBaseSaludable = impuestoResult.ValorNoBaseImpSaludable
                result.ValorNoBase = impuestoResult.ValorNoBase
                result.ValorFletes = impuestoResult.ValorFletes

            End If
        Else
            ' In ModoInexistente the default tax value is used without calling the calculator.
            result.ValorImpuestos = datosDefecto.ValorImpuestosDefecto
        End If

        result.ValorImpuestos = Math.Round(result.ValorImpuestos, 2)

        result.SubtotalConImpuestos = valorSubtotal
        ' Without freight, the tax-free subtotal is the discounted amount minus taxes. With
        ' freight it comes from the tax result's base plus any non-base value, rounded to two
        ' decimals.
        result.SubtotalSinImpuestos = result.SubtotalConImpuestos - result.ValorImpuestos
        If result.ValorFletes > 0 Then
            result.SubtotalSinImpuestos = result.ImpuestosResult.ValorBaseSinImpuestos
            If result.ValorNoBase > 0 Then
                result.SubtotalSinImpuestos += result.ValorNoBase
            End If
            result.SubtotalSinImpuestos = Math.Round(result.SubtotalSinImpuestos, 2)
        End If

        If tipoDocumento = TipoDocumentoInventario.NotaProduccion Then
            ' For production notes the taxes are added on top of the discounted subtotal instead
            ' of being contained in it.
            result.SubtotalConImpuestos = valorSubtotal + result.ValorImpuestos
            'Forzar Impuesto por defecto, al editar un item de nota de producción si viene en cero
            If params.EditandoItem And result.ValorImpuestos = 0 Then
                ' This default is applied after SubtotalConImpuestos is set, so it changes only
                ' the reported tax and not the totals.
                result.ValorImpuestos = datosDefecto.ValorImpuestosDefecto
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' Checks run in order: transfers and adjustment notes never round, even for Unitario;
    ''' sales-equivalent documents and purchases always round; any other document rounds only for
    ''' Unitario.
    ''' </summary>
    Public Function DefineAplicaRedondeo(tipoDocumento As TipoDocumentoInventario, tipoCalculo As TipoCalculoPrecio) As Boolean
        Dim aplicaRedondeo As Boolean
        If (tipoDocumento = TipoDocumentoInventario.Traslado) Then
            aplicaRedondeo = False
        ElseIf (tipoDocumento = TipoDocumentoInventario.NotaAjuste) Then
            aplicaRedondeo = False
        ElseIf TipoDocHelper.EsTipoDocumentoVentaOEquivalente(tipoDocumento) Then
            aplicaRedondeo = True
        ElseIf (tipoDocumento = TipoDocumentoInventario.Compra) Then
            aplicaRedondeo = True
        ElseIf tipoCalculo = TipoCalculoPrecio.Unitario Then
            aplicaRedondeo = True
        Else
            aplicaRedondeo = False
        End If
        Return aplicaRedondeo
    End Function
    ''' <summary>
    ''' The percentage path caps at 100 and then at the company maximum, so 150% with a 20% maximum
    ''' on 500 gives a discount of 100. The value path caps at the subtotal, converts to a
    ''' percentage and re-caps, so 300 on 1000 is 30%, cut to 20% and 200. Other calculation types
    ''' pass both defaults through unchanged.
    ''' </summary>
    Public Function CalcularDescuentosItem(subtotal As Decimal, tipoCalculo As TipoCalculoPrecio, datosDefecto As DatosCalculoDefecto, datosEmpresa As DatosCalculoEmpresa) As CalcularDescuentoResult
        Dim result = New CalcularDescuentoResult() With {.Descuento = 0, .PorcDescuento = 0}
        If tipoCalculo = TipoCalculoPrecio.DescuentoPorcentaje Then
            result.PorcDescuento = datosDefecto.PorcentajeDescuentoDefecto
            'validar descuento
            If result.PorcDescuento > 100 Then
                result.PorcDescuento = 100
            End If
            If result.PorcDescuento > datosEmpresa.PorcentajeMaxDescuento Then
                result.PorcDescuento = datosEmpresa.PorcentajeMaxDescuento
            End If
            result.Descuento = subtotal * (result.PorcDescuento / 100)
        ElseIf tipoCalculo = TipoCalculoPrecio.DescuentoValor Then
            result.Descuento = datosDefecto.ValorDescuentoDefecto
            If result.Descuento > subtotal Then
                result.Descuento = subtotal
            End If

            If subtotal > 0 Then
                'Validar descuento
                result.PorcDescuento = result.Descuento * 100 / subtotal
                If result.PorcDescuento > datosEmpresa.PorcentajeMaxDescuento Then
                    result.PorcDescuento = datosEmpresa.PorcentajeMaxDescuento
                    result.Descuento = subtotal * (result.PorcDescuento / 100)
                End If
            Else
                result.PorcDescuento = 0
            End If
        Else
            result.PorcDescuento = datosDefecto.PorcentajeDescuentoDefecto
            result.Descuento = datosDefecto.ValorDescuentoDefecto
        End If
        Return result
    End Function
    ''' <summary>
    ''' Looks up the product value for the document's value type. Prices that already include IVA
    ''' are returned as they are; otherwise taxes computed on a tax-free base are added. A tax
    ''' result with its Resultado flag set yields 0, the Decimal value of Nothing.
    ''' </summary>
    Public Function CalcularValorUnitarioBasadoEnParametros(params As CalcularPrecioParams) As Decimal
        Dim tipoDocumento = params.TipoDocumento
        Dim datosEmpresa = params.DatosEmpresa
        Dim datosDefecto = params.DatosDefecto
        Dim cantidadPresentacion = params.CantidadPresentacion

        Dim tipoValor = TipoValorProdHelper.DefinirTipoValor(params.TipoDocumento, params.DatosDefecto.TipoMovimientoDefecto)
        'Valor unitario según Empresa y TipoValor
        Dim valorUnidadOrigi = CalcularValorUnitarioPorTipoValor(datosEmpresa, params.DatosProducto, tipoValor, cantidadPresentacion)
        Dim result As Decimal = valorUnidadOrigi

        If params.DatosProducto.PrecioIncluyeIva Then
            Return result
        End If

        Dim paramsImp = CrearParametrosCalculoImpuestos(params, result)
        Dim resultCalcularImp = CalcularPrecioImpuestos(paramsImp, params.ModoInexistente)
        If resultCalcularImp.Resultado.Resultado Then
            Return Nothing
        End If
        result += resultCalcularImp.ValorImpuestos
        Return result
    End Function
    Public Function CalcularValorUnitarioBasadoEnTotal(valorTotal As Decimal, valorDescuento As Decimal, cantidad As Decimal) As Decimal
        ''Redondear Valor Total
        Dim valorTotalTemp As Decimal = valorTotal
        ' RedondearValores is called with 2 and 1, and the total is replaced only when the call
        ' changes it.
        Dim valorTotalRed As Decimal = RedondearUseCase.RedondearValores(valorTotalTemp, 2, 1)
        If valorTotalTemp <> valorTotalRed Then
            valorTotalTemp = RedondearUseCase.RedondearValores(valorTotalTemp, 2, 1)
        End If

        ''Calcular Valor Unitario
        valorTotalTemp = valorTotalTemp + valorDescuento

        ' The discount is added back so the unit value is the price before discount; a
        ' non-positive sum returns zero with scale 2 (0.00).
        If valorTotalTemp <= 0 Then
            Return New Decimal(0, 0, 0, False, 2)
        End If
        Dim result As New Decimal(0, 0, 0, False, 2)
        ' A zero or negative quantity returns the whole amount instead of dividing.
        If cantidad > 0 Then
            result = valorTotalTemp / cantidad
        Else
            result = valorTotalTemp
        End If
        Return result
    End Function
    ''' <summary>
    ''' The non-base amount is left out of the tax base and added back afterwards, e.g. (900 + taxes
    ''' 171 + 100) / 2 = 585.5. A zero cantidad gives the whole amount.
    ''' </summary>
    Public Function CalcularValorUnitarioBasadoEnSubtotalSinImpuestos(params As CalcularPrecioParams, cantidad As Decimal) As Decimal
        Dim defecto = params.DatosDefecto
        Dim valorOtroBaseImp As Decimal = defecto.ValorOtroBaseImpuestoDefecto
        Dim subtotalSinImpuestos = defecto.ValorSubTotalSinImpuestosDefecto - valorOtroBaseImp
        Dim impuestosParams = CrearParametrosCalculoImpuestos(params, subtotalSinImpuestos, False, cantidad)
        Dim impuestosResult = CalcularPrecioImpuestos(impuestosParams, params.ModoInexistente)
        ' A tax result with its Resultado flag set makes this method return 0.
        If impuestosResult.Resultado.Resultado Then
            Return Nothing
        End If
        Dim valorImpuestos = impuestosResult.ValorImpuestos
        Dim valorUnidad = subtotalSinImpuestos + valorImpuestos + valorOtroBaseImp
        If cantidad <> 0 Then
            valorUnidad = Decimal.Divide(valorUnidad, cantidad)
        End If
        Return valorUnidad
    End Function
    Public Function CalcularValorUnitarioSiProductoEsPromocion(params As CalcularPrecioParams) As Decimal
        Dim porcDescuento = params.DatosDefecto.PorcentajePromocionDefecto
        Dim valor As Decimal = CalcularValorUnitarioBasadoEnParametros(params)
        ' Math.Round without digits rounds the discount to a whole number, with halves going to
        ' even. E.g. 10% of 1234.56 gives 123, leaving 1111.56.
        Dim desc = Math.Round((porcDescuento / 100) * valor)
        Dim result = valor - desc
        Return result
    End Function
    Public Function CalcularValorUnitarioPorTransaccion(valor As Decimal, params As CalcularPrecioParams) As Decimal
        ' With FacturaFueraRango set, the value passes through unchanged.
        If Not params.DatosEmpresa.FacturaFueraRango Then
            Dim precioMinUnit As Decimal = ObtenerPrecioMinimoUnitario(params)
            If valor < precioMinUnit Then
                valor = precioMinUnit
            End If
        End If
        Return valor
    End Function
    Public Function ObtenerPrecioMinimoUnitario(params As CalcularPrecioParams) As Decimal
        ' The minimum is chosen to match the kind of unit value computed above: PrecioMinimo when
        ' prices include IVA, otherwise PrecioMinimoConImpuestos.
        If params.DatosProducto.PrecioIncluyeIva Then
            Return params.DatosProducto.PrecioMinimo
        Else
            Return params.DatosProducto.PrecioMinimoConImpuestos
        End If
    End Function
    Public Function LimitarDescuentoAPrecioMinimo(subtotalSinDescuento As Decimal, descuento As Decimal, cantidad As Decimal, params As CalcularPrecioParams) As Decimal
        ' The discount is kept when out-of-range invoicing is allowed, in ModoInexistente, under
        ' an active promotion, with no positive quantity or with no positive minimum.
        If params.DatosEmpresa.FacturaFueraRango Then Return descuento
        If params.ModoInexistente Then Return descuento
        If params.DatosDefecto.PorcentajePromocionDefecto > 0 Then Return descuento
        If cantidad <= 0 Then Return descuento

        Dim precioMin As Decimal = ObtenerPrecioMinimoUnitario(params)
        If precioMin <= 0 Then Return descuento
        Dim totalMenimoSinDesc As Decimal = Math.Round(precioMin * cantidad, 2)
        Dim subtotalMenosDesc As Decimal = subtotalSinDescuento - descuento
        ' E.g. minimum 10 and quantity 3 give 30; a subtotal of 40 with a discount of 15 leaves
        ' 25, so the discount becomes 10. A subtotal already under the minimum gives 0.
        If subtotalMenosDesc >= totalMenimoSinDesc Then Return descuento
        Dim nuevoDescuento As Decimal = subtotalSinDescuento - totalMenimoSinDesc
        If nuevoDescuento < 0 Then nuevoDescuento = 0
        Return Math.Round(nuevoDescuento, 2)
    End Function
    ''' <summary>
    ''' A computed amount is returned only for Unitario calculations with a positive consumption
    ''' value, and only when the quantity changed or no default exists, e.g. 2.5 * 3 = 7.50. Every
    ''' other case returns the default other-base value.
    ''' </summary>
    Public Function DefinirValorNoBase(tipoCalculo As TipoCalculoPrecio, valorConsumoProducto As Decimal, cantidad As Decimal, valorOtroBaseImpuestoDefecto As Decimal, cambioCantidad As Boolean) As Decimal
        If tipoCalculo = TipoCalculoPrecio.NoBase Then
            Return valorOtroBaseImpuestoDefecto
        End If

        If valorConsumoProducto <= 0 Then
            Return valorOtroBaseImpuestoDefecto
        End If

        If tipoCalculo <> TipoCalculoPrecio.Unitario Then
            Return valorOtroBaseImpuestoDefecto
        End If

        If Not cambioCantidad And valorOtroBaseImpuestoDefecto > 0 Then
            Return valorOtroBaseImpuestoDefecto
        End If

        Return Math.Round(valorConsumoProducto * cantidad, 2)
    End Function
    Public Function AplicarRedondeoAValor(valor As Decimal, factorRedondeo As Integer, aplicaRedondeo As Boolean) As Decimal
        If factorRedondeo > 0 And aplicaRedondeo Then
            valor = Helper.RedondearEnMultiplos(valor, factorRedondeo)
        End If
        Return valor
    End Function
    ''' <summary>
    ''' Copies the shared tax inputs from params; only the base, its inclusion flag, the quantity,
    ''' the movement flag and the non-base value vary between callers.
    ''' </summary>
    Public Function CrearParametrosCalculoImpuestos(params As CalcularPrecioParams, base As Decimal, Optional baseIncluyeImpuestos As Boolean = False,
                                                    Optional cantidad As Decimal = 1, Optional calcularMovimiento As Boolean = False,
                                                    Optional valorNoBaseImpuesto As Decimal = 0) As CalcularImpuestosParams
        Return New CalcularImpuestosParams() With {
                .Base = base,
                .BaseIncluyeImpuestos = baseIncluyeImpuestos,
                .Cantidad = cantidad,
                .CalcularMovimiento = calcularMovimiento,
                .DatosTercero = params.DatosTercero,
                .TipoDocumento = params.TipoDocumento,
                .EsDocumentoSoporte = params.DatosDefecto.EsDocumentoSoporte,
                .ValorNoBaseImpuesto = valorNoBaseImpuesto,
                .valorNoBaseImpSaludable = params.DatosDefecto.valorNoBaseImpSaludableDefecto,
                .ValorFletesYOtrosImpuestos = params.DatosDefecto.ValorFletesYOtrosBaseImpuestoDefecto,
                .listaImpuestoMovimiento = params.listaImpuestoMovimiento,
                .CambioValorImpuesto = params.CambioValorImpuesto,
                .PerfilImpConfig = params.DatosProducto.PerfilImpConfig,
                .ImpuestoProductosConfig = params.DatosProducto.ImpuestoProductoConfig,
                .EmpresaResponsableIva = params.DatosEmpresa.EmpresaResponsableIva,
                .EmpresaResponsableImpoconsumo = params.DatosEmpresa.EmpresaResponsableImpoconsumo
            }
    End Function

    ''' <summary>
    ''' ModoInexistente bypasses the injected calculator and returns its no-taxes response.
    ''' </summary>
    Public Function CalcularPrecioImpuestos(impuestosParams As CalcularImpuestosParams, modoInexistente As Boolean) As CalcularImpuestosResult
        If modoInexistente Then
            Return CalcularImpuestosResult.NoImpuestosResponse()
        Else
            Return CalcularImpuestosUseCase.CalcularImpuestos(impuestosParams)
        End If
    End Function

    Public Function DatosProductoCompletos(params As CalcularPrecioParams) As Boolean
        If params.DatosProducto Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' True only for DescuentoValor.
    ''' </summary>
    Public Function TipoProductoEsDescuento(tipoCalculo As TipoCalculoPrecio)
        If tipoCalculo = TipoCalculoPrecio.DescuentoValor Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Sales values follow the company's price level. CostoProducto is scaled by the presentation
    ''' quantity, e.g. 2.5 * 12 = 30, while the other types use the stored value as is. An unmatched
    ''' price level or type gives 0.
    ''' </summary>
    Public Function CalcularValorUnitarioPorTipoValor(datosEmpresa As DatosCalculoEmpresa, datosProducto As DatosCalculoProducto, tipoValor As TipoValor, cantPresentacion As Decimal) As Decimal
        Dim valorUnidadOrigi As Decimal = 0
        If tipoValor = TipoValor.ValorVenta Then
            If datosEmpresa.TipoPrecioUsa = TipoPrecioProducto.Minimo Then
                valorUnidadOrigi = datosProducto.PrecioMinimo
            ElseIf datosEmpresa.TipoPrecioUsa = TipoPrecioProducto.Medio Then
                valorUnidadOrigi = datosProducto.PrecioMedio
            ElseIf datosEmpresa.TipoPrecioUsa = TipoPrecioProducto.Maximo Then
                valorUnidadOrigi = datosProducto.PrecioMaximo
            End If
        ElseIf tipoValor = TipoValor.CostoProducto Then
            valorUnidadOrigi = datosProducto.CostoProducto * cantPresentacion
        ElseIf tipoValor = TipoValor.UltimoValorCompra Then
            valorUnidadOrigi = datosProducto.UltValCompra
        ElseIf tipoValor = TipoValor.CostoReferencia Then
            valorUnidadOrigi = datosProducto.CostodeReferencia
        Else
            valorUnidadOrigi = 0
        End If
        Return valorUnidadOrigi
    End Function
End Class
