' Computes the taxes of one inventory movement line. It decides which configured taxes apply to
' the document, the third party and the company, and adds up their percentage and fixed-amount
' factors. It then derives the base with and without taxes. Profile taxes and product taxes are
' first turned into MovimientoInventarioImpuesto items while the accumulators grow. Product taxes
' of class 2 go to separate accumulators and are taken off the base instead of being taxed on it.
' Once the base is settled, each item gets its base and value, a small rounding gap goes into the
' first item, and IVA is summarized apart from the other taxes.
Imports BelneLio

Public Class CalcularImpuestosImpl

    ''' <summary>
    ''' Params is read and also changed: Base and valorNoBaseImpSaludable are overwritten in the
    ''' no-base step. Code after that step sees the reduced base, while product items keep the base
    ''' captured when they were built.
    ''' </summary>
    Public Function CalcularImpuestos(ByVal params As CalcularImpuestosParams) As CalcularImpuestosResult
        Dim Result As CalcularImpuestosResult = CalcularImpuestosResult.NoImpuestosResponse
        Dim DatosTercero = params.DatosTercero
        Dim TipoDocumento = params.TipoDocumento
        ' When the tax value was changed on a document that is not a sale or equivalent, the
        ' movement's existing taxes are kept instead of the computed ones.
        Dim conservarImpuestosMovimiento = params.CambioValorImpuesto AndAlso Not TipoDocHelper.EsTipoDocumentoVentaOEquivalente(TipoDocumento)
        Dim cantidadDecimalesRedondeo As Integer = 2
        Dim TotalImpuestos As Decimal = 0.00
        Dim PorcentajesFijoImpuesto As Decimal = 0.00
        Dim ValoresFijoImpuesto As Decimal = 0.00
        ' Only profile entries with Clase "I" produce items; all other entries are iterated and
        ' skipped. PorcentajesFijoImpuesto and ValoresFijoImpuesto collect the factors of every
        ' applied item.
        For Each perfConfig In params.PerfilImpConfig.Where(Function(p) p.TipoIva IsNot Nothing AndAlso p.TipoIva.ClaseImp <> 2 AndAlso Not (p.TipoIva.ClaseImp = 3)) 'pasa todo excepto retencion en fuente
            Dim mitem As New MovimientoInventarioImpuesto With {
                        .ClaseImpuesto = perfConfig.Clase,
                        .CodigoImpuesto = perfConfig.CodigoTipoImpuesto,
                        .CodigoClaseImpuesto = CShort(perfConfig.TipoIva.ClaseImp)}
            If perfConfig.Clase = "I" Then
                With perfConfig.TipoIva
                    ' An explicit DIAN class takes precedence; otherwise class 0 maps to IVA and
                    ' any other class to impoconsumo.
                    If String.IsNullOrWhiteSpace(.ClaseDIAN) Then
                        If .ClaseImp = 0 Then
                            mitem.ClaseDian = "01" ''iva
                        Else
                            mitem.ClaseDian = "04" ''impoconsumo
                        End If
                    Else
                        mitem.ClaseDian = .ClaseDIAN.Trim
                    End If
                    mitem.Descripcion = .NomIva
                End With
                ' Each rule below can only turn AplicaDocumento off, except the purchase rule,
                ' which copies ResponsableIVA. That rule runs before the company and document-type
                ' rules, so those still have the last word.
                Dim AplicaDocumento = True
                If Not IsNothing(DatosTercero) Then
                    If DatosTercero.NoFacturarIVA And TipoDocHelper.EsTipoDocumentoVentaOEquivalente(TipoDocumento) And perfConfig.TipoIva.ClaseImp = 0 Then
                        AplicaDocumento = False
                    End If
                    If (TipoDocumento = TipoDocumentoInventario.Compra Or TipoDocumento = TipoDocumentoInventario.DevolucionCompra) And perfConfig.TipoIva.ClaseImp = 0 Then
                        AplicaDocumento = DatosTercero.ResponsableIVA
                    End If
                End If
                If Not params.EmpresaResponsableIva And perfConfig.TipoIva.ClaseImp = 0 Then
                    AplicaDocumento = False
                End If
                If Not params.EmpresaResponsableImpoconsumo And perfConfig.TipoIva.ClaseImp <> 0 Then
                    AplicaDocumento = False
                End If
                If Not TipoDocHelper.DefineAplicaDocumentoTipoIva(perfConfig.TipoIva, TipoDocumento) Then
                    AplicaDocumento = False
                End If
                If TipoDocumento = TipoDocumentoInventario.NotaAjuste Or TipoDocumento = TipoDocumentoInventario.NotaProduccion Or TipoDocumento = TipoDocumentoInventario.Traslado Then
                    AplicaDocumento = False
                End If
                ' Documentos soporte add no profile taxes. Sale documents with a positive
                ' PorceVentas use that rate, and all others use PorceIva. An item is still added
                ' when both rates are zero or FormaAplica matches neither form, but nothing is
                ' accumulated for it.
                If AplicaDocumento AndAlso Not params.EsDocumentoSoporte Then
                    If perfConfig.TipoIva.PorceVentas > 0 And TipoDocHelper.EsTipoDocumentoVentaOEquivalente(TipoDocumento) Then
                        mitem.FactorAplica = perfConfig.TipoIva.PorceVentas
                        If perfConfig.TipoIva.FormaAplica = FormaValor.Valor Then
                            mitem.EsPorcentaje = False
                            ValoresFijoImpuesto += perfConfig.TipoIva.PorceVentas
                        ElseIf perfConfig.TipoIva.FormaAplica = FormaValor.Porcentaje Then
                            mitem.EsPorcentaje = True
                            PorcentajesFijoImpuesto += perfConfig.TipoIva.PorceVentas
                        End If
                    Else
                        If perfConfig.TipoIva.PorceIva > 0 Then
                            mitem.FactorAplica = perfConfig.TipoIva.PorceIva
                            If perfConfig.TipoIva.FormaAplica = FormaValor.Valor Then
                                mitem.EsPorcentaje = False
                                ValoresFijoImpuesto += perfConfig.TipoIva.PorceIva
                            ElseIf perfConfig.TipoIva.FormaAplica = FormaValor.Porcentaje Then
                                mitem.EsPorcentaje = True
                                PorcentajesFijoImpuesto += perfConfig.TipoIva.PorceIva
                            End If
                        End If
                    End If
                    Result.ImpuestosMovimiento.Add(mitem)
                End If
            End If
        Next
        Dim ValoresFijoImpuConfig As Decimal = 0
        Dim PorcentajesFijoImpuConfig As Decimal = 0
        For Each prodImpConfig In params.ImpuestoProductosConfig
            ' Base is the original base rounded to two places, captured before the no-base
            ' deduction below. Class 2 items keep this base when their value is computed.
            Dim movImpuesto = New MovimientoInventarioImpuesto With {
                .ClaseImpuesto = "I",
                .CodigoClaseImpuesto = prodImpConfig.ClaseImpuesto,
                .CodigoImpuesto = prodImpConfig.CodTipoIva,
                .Descripcion = prodImpConfig.NombreImpuesto,
                .FactorAplica = prodImpConfig.ValorAplica,
                .Base = Math.Round(params.Base, 2)
            }
            ' Class 2 gets no ClaseDian. This sends it down the recompute-from-own-base path later
            ' and counts it among the non-IVA taxes.
            If prodImpConfig.ClaseImpuesto = 0 Then
                movImpuesto.ClaseDian = "01" ''iva
            ElseIf prodImpConfig.ClaseImpuesto <> 2 Then
                movImpuesto.ClaseDian = "04" ''impoconsumo
            End If
            ' When no IvaTipo has this code, the document-type check below is skipped.
            Dim IvaTipo = ApiFacturacion.ListaIvaTipos.Where(Function(i) i.CodIva = prodImpConfig.CodTipoIva).FirstOrDefault
            Dim AplicaDocumento = True
            ' A class 2 tax needs a responsible third party whose comma-separated code list
            ' contains this code; for example, the list "3,7" with CodTipoIva 7 matches. Each
            ' piece goes through CDbl, so a non-numeric piece throws. With no third party these
            ' checks are skipped entirely.
            If DatosTercero IsNot Nothing AndAlso prodImpConfig.ClaseImpuesto = 2 Then
                If Not DatosTercero.ResponsableNoBaseSaludable Then
                    AplicaDocumento = False
                End If
                If String.IsNullOrWhiteSpace(DatosTercero.IncluyeTipoIvaNoBaseSaludable) Then
                    AplicaDocumento = False
                Else
                    Dim resultados As Object = DatosTercero.IncluyeTipoIvaNoBaseSaludable.Split(","c).FirstOrDefault(Function(l) CDbl(l) = prodImpConfig.CodTipoIva)
                    If resultados Is Nothing Then
                        AplicaDocumento = False
                    End If
                End If
            End If
            If Not IsNothing(IvaTipo) Then
                If Not TipoDocHelper.DefineAplicaDocumentoTipoIva(IvaTipo, TipoDocumento) Then
                    AplicaDocumento = False
                End If
            End If
            If TipoDocumento = TipoDocumentoInventario.NotaAjuste Or TipoDocumento = TipoDocumentoInventario.NotaProduccion Or TipoDocumento = TipoDocumentoInventario.Traslado Then
                AplicaDocumento = False
            End If
            If prodImpConfig.ValorAplica <= 0 Then
                AplicaDocumento = False
            End If
            If AplicaDocumento Then
                ' The form is matched as exact text. Class 2 factors go to the separate ImpuConfig
                ' accumulators, so they are deducted from the base rather than added as tax; other
                ' classes join the profile totals.
                If prodImpConfig.TextoFomaAplica = "Valor" Then
                    movImpuesto.EsPorcentaje = False
                    If prodImpConfig.ClaseImpuesto = 2 Then
                        ValoresFijoImpuConfig += prodImpConfig.ValorAplica
                    Else
                        ValoresFijoImpuesto += prodImpConfig.ValorAplica
                    End If
                ElseIf prodImpConfig.TextoFomaAplica = "Porcentaje" Then
                    movImpuesto.EsPorcentaje = True
                    If prodImpConfig.ClaseImpuesto = 2 Then
                        PorcentajesFijoImpuConfig += prodImpConfig.ValorAplica
                    Else
                        PorcentajesFijoImpuesto += prodImpConfig.ValorAplica
                    End If
                End If
                Result.ImpuestosMovimiento.Add(movImpuesto)
            End If
        Next
        ' Fixed amounts are per unit: 50 per unit with Cantidad 3 becomes 150.
        ValoresFijoImpuesto = Math.Round(ValoresFijoImpuesto * params.Cantidad, cantidadDecimalesRedondeo)
        ValoresFijoImpuConfig = Math.Round(ValoresFijoImpuConfig * params.Cantidad, cantidadDecimalesRedondeo)
        Dim conservarValorFletesYOtrosImpuestos = params.ValorFletesYOtrosImpuestos
        Dim ValorNoBase As Decimal = 0.00
        Dim ValorBaseSinImpuestos As Decimal = 0.00

        ' Example: Base 1000 with class 2 at 10% plus 20 fixed gives 120. With ValorNoBaseImpuesto
        ' 300 and valorNoBaseImpSaludable 0, the latter becomes 120 and the no-base part drops to
        ' 180, so Base ends at 1000 - 180 - 120 = 700. The healthy amount is subtracted from the
        ' no-base value only when that value is positive and at least as large.
        If params.CalcularMovimiento Then ''Calcular el No Base y quitarla de la base ANTES de calcular el iva
            If params.Base > 0 And (TipoDocumento = TipoDocumentoInventario.Compra OrElse TipoDocumento = TipoDocumentoInventario.DevolucionCompra _
                                    OrElse TipoDocumento = TipoDocumentoInventario.Venta OrElse TipoDocumento = TipoDocumentoInventario.DevolucionVenta) Then
                Dim valorPorcentaje As Decimal = Math.Round(params.Base * (PorcentajesFijoImpuConfig / 100), cantidadDecimalesRedondeo)
                Dim impuDescontableSaludable As Decimal = ValoresFijoImpuConfig + valorPorcentaje
                Dim valorNoBaseDocumento As Decimal = params.ValorNoBaseImpuesto
                If params.valorNoBaseImpSaludable = 0 Then
                    params.valorNoBaseImpSaludable = impuDescontableSaludable
                End If
                If impuDescontableSaludable > 0 AndAlso valorNoBaseDocumento > 0 AndAlso valorNoBaseDocumento >= params.valorNoBaseImpSaludable Then
                    valorNoBaseDocumento -= params.valorNoBaseImpSaludable
                End If
                Result.ValorNoBase = valorNoBaseDocumento
                params.Base -= valorNoBaseDocumento

                Result.ValorNoBaseImpSaludable = impuDescontableSaludable
                params.Base -= impuDescontableSaludable
            End If
        End If

        ' Base already holds the taxes, so it is split back. For example, Base 1190 at 19% with no
        ' fixed amounts or freight gives 1190 / 1.19 = 1000 and taxes of 190. With no freight, the
        ' base is recomputed as the remainder, so base plus percentage taxes equals ValorNoBase
        ' exactly despite rounding.
        If params.BaseIncluyeImpuestos Then
            ValorNoBase = (params.Base - ValoresFijoImpuesto) ''Se resta aqui para no entrar en la base y afectar el % de iva q se deba calcular
            ValorBaseSinImpuestos = Math.Round(ValorNoBase / (1 + (PorcentajesFijoImpuesto / 100)), cantidadDecimalesRedondeo)
            TotalImpuestos = Math.Round((ValorBaseSinImpuestos + conservarValorFletesYOtrosImpuestos) * (PorcentajesFijoImpuesto / 100), cantidadDecimalesRedondeo)
            If conservarValorFletesYOtrosImpuestos = 0 Then
                ValorBaseSinImpuestos = ValorNoBase - TotalImpuestos
            End If
            TotalImpuestos += ValoresFijoImpuesto
            Result.ValorBaseSinImpuestos = Math.Round(ValorBaseSinImpuestos, cantidadDecimalesRedondeo)
            Result.ValorBaseConImpuestos = Math.Round(params.Base, cantidadDecimalesRedondeo)
        Else
            ' Base excludes taxes: for example, 1000 at 19% gives 190 and a gross of 1190.
            ' RedondeoAlPeso then moves a gross ending in .01 or .99 onto the whole unit.
            ' ValorNoBase takes the percentage tax total, which becomes the base shown on
            ' fixed-amount items.
            ValorBaseSinImpuestos = params.Base
            TotalImpuestos = Math.Round(ValorBaseSinImpuestos * (PorcentajesFijoImpuesto / 100), cantidadDecimalesRedondeo)
            Dim ValorBase As Decimal = Math.Round(params.Base + TotalImpuestos, cantidadDecimalesRedondeo)
            TotalImpuestos += RedondeoAlPeso(ValorBase)
            ValorNoBase = TotalImpuestos
            TotalImpuestos += ValoresFijoImpuesto
            Result.ValorBaseSinImpuestos = Math.Round(params.Base, cantidadDecimalesRedondeo)
            Result.ValorBaseConImpuestos = Math.Round(params.Base + TotalImpuestos, cantidadDecimalesRedondeo)
        End If
        ' The caller's tax list is adopted only when it has entries. The total then counts every
        ' item except class 2, and the base without taxes is whatever remains of Base.
        If conservarImpuestosMovimiento Then
            If params.listaImpuestoMovimiento IsNot Nothing AndAlso params.listaImpuestoMovimiento.Count > 0 Then
                Result.ImpuestosMovimiento = params.listaImpuestoMovimiento
                Dim TotalImpuestosFromImpuestoMovimiento = params.listaImpuestoMovimiento.Where(Function(p) p.CodigoClaseImpuesto <> 2) _
                     .Sum(Function(p) p.Valor)
                TotalImpuestos = TotalImpuestosFromImpuestoMovimiento
                ValorBaseSinImpuestos = params.Base - TotalImpuestos
                Result.ValorBaseSinImpuestos = Math.Round(ValorBaseSinImpuestos, cantidadDecimalesRedondeo)
                Result.ValorBaseConImpuestos = Math.Round(params.Base, cantidadDecimalesRedondeo)
            End If
        End If
        ' Items with a DIAN class are recomputed only when taxes are not being kept. Percentage
        ' items are taxed on the base plus freight; fixed items are multiplied by Cantidad and get
        ' ValorNoBase as their base. Items without a DIAN class (product class 2) are always
        ' recomputed from their own stored base.
        For Each item In Result.ImpuestosMovimiento
            If Not String.IsNullOrWhiteSpace(item.ClaseDian) Then
                If Not conservarImpuestosMovimiento Then
                    If item.EsPorcentaje Then
                        item.Base = ValorBaseSinImpuestos
                        item.Valor = Math.Round((item.Base + conservarValorFletesYOtrosImpuestos) * (item.FactorAplica / 100), cantidadDecimalesRedondeo)
                        item.Base = Math.Round(item.Base, 2)
                    Else
                        item.Base = Math.Round(ValorNoBase, 2)
                        item.Valor = Math.Round(item.FactorAplica * params.Cantidad, cantidadDecimalesRedondeo)
                    End If
                End If
            Else
                If item.EsPorcentaje Then
                    item.Valor = Math.Round(item.Base * (item.FactorAplica / 100), cantidadDecimalesRedondeo)
                Else
                    item.Valor = Math.Round(item.FactorAplica * params.Cantidad, cantidadDecimalesRedondeo)
                End If
            End If
        Next
        ''verificar Pesos de diferencia
        If Result.ImpuestosMovimiento.Count > 0 Then
            Dim TotalImpuestosMovimiento = Result.ImpuestosMovimiento.Sum(Function(x) x.Valor)
            ' A gap of at most 0.1 between the running total and the item sum goes into the first
            ' item; for example, 190.00 against 189.98 adds 0.02. TotalImpuestos leaves out class
            ' 2 amounts, while the item sum includes them.
            Dim difImpuestos = TotalImpuestos - TotalImpuestosMovimiento
            Dim absdifImpuestos = Math.Abs(difImpuestos)
            If absdifImpuestos > 0 AndAlso absdifImpuestos <= 0.1 Then
                Result.ImpuestosMovimiento(0).Valor += difImpuestos
            End If
        End If

        ' Among items of class "I", exactly one IVA item (DIAN class 01) fills the IVA fields.
        ' More than one sets an error result and leaves those fields unset, and none zeroes them.
        ' Every other such item, including those without a DIAN class, feeds TablaConsumo from the
        ' first one and ValorOtroImpuesto as a sum.
        If params.CalcularMovimiento Then
            Dim TipoIvas = Result.ImpuestosMovimiento.Where(Function(i) i.ClaseImpuesto = "I").ToList
            Dim TipoIvaConsumos = TipoIvas.Where(Function(i) i.ClaseDian = "01").ToList
            If TipoIvaConsumos.Count = 1 Then
                Dim miImp = TipoIvaConsumos.First
                Result.TipoIva = TipoIvaConsumos.Sum(Function(i) i.FactorAplica)
                Result.TablaIva = miImp.CodigoImpuesto
                Result.ValorSoloIva = miImp.Valor
            ElseIf TipoIvaConsumos.Count > 0 Then
                Dim msgerror = $"El Producto tiene mas de un impuesto definido como IVA.{vbNewLine}Esto se puede deber a una mala configuracion del perfil de impuesto o un error en el parametro DIAN del tipo de impuesto"
                Result.Resultado = VelraRo.ApiResponse.CreateErrorResponse(msgerror)
            Else
                Result.TipoIva = 0
                Result.TablaIva = 0
            End If
            Dim TipoDiferentesIva = TipoIvas.Where(Function(i) i.ClaseDian <> "01").ToList
            If TipoDiferentesIva.Count > 0 Then
                Dim miImp = TipoDiferentesIva.First
                Result.TablaConsumo = miImp.CodigoImpuesto
                Result.ValorOtroImpuesto = TipoDiferentesIva.Sum(Function(i) i.Valor)
            Else
                Result.TablaConsumo = 0
                Result.ValorOtroImpuesto = 0
            End If
        End If

        ' ValorImpuestos is the running total, which leaves out class 2 product taxes.
        Result.PorcentajesAplicados = PorcentajesFijoImpuesto
        Result.ValoresFijosAplicados = ValoresFijoImpuesto
        Result.ValorFletes = conservarValorFletesYOtrosImpuestos
        Result.ValorImpuestos = TotalImpuestos
        Return Result
    End Function

    ''' <summary>
    ''' Returns the amount that moves a value lying exactly one cent from a whole unit onto it:
    ''' 1190.01 gives -0.01, 1189.99 gives 0.01, and 1190.50 gives 0. The parameter is untyped, so
    ''' Floor and Ceiling are resolved at run time.
    ''' </summary>
    Private Function RedondeoAlPeso(ByVal valor) As Decimal
        Dim Difpesos As Decimal = 0.01
        Dim dif = valor - Math.Floor(valor)
        If Math.Abs(dif) > Difpesos Then
            dif = valor - Math.Ceiling(valor)
        End If
        Dim ajusteValor As Decimal = 0
        If dif = (Difpesos * -1) Or dif = Difpesos Then ''Si se necesita ajusta el valor al centavo (.99 ó .01)
            ajusteValor = dif * -1
        End If
        Return ajusteValor
    End Function
End Class
