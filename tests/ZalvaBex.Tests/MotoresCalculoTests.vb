Imports BelneLio
Imports ElreNor
Imports Xunit

''' <summary>
''' The client-side engines a sale line rests on (price, taxes, withholdings, movement),
''' fed with chosen values.
''' </summary>
Public Class MotoresCalculoTests

    ''' <summary>
    ''' Builds a VAT-class tax profile for the tests. The same code fills both the profile's tax
    ''' type and the VAT code, and NomIva becomes "T" plus that code. clase goes to ClaseImp: the
    ''' tests use 0 for VAT, 1 for consumption and 2 for the 8% profile. forma defaults to 0, and
    ''' callers pass FormaValor.Valor to make the rate a fixed amount per unit.
    ''' </summary>
    Private Shared Function Iva(codigo As Short, clase As Integer, valor As Decimal, Optional forma As Byte = 0) As PerfilImpuestoConfiguracion
        Return New PerfilImpuestoConfiguracion With {.Clase = "I", .CodigoTipoImpuesto = codigo,
            .TipoIva = New IvaTipo With {.CodIva = codigo, .NomIva = "T" & codigo, .ClaseImp = clase, .PorceIva = valor, .FormaAplica = forma}}
    End Function

    ''' <summary>
    ''' Runs one sale through the price engine and checks rounding, the discount cap and the VAT
    ''' split. It then reuses the same params object to check the price minimum and adjustment
    ''' notes.
    ''' </summary>
    <Fact>
    Public Sub PrecioDeVentaRedondeaDescuentaEIncluyeIva()
        Dim params As New CalcularPrecioParams With {
            .TipoDocumento = TipoDocumentoInventario.Venta, .TipoCalculo = TipoCalculoPrecio.DescuentoPorcentaje, .Cantidad = 2,
            .DatosProducto = New DatosCalculoProducto With {.PrecioMaximo = 1000, .PerfilImpConfig = {Iva(1, 0, 19)}.ToList()},
            .DatosEmpresa = New DatosCalculoEmpresa With {.EmpresaResponsableIva = True, .FactorRedondeo = 50, .TipoPrecioUsa = TipoPrecioProducto.Maximo,
                                                          .PorcentajeMaxDescuento = 10, .FacturaFueraRango = True},
            .DatosDefecto = New DatosCalculoDefecto With {.PorcentajeDescuentoDefecto = 25}}
        Dim r = New CalcularPrecioImpl().CalcularPrecio(params)
        ' 1000 + 19% = 1190, rounded to the multiple of 50: 1200; the 25% discount is capped at 10%.
        Assert.Equal(1200D, r.ValorUnidad)
        ' The 10% discount applies to the two units together: 2 × 1200 = 2400, and 10% of that is
        ' 240, leaving 2160.
        Assert.Equal(240D, r.Descuento)
        ' 2160 holds its VAT: base 1815.13, tax 344.87.
        Assert.Equal(344.87D, r.ValorImpuestos)
        ' 2160 / 1.19 = 1815.126…, which rounds to 1815.13. The tax is what remains: 2160 −
        ' 1815.13 = 344.87.
        Assert.Equal(1815.13D, r.SubtotalSinImpuestos)
        ' The reported VAT rate comes from the profile's PorceIva set in Iva(1, 0, 19).
        Assert.Equal(19D, r.ImpuestosResult.TipoIva)

        ' A typed price under the minimum is raised to it unless the company lets sales go out of range.
        params.TipoCalculo = TipoCalculoPrecio.Unitario
        ' Replacing DatosDefecto also drops the 25% default discount, so this case has no discount
        ' in play.
        params.DatosDefecto = New DatosCalculoDefecto With {.ValorPrecioUnitarioDefecto = 500}
        params.DatosProducto.PrecioMinimoConImpuestos = 800
        params.DatosEmpresa.FacturaFueraRango = False
        r = New CalcularPrecioImpl().CalcularPrecio(params)
        Assert.Equal(800D, r.ValorUnidad)
        ' Raising the price to the minimum is reported through this flag on the result.
        Assert.True(r.AplicaPermisoFacturaFueraRango)
        ' Adjustment notes keep the price as typed (no rounding to multiples).
        params.TipoDocumento = TipoDocumentoInventario.NotaAjuste
        ' This mutates the DatosDefecto object set above. 1234 is not a multiple of 50, so
        ' rounding would change it. It is also above the 800 minimum, so the minimum cannot mask
        ' the check.
        params.DatosDefecto.ValorPrecioUnitarioDefecto = 1234
        Assert.Equal(1234D, New CalcularPrecioImpl().CalcularPrecio(params).ValorUnidad)
    End Sub

    ''' <summary>
    ''' Checks tax totals across several profile classes, peso rounding, and the company and client
    ''' switches that drop taxes.
    ''' </summary>
    <Fact>
    Public Sub ImpuestosPorClaseYRedondeoAlPeso()
        ' params is a lambda, so each call builds a fresh object and the mutations in later cases
        ' do not leak between them.
        Dim params = Function() New CalcularImpuestosParams With {
            .Base = 840.33D, .Cantidad = 3, .TipoDocumento = TipoDocumentoInventario.Venta,
            .EmpresaResponsableIva = True, .EmpresaResponsableImpoconsumo = True,
            .PerfilImpConfig = {Iva(1, 0, 19), Iva(2, 1, 50, FormaValor.Valor), Iva(3, 2, 8)}.ToList()}
        Dim r = New CalcularImpuestosImpl().CalcularImpuestos(params())
        ' 19% of 840.33 = 159.66; 999.99 goes to the whole peso (+0.01); consumption is a fixed 50 per unit.
        Assert.Equal(309.67D, r.ValorImpuestos)
        ' Only two entries come out, with VAT class 0 reported as "01" and class 1 as "04". The
        ' class 2 profile at 8% yields no entry here.
        Assert.Equal({"01", "04"}, r.ImpuestosMovimiento.Select(Function(i) i.ClaseDian))
        ' The 150 is the fixed 50 × 3 units. The VAT entry carries the rounded 159.67, so 159.67 +
        ' 150 = 309.67.
        Assert.Equal({159.67D, 150D}, r.ImpuestosMovimiento.Select(Function(i) i.Valor))

        ' A company not responsible for consumption tax leaves it out; a client marked "no VAT" drops VAT on sales.
        Dim sinConsumo = params()
        sinConsumo.EmpresaResponsableImpoconsumo = False
        ' With consumption tax off, only the rounded VAT of 159.67 remains.
        Assert.Equal(159.67D, New CalcularImpuestosImpl().CalcularImpuestos(sinConsumo).ValorImpuestos)
        Dim sinIva = params()
        sinIva.DatosTercero = New DatosCalculoTercero With {.NoFacturarIVA = True}
        ' With VAT dropped for this client, only the 150 of fixed consumption tax remains.
        Assert.Equal(150D, New CalcularImpuestosImpl().CalcularImpuestos(sinIva).ValorImpuestos)
        ' Adjustment notes carry no tax.
        Dim nota = params()
        nota.TipoDocumento = TipoDocumentoInventario.NotaAjuste
        Assert.Equal(0D, New CalcularImpuestosImpl().CalcularImpuestos(nota).ValorImpuestos)
    End Sub

    ''' <summary>
    ''' Builds a sale line. Producto joins type and value (for example "P1200000"), so each line is
    ''' distinct. The municipality "05001" and activity "4711" match the municipal table rows used
    ''' in the retention tests.
    ''' </summary>
    Private Shared Function Linea(tipo As String, valor As Decimal, Optional iva As Decimal = 0, Optional perfil As Integer = 0) As MovimientoInventario
        Return New MovimientoInventario With {.ValorVenta = valor, .ValorIva = iva, .Municipio = "05001", .Producto = tipo & valor,
            .DatosProducto = New Producto With {.TipoProducto = tipo, .PerfilRetencion = perfil, .CodigoActividad = "4711"}}
    End Function

    ''' <summary>
    ''' Covers retentions chosen through the client's own retention list, with a minimum base per
    ''' concept and a retention computed on VAT.
    ''' </summary>
    <Fact>
    Public Sub RetencionesPorTerceroConBaseMinimaYReteIva()
        ' The client rows map tax type 0 to concepts 10 (goods) and 20 (services), and tax type 2
        ' to concept 30 for goods. Concepts 10, 20 and 30 carry codes 1, 2 and 3, all listed as
        ' permitted.
        Dim params As New CalcularRetencionesParams With {
            .Aplica = 1, .Tercero = New Cliente With {.Identificacion = 900},
            .CodigosPermitidos = New HashSet(Of Short) From {1, 2, 3},
            .ListaRetencionCliente = {New ClientesRetencion With {.TipoImpuesto = 0, .ConceptoProductos = 10, .ConceptoServicios = 20, .Aplica = True},
                                      New ClientesRetencion With {.TipoImpuesto = 2, .ConceptoProductos = 30, .Aplica = True}}.ToList(),
            .Conceptos = {New ConsultaConceptoRetencion With {.Codigo = 1, .Concepto = 10, .Aplica = 1, .Porcentaje = 2.5D, .BaseMinima = 1000000, .TipoImpuesto = "0"},
                          New ConsultaConceptoRetencion With {.Codigo = 2, .Concepto = 20, .Aplica = 1, .Porcentaje = 4, .BaseMinima = 100000, .TipoImpuesto = "0"},
                          New ConsultaConceptoRetencion With {.Codigo = 3, .Concepto = 30, .Aplica = 1, .Porcentaje = 15, .TipoImpuesto = "2"}}.ToList(),
            .Movimientos = {Linea("P", 1200000, 228000), Linea("S", 50000)}.ToList()}
        ' Goods: 1,200,000 ≥ 1,000,000, so 2.5% gives 30,000. Services: 50,000 < 100,000, so
        ' nothing. ReteIVA: 15% of 228,000 = 34,200.
        Dim r = New CalcularRetencionesImpl().CalcularRetenciones(params)
        ' Goods pass the 1,000,000 minimum (2.5%); services (50,000) stay under theirs; ReteIVA is 15% of the VAT.
        Assert.Equal({"1:30000.00", "3:34200.00"}, r.Retenciones.Select(Function(x) $"{x.Codigo}:{x.Valor:0.00}"))
        ' The second retention is the one on VAT, so its base is the line's VAT of 228,000, not
        ' the sale value.
        Assert.Equal(228000D, r.Retenciones(1).Base)
        ' A concept already on the document is not emitted twice.
        params.DescuentosExistentes = {New DocumentoOtros With {.Codigo = 1}}.ToList()
        ' params is mutated in place. With code 1 already on the document, only the ReteIVA
        ' retention (code 3) is returned.
        Assert.Equal({3S}, New CalcularRetencionesImpl().CalcularRetenciones(params).Retenciones.Select(Function(x) x.Codigo))
    End Sub

    ''' <summary>
    ''' Covers profile-based retentions: concepts reached through the product's retention profile
    ''' and filtered by the third party's profile types.
    ''' </summary>
    <Fact>
    Public Sub RetencionesPorPerfilConTablasMunicipioYOtros()
        ' Product profile 3 maps to concepts 40 and 50. Both concepts have TipoR 1, which is in
        ' TiposPerfilTercero. Neither concept sets Codigo.
        Dim params As New CalcularRetencionesParams With {
            .TipoCalculo = TipoCalculoRetencion.PorPerfiles, .Aplica = 1, .Tercero = New Cliente,
            .TiposPerfilTercero = New HashSet(Of Integer) From {1},
            .ConceptosPorPerfilProducto = New Dictionary(Of Integer, HashSet(Of Integer)) From {{3, New HashSet(Of Integer) From {40, 50}}},
            .Conceptos = {New ConsultaConceptoRetencion With {.Concepto = 40, .Aplica = 1, .TipoR = 1, .UsaTablaImpuesto = True, .TipoImpuesto = "1",
                              .ImpuestoMunicipioObjeto = {New ImpuestoMunicipio With {.Secuencial = 7, .Municipio = "05001", .Ciiu = "4711", .Base = 100000, .Tarifa = 1}}.ToList()},
                          New ConsultaConceptoRetencion With {.Concepto = 50, .Aplica = 1, .TipoR = 1, .UsaTablaImpuesto = True, .TipoImpuesto = "5",
                              .ImpuestoOtrosObjeto = {New ImpuestoOtros With {.Secuencial = 1, .BaseHasta = 1000000, .Porcentaje = 1},
                                                      New ImpuestoOtros With {.Secuencial = 2, .BaseDesde = 1000000, .Porcentaje = 3, .ValorAdicionar = 20000, .SobreExcedente = True}}.ToList()}}.ToList(),
            .Movimientos = {Linea("P", 1500000, 0, 3)}.ToList()}
        ' ConceptoTipo takes the Secuencial of the matching table row: 7 for the municipal row and
        ' 2 for the bracket starting at 1,000,000. The emitted code is the concept number.
        Dim r = New CalcularRetencionesImpl().CalcularRetenciones(params)
        ' ICA 1% of 1,500,000 by the municipality/CIIU row; "otros": 20,000 + 3% of the 500,000 over 1,000,000.
        Assert.Equal({"40/7:15000.00", "50/2:35000.00"}, r.Retenciones.Select(Function(x) $"{x.Codigo}/{x.ConceptoTipo}:{x.Valor:0.00}"))
        ' Concepts of a profile type the third party does not have do not apply.
        params.TiposPerfilTercero = New HashSet(Of Integer) From {2}
        ' With the third party holding only profile type 2, neither concept (TipoR 1) applies, so
        ' the list is empty.
        Assert.Empty(New CalcularRetencionesImpl().CalcularRetenciones(params).Retenciones)
    End Sub

    ''' <summary>
    ''' Assembles an inventory movement from a price result. It checks unit conversion, debit/credit
    ''' side, cost centre and price list, then checks a conditioned tax that depends on the
    ''' product's total quantity in the document.
    ''' </summary>
    <Fact>
    Public Sub MovimientoArmadoConImpuestoCondicionado()
        Dim precio As New CalcularPrecioResult With {.CantPres = 2, .SubtotalSinImpuestos = 1000,
            .ImpuestosResult = New CalcularImpuestosResult With {.ValorImpuestos = 190, .TablaIva = 1, .ImpuestosMovimiento = New List(Of MovimientoInventarioImpuesto)}}
        ' armar builds fresh params each time while sharing the same precio object. Only the other
        ' lines of the document vary between calls.
        Dim armar = Function(otros As List(Of MovimientoInventario)) New ArmarMovimientoInventarioImpl().ArmarMovimiento(New ArmarMovimientoParams With {
            .PrecioResult = precio, .TipoDocumento = TipoDocumentoInventario.Venta, .NumItem = 1,
            .Producto = New Producto With {.Codigo = "A1", .TipoProducto = "P"},
            .Presentacion = New Presentacion With {.CodigoPresentacion = 2, .Cantidad = 12, .Descripcion = "CAJA"},
            .PreciosConfig = New PreciosPresentacion With {.NumeroLista = 4},
            .Bodega = New Bodegas With {.Codigo = 3, .Centrocosto = 9},
            .ImpuestoCondicionado = New ImpuestoCondicionado With {.CantMin = 1, .CantMax = 30, .PorceVentas = 5},
            .MovimientosEnDocumento = otros})
        Dim m = armar(New List(Of MovimientoInventario))
        ' 2 boxes of 12 = 24 units, credit on a sale, cost centre from the warehouse; the conditioned 5% replaces the 19%.
        Assert.Equal({"24", "C", "9", "4"}, {m.Cantidad.ToString("0"), m.DC, m.CC.ToString(), m.ListaPrecio.ToString()})
        ' The conditioned 5% applies to the 1000 subtotal, giving 50 in place of the result's 190.
        Assert.Equal(50D, m.ValorIva)
        ' Cost is taken from the subtotal without taxes, not from the subtotal plus its 190 of
        ' tax.
        Assert.Equal(1000D, m.Costo)
        ' Other lines of the same product (here a box of 12 units) push the quantity over the range: the normal tax stays.
        m = armar(New List(Of MovimientoInventario) From {New MovimientoInventario With {.Producto = "A1", .Item = 2, .CantidadPresentacion = 1, .Cantidad = 12}})
        ' The other line has a different item number and the same product, so it counts toward the
        ' range: 24 + 12 = 36 > 30, and no conditioned tax is attached.
        Assert.Null(m.ImpuestoCondicionado)
        Assert.Equal(190D, m.ValorIva)
    End Sub

    ''' <summary>
    ''' Checks that several fixed-value taxes stay as separate entries instead of merging, even when
    ''' two share a class.
    ''' </summary>
    <Fact>
    Public Sub ImpuestosDeValorFijoCadaUnoPorSuValorYCantidad()
        ' The base of 1000 has no effect on these fixed amounts. The product tax is marked fixed
        ' through TextoFomaAplica = "Valor".
        Dim params As New CalcularImpuestosParams With {
            .Base = 1000, .Cantidad = 3, .TipoDocumento = TipoDocumentoInventario.Venta,
            .EmpresaResponsableIva = True, .EmpresaResponsableImpoconsumo = True,
            .PerfilImpConfig = {Iva(2, 1, 50, FormaValor.Valor), Iva(4, 1, 30, FormaValor.Valor)}.ToList(),
            .ImpuestoProductosConfig = {New ProductoImpuestosConfig With {.CodTipoIva = 9, .ClaseImpuesto = 2, .ValorAplica = 10, .TextoFomaAplica = "Valor"}}.ToList()}
        ' Expected: 50 × 3 = 150, 30 × 3 = 90 and 10 × 3 = 30, in the order profiles first, then
        ' product taxes.
        Dim r = New CalcularImpuestosImpl().CalcularImpuestos(params)
        ' Two fixed profile taxes of 50 and 30 per unit and a class 2 product tax of 10 per unit, on 3 units.
        Assert.Equal({150D, 90D, 30D}, r.ImpuestosMovimiento.Select(Function(i) i.Valor))
    End Sub

    ''' <summary>
    ''' Checks that lines with the same municipality and activity code yield one municipal retention
    ''' on their summed value, in both calculation modes.
    ''' </summary>
    <Fact>
    Public Sub RetencionMunicipalSumaLosProductosDelMismoMunicipioYActividad()
        ' ica is a lambda so each params object gets its own concept instance and table list.
        Dim ica = Function() New ConsultaConceptoRetencion With {.Codigo = 4, .Concepto = 40, .Aplica = 1, .TipoR = 1, .UsaTablaImpuesto = True, .TipoImpuesto = "1",
            .ImpuestoMunicipioObjeto = {New ImpuestoMunicipio With {.Secuencial = 7, .Municipio = "05001", .Ciiu = "4711", .Base = 100000, .Tarifa = 1}}.ToList()}
        ' Two products sold in the same municipality under the same activity code: 1% of 600,000 + 900,000.
        Dim porTercero As New CalcularRetencionesParams With {
            .Aplica = 1, .Tercero = New Cliente With {.Identificacion = 900},
            .CodigosPermitidos = New HashSet(Of Short) From {4},
            .ListaRetencionCliente = {New ClientesRetencion With {.TipoImpuesto = 1, .ConceptoProductos = 40, .Aplica = True}}.ToList(),
            .Conceptos = {ica()}.ToList(),
            .Movimientos = {Linea("P", 600000), Linea("P", 900000)}.ToList()}
        ' A single entry of 1% × 1,500,000 = 15,000, not one per line. In this mode the code is
        ' the concept's Codigo, 4.
        Assert.Equal({"4/7:15000.00"}, New CalcularRetencionesImpl().CalcularRetenciones(porTercero).Retenciones.Select(Function(x) $"{x.Codigo}/{x.ConceptoTipo}:{x.Valor:0.00}"))
        Dim porPerfil As New CalcularRetencionesParams With {
            .TipoCalculo = TipoCalculoRetencion.PorPerfiles, .Aplica = 1, .Tercero = New Cliente,
            .TiposPerfilTercero = New HashSet(Of Integer) From {1},
            .ConceptosPorPerfilProducto = New Dictionary(Of Integer, HashSet(Of Integer)) From {{3, New HashSet(Of Integer) From {40}}},
            .Conceptos = {ica()}.ToList(),
            .Movimientos = {Linea("P", 600000, 0, 3), Linea("P", 900000, 0, 3)}.ToList()}
        ' Same 15,000 by profile. Here the reported code is the concept number 40 rather than
        ' Codigo 4.
        Assert.Equal({"40/7:15000.00"}, New CalcularRetencionesImpl().CalcularRetenciones(porPerfil).Retenciones.Select(Function(x) $"{x.Codigo}/{x.ConceptoTipo}:{x.Valor:0.00}"))
    End Sub

    ''' <summary>
    ''' Guards the unit price against a zero quantity in both the price engine and an order line.
    ''' </summary>
    <Fact>
    Public Sub ValorUnitarioConCantidadCero()
        ' A purchase priced by its subtotal, with zero-cost quantity allowed and no quantity yet.
        Dim params As New CalcularPrecioParams With {
            .TipoDocumento = TipoDocumentoInventario.Compra, .TipoCalculo = TipoCalculoPrecio.Subtotal, .Cantidad = 0, .CantidadCostoCero = True,
            .DatosProducto = New DatosCalculoProducto With {.PerfilImpConfig = New List(Of PerfilImpuestoConfiguracion)},
            .DatosEmpresa = New DatosCalculoEmpresa, .DatosDefecto = New DatosCalculoDefecto With {.ValorSubTotalSinImpuestosDefecto = 1000}}
        ' With quantity 0, the unit value is the whole subtotal of 1000 instead of a division by
        ' zero.
        Assert.Equal(1000D, New CalcularPrecioImpl().CalcularPrecio(params).ValorUnidad)
        ' An order line with a total and no presentation quantity yet.
        Assert.Equal(0D, New OrdenDetalle With {.ValorTotalFinal = 119}.ValorUnidad)
    End Sub

End Class
