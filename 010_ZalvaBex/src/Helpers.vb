' Prices inventory movement lines, works out their taxes and fills the movement's quantity,
' discount, tax and value fields; it also fills quotation templates, prices products offline and
' identifies the workstation. CalcularPrecios and CalcularPreciosNew change a MovimientoInventario
' in place: they settle a tax-inclusive unit price, apply the discount, then call
' CalcularValorImpuestos to split the taxes out of the discounted total. That call also rebuilds
' the movement's ImpuestosMovimiento list and reports conflicts through errorImp.
' CalcularPreciosBacked instead packs the same inputs through ArmarPrecioParams into
' CalcularPrecioImpl and ArmarMovimientoInventarioImpl, and ConsultarPrecioVenta uses it with API
' data before applying any promotion. The offline path builds a PreciosPresentacion from the
' cached ApiFacturacion lists, and CalcularValorPerfilImpuestoOffline is where this module
' attaches the IvaTipo that CalcularValorImpuestos later reads from each profile entry.
Imports System.IO
Imports ESCommon
Imports ESCommon.Rtf
Imports Newtonsoft.Json
Imports VelraRo
Imports BelneLio
' Not named Helpers: AlbeNor has a Helpers module too, and screens import both namespaces.
Public Module HelpersFacturacion

    ''' <summary>
    ''' Prices one line in place: the unit price is made tax-inclusive, the discount is taken from
    ''' that gross total, and taxes are then extracted from what remains. It returns the
    ''' PreciosPresentacion it filled, typed as Object. It returns Nothing when price config or
    ''' product is missing outside modoInexistente, when the config has no tax profile, or when the
    ''' tax step put a message in errorImp. In normal mode the returned object is
    ''' movimientoActual.PreciosConfig itself, so its fields change on the movement too.
    ''' </summary>
    Public Function CalcularPrecios(ByRef movimientoActual As MovimientoInventario,
                   ByVal presentacion As Presentacion,
                   ByVal cantidadPresentaIn As Decimal,
                   ByVal valorUnitarioIn As Decimal,
                   ByVal porcDescuentoIn As Decimal,
                   ByVal valorDescuentoIn As Decimal,
                   ByVal valorImpuestosIn As Decimal,
                   ByVal valorTotalIn As Decimal,
            Optional ByVal tipoPrecio As TipoPrecio = TipoPrecio.Medio,
            Optional ByVal tipoRedondeo As Integer = 0,
            Optional ByVal tipoCalculo As String = Nothing,
            Optional ByVal modoInexistente As Boolean = False,
            Optional ByRef errorImp As String = "") As Object

        ' VB's And binds tighter than Or, so this reads (config and product both present) Or
        ' modoInexistente; both sides are evaluated every time, which IsNothing tolerates.
        If Not IsNothing(movimientoActual.PreciosConfig) And Not IsNothing(movimientoActual.DatosProducto) Or modoInexistente Then
            Dim precioSeleccionado As PreciosPresentacion = Nothing
            If Not IsNothing(movimientoActual.PreciosConfig) And Not IsNothing(movimientoActual.DatosProducto) Then
                precioSeleccionado = movimientoActual.PreciosConfig
                Dim producto As Producto = movimientoActual.DatosProducto
            Else
                ' With modoInexistente and no stored config, the calculation works on a fresh,
                ' empty PreciosPresentacion, so its list prices are zero and only the passed-in
                ' values drive the result.
                precioSeleccionado = New PreciosPresentacion
                Dim producto As New Producto
            End If
            ' Taxes cannot be computed without a tax profile, so normal mode stops here;
            ' modoInexistente skips the check because it takes its taxes from valorImpuestosIn.
            If IsNothing(precioSeleccionado.ImpuestosConfig) And Not modoInexistente Then
                Return Nothing
            End If
            ' UnidadPresentacion is filled from the presentation only while it is still zero; it
            ' later multiplies CantidadPresentacion into Cantidad.
            If movimientoActual.UnidadPresentacion = 0 Then movimientoActual.UnidadPresentacion = presentacion.Cantidad

            Dim valorTotal As Decimal = 0

            precioSeleccionado.CantPres = cantidadPresentaIn
            ' A zero or negative quantity is treated as 1, which also keeps the TOTAL branch from
            ' dividing by zero.
            If precioSeleccionado.CantPres <= 0 Then precioSeleccionado.CantPres = 1

            ' In TOTAL mode the caller gives the line total after discount, so the discount is
            ' added back and spread over the quantity: a total of 9000 with a discount of 1000
            ' over 2 units gives a unit price of 5000. A negative gross total gives a unit price
            ' of 0.
            If tipoCalculo = "TOTAL" Then
                Dim totalTributar As Decimal = valorTotalIn
                totalTributar = totalTributar + valorDescuentoIn
                If totalTributar >= 0 Then
                    precioSeleccionado.ValorUnidad = totalTributar / precioSeleccionado.CantPres
                Else
                    precioSeleccionado.ValorUnidad = 0
                End If
            Else
                precioSeleccionado.ValorUnidad = valorUnitarioIn
                ' A zero or negative unit price means none was entered, so a suggested list price
                ' is chosen according to tipoPrecio.
                If precioSeleccionado.ValorUnidad <= 0 Then
                    Dim precioSugerido As Integer = 0
                    Select Case tipoPrecio
                        Case TipoPrecio.Minimo
                            ' Convert.ToInt32 rounds the Decimal to a whole number, sending halves
                            ' to the even neighbour, so the suggested prices lose their cents
                            ' here: 1234.5 becomes 1234.
                            precioSugerido = Convert.ToInt32(precioSeleccionado.PrecioMinimo)
                        Case TipoPrecio.Medio
                            precioSugerido = Convert.ToInt32(precioSeleccionado.PrecioMedio)
                        Case TipoPrecio.Maximo
                            precioSugerido = Convert.ToInt32(precioSeleccionado.PrecioMaximo)
                    End Select

                    ' tipoRedondeo is passed to VelraRo.Helper.RedondearEnMultiplos as the
                    ' multiple; a value of 0 or less leaves the price unrounded.
                    If tipoRedondeo > 0 Then
                        precioSugerido = Convert.ToInt32(VelraRo.Helper.RedondearEnMultiplos(precioSugerido, tipoRedondeo))
                    End If

                    ' ValorUnidad must end up tax-inclusive because taxes are later extracted from
                    ' the total. A price flagged as already including IVA is used as it is;
                    ' otherwise the tax on one unit is computed and added, so 10000 with a single
                    ' 19% percentage tax becomes 11900.
                    If precioSeleccionado.PrecioIncluyeIva Then
                        precioSeleccionado.ValorUnidad = CDec(precioSugerido)
                    Else
                        ' This call also rebuilds movimientoActual.ImpuestosMovimiento; in normal
                        ' mode the list is rebuilt again by the later call on the discounted
                        ' total, so only that later version remains.
                        Dim impuestoSinIncluirValor As Decimal = CalcularValorImpuestos(precioSugerido, movimientoActual, presentacion)
                        precioSeleccionado.ValorUnidad = precioSugerido + impuestoSinIncluirValor
                    End If
                Else
                    ' A price the caller entered is rounded only when tipoRedondeo is positive;
                    ' suggested prices were rounded before tax was added.
                    If tipoRedondeo > 0 Then
                        precioSeleccionado.ValorUnidad = VelraRo.Helper.RedondearEnMultiplos(precioSeleccionado.ValorUnidad, tipoRedondeo)
                    End If
                End If
            End If
            ' Gross line total before discount, tax included: 2 units at 11900 give 23800.
            valorTotal = precioSeleccionado.CantPres * precioSeleccionado.ValorUnidad

            ' PORCENTAJE takes the percentage as given, capped at 100, and derives the amount from
            ' it: 10% of 23800 is 2380.
            If tipoCalculo = "PORCENTAJE" Then
                precioSeleccionado.PorcDescuento = porcDescuentoIn
                If precioSeleccionado.PorcDescuento > 100 Then precioSeleccionado.PorcDescuento = 100
                precioSeleccionado.Descuento = valorTotal * (precioSeleccionado.PorcDescuento / 100)

            ElseIf tipoCalculo = "VALOR" Then

                ' VALOR takes the amount, capped at the gross total, and derives the percentage:
                ' 2380 off 23800 gives 10. A zero gross total gives 0% instead of dividing by
                ' zero.
                precioSeleccionado.Descuento = valorDescuentoIn
                If precioSeleccionado.Descuento > valorTotal Then
                    precioSeleccionado.Descuento = valorTotal
                End If
                If valorTotal <> 0 Then
                    precioSeleccionado.PorcDescuento = (precioSeleccionado.Descuento * 100) / valorTotal
                Else
                    precioSeleccionado.PorcDescuento = 0
                End If

            Else
                ' Any other tipoCalculo, including Nothing and TOTAL, stores both discount figures
                ' exactly as passed, with no check that they agree.
                precioSeleccionado.PorcDescuento = porcDescuentoIn
                precioSeleccionado.Descuento = valorDescuentoIn
            End If

            ' From here valorTotal is the discounted, tax-inclusive line value.
            valorTotal = valorTotal - precioSeleccionado.Descuento


            If Not modoInexistente Then
                ' baseIncluyeImpuestos True makes CalcularValorImpuestos extract the tax from the
                ' inclusive total: 21420 at 19% gives 21420/1.19 = 18000 net and 3420 tax.
                ' CantPres scales the fixed per-unit taxes. calcularMovimiento True fills TipoIva,
                ' TablaIva, TablaConsumo and ValorOtroImpuesto, or sets errorImp when more than
                ' one IVA entry applies.
                precioSeleccionado.ValorImpuestos = CalcularValorImpuestos(valorTotal, movimientoActual, presentacion, True, precioSeleccionado.CantPres, True, errorImp)
            Else
                precioSeleccionado.ValorImpuestos = valorImpuestosIn
            End If

            ' Taxes are kept to cents before the net subtotal is derived, so the subtotal and the
            ' stored tax agree with each other.
            precioSeleccionado.ValorImpuestos = Math.Round(precioSeleccionado.ValorImpuestos, 2)

            ' A message in errorImp, whether set by the tax step or passed in by the caller,
            ' discards the result: the quantity, discount and value fields below are not written
            ' and Nothing is returned.
            If String.IsNullOrWhiteSpace(errorImp) Then
                precioSeleccionado.SubtotalConImpuestos = valorTotal
                precioSeleccionado.SubtotalSinImpuestos = precioSeleccionado.SubtotalConImpuestos - precioSeleccionado.ValorImpuestos

                movimientoActual.CantidadPresentacion = precioSeleccionado.CantPres
                ' Cantidad is in base units: 3 presentations of 12 units give 36.
                movimientoActual.Cantidad = movimientoActual.CantidadPresentacion * movimientoActual.UnidadPresentacion
                movimientoActual.PorcentajeDescuento = precioSeleccionado.PorcDescuento
                movimientoActual.ValorDescuento = precioSeleccionado.Descuento
                ' In normal mode PreciosConfig is the same object as precioSeleccionado, so these
                ' reads see the values just computed above.
                movimientoActual.ValorVenta = movimientoActual.PreciosConfig.SubtotalSinImpuestos
                movimientoActual.ValorIva = movimientoActual.PreciosConfig.ValorImpuestos
                movimientoActual.PrecioSinPromo = movimientoActual.PreciosConfig.SubtotalSinImpuestos
                movimientoActual.ValUnidadOriginal = movimientoActual.PreciosConfig.ValorUnidad
                Return precioSeleccionado
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Prices a line through the CalcularPrecioImpl engine instead of the inline arithmetic above.
    ''' It gathers the movement's current product, price config, promotion and tax values as
    ''' defaults and turns the string codes into enums. ArmarMovimientoInventarioImpl then builds
    ''' the resulting movement. Callers must use the returned MovimientoInventario, as
    ''' ConsultarPrecioVenta does by reassigning its variable.
    ''' </summary>
    Public Function CalcularPreciosBacked(
                    ByVal movimientoActual As MovimientoInventario,
                    ByVal EmpresaIngreso As VelraRo.Empresa,
                    ByVal presentacion As Presentacion,
                    ByVal ParametrosInventario As ParametrosGeneralesInv,
                    ByVal cantidadPresentacionItem As Decimal,
                    ByVal valorUnitarioItem As Decimal,
                    ByVal porcDescuentoItem As Decimal,
                    ByVal valorDescuentoItem As Decimal,
                    ByVal valorImpuestosItem As Decimal,
                    ByVal valorTotalItem As Decimal,
                    Optional ByVal tipoCalculo As String = Nothing,
                    Optional ByVal TipoDoc As String = "VE",
                    Optional ByVal modoInexistente As Boolean = False,
                    Optional ByVal Tercero As BelneLio.Cliente = Nothing
                    ) As MovimientoInventario

        Dim instance As New CalcularPrecioImpl(Nothing, Nothing)
        Dim BuildMovimientoII As New ArmarMovimientoInventarioImpl

        Dim producto As Producto = movimientoActual.DatosProducto
        Dim precioConfig As PreciosPresentacion = movimientoActual.PreciosConfig

        'Valores de respaldo para casos inexistentes
        Dim precioSinPromo As Decimal = movimientoActual.PrecioSinPromo
        ' These values are read from the movement as it stands and reach the engine as defaults,
        ' so a line being priced again keeps its promotion percentage, VrNoBase amount and earlier
        ' tax list.
        Dim porcPromo As Decimal = movimientoActual.PorcPromo
        Dim valorOtroNoBase As Decimal = movimientoActual.VrNoBase
        Dim impuestosMov As List(Of MovimientoInventarioImpuesto) = movimientoActual.ImpuestosMovimiento
        Dim UsarTipoMovimientoDefecto As Boolean = False
        ' The helper classes turn the string codes into the enums the engine expects; TipoDoc
        ' defaults to "VE", and the letter in movimientoActual.DC becomes the default movement
        ' type.
        Dim tipoDocumento As TipoDocumentoInventario = TipoDocHelper.CastStringToTipoDocumentoInventario(TipoDoc)
        Dim tipoCalc As TipoCalculoPrecio = TipoCalculoPrecioHelper.CastStringToTipoCalculoPrecio(tipoCalculo)
        Dim tipoMovDefecto As TipoMovimientoInventario = TipoMovimientoHelper.CastStringToTipoMovimiento(movimientoActual.DC)

        'En Casos de Devolucion en venta, el descuento que ya esta presente en el producto, no se replica.
        If tipoDocumento = TipoDocumentoInventario.DevolucionVenta Then
            valorDescuentoItem = 0
            porcDescuentoItem = 0
        End If

        ' Adjustment notes keep the movement type already on the line and also switch on the
        ' engine's CantidadCostoCero flag through bloquearCantidadCostoCero.
        If tipoDocumento = TipoDocumentoInventario.NotaAjuste Then
            UsarTipoMovimientoDefecto = True
        End If

        Dim bloquearCantidadCostoCero As Boolean = tipoDocumento = TipoDocumentoInventario.NotaAjuste
        ' The arguments are positional: precioSinPromo fills ArmarPrecioParams'
        ' valorSubtotalSinImptos, porcPromo its PorcentajePromocion and valorOtroNoBase its
        ' valorNoBase, so reordering either signature silently shifts values between fields.
        Dim ParametrosCalcularPrecio As CalcularPrecioParams = ArmarPrecioParams(producto,
                                                                                  precioConfig,
                                                                                  tipoMovDefecto,
                                                                                  tipoDocumento,
                                                                                  tipoCalc,
                                                                                  EmpresaIngreso,
                                                                                  ParametrosInventario,
                                                                                  cantidadPresentacionItem,
                                                                                  valorUnitarioItem,
                                                                                  porcDescuentoItem,
                                                                                  valorDescuentoItem,
                                                                                  valorImpuestosItem,
                                                                                  valorOtroNoBase,
                                                                                  precioSinPromo,
                                                                                  porcPromo,
                                                                                  valorTotalItem,
                                                                                  impuestosMov,
                                                                                  modoInexistente,
                                                                                  Tercero,
                                                                                  bloquearCantidadCostoCero)

        ' The engine's result goes to the movement builder below along with the original movement;
        ' this method does not read the result itself.
        Dim precioResult As CalcularPrecioResult = instance.CalcularPrecio(ParametrosCalcularPrecio)
        ' A name already on the movement wins; the product's own Nombre is used only when that
        ' name is blank.
        Dim nombreProducto As String = If(String.IsNullOrWhiteSpace(movimientoActual.NombreProducto),
                                          producto.Nombre, movimientoActual.NombreProducto)

        ' ValorUnidadOriginal passes on the unit price recorded on the movement before this
        ' calculation, together with the engine's result, the original movement and the document
        ' and movement types.
        Dim ParametrosCalcularMovimiento As New ArmarMovimientoParams With {
            .PrecioResult = precioResult,
            .MovimientoActual = movimientoActual,
            .Producto = producto,
            .Presentacion = presentacion,
            .PreciosConfig = precioConfig,
            .NombreProducto = nombreProducto,
            .UsarTipoMovimientoDefecto = UsarTipoMovimientoDefecto,
            .ValorUnidadOriginal = movimientoActual.ValUnidadOriginal,
            .TipoDocumento = tipoDocumento,
            .TipoMovimientoDefecto = tipoMovDefecto,
            .ModoInexistente = modoInexistente
        }
        Return BuildMovimientoII.ArmarMovimiento(ParametrosCalcularMovimiento)

    End Function
    ''' <summary>
    ''' Flattens domain objects into the engine's CalcularPrecioParams groups: product prices and
    ''' tax profile, company tax status and inventory rules, per-line default values, and the
    ''' customer's IVA flags. EmpresaIngreso and ParametrosInventario are dereferenced
    ''' unconditionally. A missing precioConfig leaves DatosProducto as Nothing, and a missing
    ''' Tercero leaves DatosTercero as Nothing.
    ''' </summary>
    Public Function ArmarPrecioParams(ByVal producto As Producto,
                                          ByVal precioConfig As PreciosPresentacion,
                                          ByVal tipoMovimiento As TipoMovimientoInventario,
                                          ByVal tipoDocumento As TipoDocumentoInventario,
                                          ByVal tipoCalculoPrecio As TipoCalculoPrecio,
                                          ByVal EmpresaIngreso As VelraRo.Empresa,
                                          ByVal ParametrosInventario As ParametrosGeneralesInv,
                                          ByVal cantidadPresentacionItem As Decimal,
                                          ByVal valorUnitarioItem As Decimal,
                                          ByVal porcDescuentoItem As Decimal,
                                          ByVal valorDescuentoItem As Decimal,
                                          ByVal valorImpuestosItem As Decimal,
                                          ByVal valorNoBase As Decimal,
                                          ByVal valorSubtotalSinImptos As Decimal,
                                          ByVal PorcentajePromocion As Decimal,
                                          ByVal valorTotalItem As Decimal,
                                          ByVal ImpuestoMovimiento As List(Of MovimientoInventarioImpuesto),
                                          Optional ByVal modoInexistente As Boolean = False,
                                          Optional ByVal Tercero As BelneLio.Cliente = Nothing,
                                          Optional ByVal CantidadCostoCero As Boolean = False
                                          ) As CalcularPrecioParams


        Dim datosProducto As DatosCalculoProducto = Nothing
        If precioConfig IsNot Nothing Then
            datosProducto = New DatosCalculoProducto With {
                .PrecioMinimo = precioConfig.PrecioMinimo,
                .PrecioMedio = precioConfig.PrecioMedio,
                .PrecioMaximo = precioConfig.PrecioMaximo,
                .UltValCompra = precioConfig.UltValCompra,
                .CostoProducto = precioConfig.CostoProducto,
                .CostodeReferencia = precioConfig.CostodeReferencia,
                .PrecioIncluyeIva = precioConfig.PrecioIncluyeIva
            }

            ' The consumption value and the tax profile are copied only when their sources exist,
            ' so the engine can receive DatosProducto with either left unset.
            If producto IsNot Nothing Then
                datosProducto.ValorConsumo = producto.VrConsumo
            End If

            If precioConfig.ImpuestosConfig IsNot Nothing Then
                datosProducto.PerfilImpConfig = precioConfig.ImpuestosConfig.PerfilImpConfig
            End If

        End If

        ' MostrarF8 is the integer price-level setting; CalcularPreciosNew reads 0, 1 and 2 as
        ' minimum, middle and maximum price. RedondearFactura becomes the rounding factor and
        ' PorcentajeMaxDescuento the discount cap.
        Dim datosEmpresa As New DatosCalculoEmpresa With {
            .EmpresaResponsableIva = EmpresaIngreso.ResponsableIVA,
            .EmpresaResponsableImpoconsumo = EmpresaIngreso.ResponsableImpoconsumo,
            .FactorRedondeo = ParametrosInventario.RedondearFactura,
            .PorcentajeMaxDescuento = ParametrosInventario.PorcentajeMaxDescuento,
            .TipoPrecioUsa = TipoPrecioProductoHelper.CastIntegerToTipoPrecioProducto(ParametrosInventario.MostrarF8)
        }

        ' Every line value the caller supplied goes in as a default; ConsultarPrecioVenta passes
        ' them all as zero, with a quantity of 1.
        Dim datosDefecto As New DatosCalculoDefecto With {
            .ValorPrecioUnitarioDefecto = valorUnitarioItem,
            .ValorTotalDefecto = valorTotalItem,
            .ValorDescuentoDefecto = valorDescuentoItem,
            .PorcentajeDescuentoDefecto = porcDescuentoItem,
            .ValorImpuestosDefecto = valorImpuestosItem,
            .ValorOtroBaseImpuestoDefecto = valorNoBase,
            .ValorSubTotalSinImpuestosDefecto = valorSubtotalSinImptos,
            .TipoMovimientoDefecto = tipoMovimiento,
            .PorcentajePromocionDefecto = PorcentajePromocion
        }

        Dim datosTercero As DatosCalculoTercero = Nothing
        If Tercero IsNot Nothing Then
            datosTercero = New DatosCalculoTercero With {
                .NoFacturarIVA = Tercero.NoFacIVA,
                .ResponsableIVA = Tercero.ResponsableIVA
            }
        End If

        ' CambioValorImpuesto is set whenever the movement already carries at least one tax entry,
        ' and that list is passed along with it; EditandoItem is always False from this method.
        Dim cambioImpuesto As Boolean = ImpuestoMovimiento IsNot Nothing AndAlso ImpuestoMovimiento.Count > 0
        Dim ParametrosCalcularPrecio As New CalcularPrecioParams With {
            .ModoInexistente = modoInexistente,
            .Cantidad = cantidadPresentacionItem,
            .TipoDocumento = tipoDocumento,
            .EditandoItem = False,
            .TipoCalculo = tipoCalculoPrecio,
            .DatosProducto = datosProducto,
            .DatosEmpresa = datosEmpresa,
            .DatosDefecto = datosDefecto,
            .DatosTercero = datosTercero,
            .CantidadCostoCero = CantidadCostoCero,
            .CambioValorImpuesto = cambioImpuesto,
            .listaImpuestoMovimiento = ImpuestoMovimiento
        }

        Return ParametrosCalcularPrecio

    End Function

    ''' <summary>
    ''' Prices a line in place like CalcularPrecios, with extra rules for the document type. TipoDoc
    ''' chooses where the suggested price comes from, discounts are capped by
    ''' PorcentajeMaxDescuento, and company and customer status decide which taxes apply. On success
    ''' the movement also gets its product identity, cost or sale value and debit/credit side. It
    ''' returns the filled PreciosPresentacion, or Nothing on missing data, a missing tax profile or
    ''' a tax error in errorImp.
    ''' </summary>
    Public Function CalcularPreciosNew(ByRef movimientoActual As MovimientoInventario,
                   ByVal presentacion As Presentacion,
                   ByVal cantidadPresentaIn As Decimal,
                   ByVal valorUnitarioIn As Decimal,
                   ByVal porcDescuentoIn As Decimal,
                   ByVal valorDescuentoIn As Decimal,
                   ByVal valorImpuestosIn As Decimal,
                   ByVal valorTotalIn As Decimal,
                   ByVal ParametrosInventario As ParametrosGeneralesInv,
                   ByVal EmpresaIngreso As VelraRo.Empresa,
            Optional ByVal tipoPrecio As TipoPrecio = TipoPrecio.Medio,
            Optional ByVal tipoRedondeo As Integer = 0,
            Optional ByVal tipoCalculo As String = Nothing,
            Optional ByVal modoInexistente As Boolean = False,
            Optional ByRef errorImp As String = "",
            Optional ByVal TipoDoc As String = "VE",
            Optional ByVal aplicarRedondeo As Boolean = False,
            Optional ByVal Tercero As BelneLio.Cliente = Nothing) As Object

        If Not IsNothing(movimientoActual.PreciosConfig) And Not IsNothing(movimientoActual.DatosProducto) Or modoInexistente Then
            Dim precioSeleccionado As PreciosPresentacion
            Dim producto As Producto
            ' The product is kept here because its code, name and type are written to the movement
            ' below; in modoInexistente an empty Producto supplies those fields.
            If Not IsNothing(movimientoActual.PreciosConfig) And Not IsNothing(movimientoActual.DatosProducto) Then
                precioSeleccionado = movimientoActual.PreciosConfig
                producto = movimientoActual.DatosProducto
            Else
                precioSeleccionado = New PreciosPresentacion
                producto = New Producto
            End If
            If IsNothing(precioSeleccionado.ImpuestosConfig) And Not modoInexistente Then
                Return Nothing
            End If
            If movimientoActual.UnidadPresentacion = 0 Then movimientoActual.UnidadPresentacion = presentacion.Cantidad
            precioSeleccionado.CantPres = cantidadPresentaIn
            If precioSeleccionado.CantPres <= 0 Then precioSeleccionado.CantPres = 1

            Dim valorTotal As Decimal
            ' TOTAL mode works as in CalcularPrecios: the discount is added back to the given
            ' total and divided by the quantity, and a negative result gives 0.
            If tipoCalculo = "TOTAL" Then
                Dim totalTributar As Decimal = valorTotalIn
                totalTributar = totalTributar + valorDescuentoIn
                If totalTributar >= 0 Then
                    precioSeleccionado.ValorUnidad = totalTributar / precioSeleccionado.CantPres
                Else
                    precioSeleccionado.ValorUnidad = 0
                End If
            Else
                precioSeleccionado.ValorUnidad = valorUnitarioIn
                If precioSeleccionado.ValorUnidad <= 0 Then

                    Dim TipoValorDecimal As TipoValor = TipoValor.SinDefinir

                    ' When no unit price was entered, TipoDoc picks which stored value to suggest:
                    ' VE, DV and COTIZA use a list price, CO and DC the last purchase value, NP
                    ' the reference cost and TB the product cost. Any other code keeps SinDefinir,
                    ' which suggests 0.
                    If TipoDoc = "VE" Or TipoDoc = "DV" Or TipoDoc = "COTIZA" Then
                        TipoValorDecimal = TipoValor.ValorVenta
                    ElseIf TipoDoc = "CO" Or TipoDoc = "DC" Then
                        TipoValorDecimal = TipoValor.UltimoValorCompra
                    ElseIf TipoDoc = "NA" Then
                        ' For NA the side of the line decides: "D" lines use the last purchase
                        ' value and "C" lines the product cost. DC must already be set, because
                        ' this method never assigns DC for NA documents.
                        If movimientoActual.DC = "D" Then
                            TipoValorDecimal = TipoValor.UltimoValorCompra
                        ElseIf movimientoActual.DC = "C" Then
                            TipoValorDecimal = TipoValor.CostoProducto
                        End If

                    ElseIf TipoDoc = "NP" Then
                        TipoValorDecimal = TipoValor.CostoReferencia
                    ElseIf TipoDoc = "TB" Then
                        TipoValorDecimal = TipoValor.CostoProducto
                    End If
                    Dim valorTipoPrecio As Decimal
                    'Determinar el valor sugerido
                    If TipoValorDecimal = TipoValor.ValorVenta Then
                        ' MostrarF8 values 0, 1 and 2 select the minimum, middle and maximum list
                        ' price; any other value leaves the suggestion at 0.
                        If ParametrosInventario.MostrarF8 = 0 Then
                            valorTipoPrecio = precioSeleccionado.PrecioMinimo
                        ElseIf ParametrosInventario.MostrarF8 = 1 Then
                            valorTipoPrecio = precioSeleccionado.PrecioMedio
                        ElseIf ParametrosInventario.MostrarF8 = 2 Then
                            valorTipoPrecio = precioSeleccionado.PrecioMaximo
                        End If
                        ' The invoice rounding factor applies only to suggested sale prices, and
                        ' only when the caller sets aplicarRedondeo.
                        If ParametrosInventario.RedondearFactura > 0 And aplicarRedondeo Then
                            valorTipoPrecio = VelraRo.Helper.RedondearEnMultiplos(valorTipoPrecio, ParametrosInventario.RedondearFactura)
                        End If
                    ElseIf TipoValorDecimal = TipoValor.CostoProducto Then
                        valorTipoPrecio = precioSeleccionado.CostoProducto
                    ElseIf TipoValorDecimal = TipoValor.UltimoValorCompra Then
                        valorTipoPrecio = precioSeleccionado.UltValCompra
                    ElseIf TipoValorDecimal = TipoValor.CostoReferencia Then
                        valorTipoPrecio = precioSeleccionado.CostodeReferencia
                    Else
                        valorTipoPrecio = 0
                    End If

                    If TipoDoc = "CO" Then
                        aplicarRedondeo = True
                        ParametrosInventario.RedondearFactura = 1
                    End If

                    ' As in CalcularPrecios, the suggestion is made tax-inclusive. Here the tax on
                    ' one unit is worked out with the company, the customer and the document type,
                    ' so any tax those rules exclude is not added, and NA, NP and TB get no tax at
                    ' all.
                    If precioSeleccionado.PrecioIncluyeIva Then
                        precioSeleccionado.ValorUnidad = valorTipoPrecio
                    Else
                        Dim impuestoSinIncluirValor As Decimal = CalcularValorImpuestos(valorTipoPrecio, movimientoActual, presentacion, Empresa:=EmpresaIngreso, Tercero:=Tercero, TipoDoc:=TipoDoc)
                        precioSeleccionado.ValorUnidad = valorTipoPrecio + impuestoSinIncluirValor
                    End If

                End If
                ' Unlike CalcularPrecios, tipoRedondeo here rounds the unit price whether it was
                ' entered or suggested.
                If tipoRedondeo > 0 Then
                    precioSeleccionado.ValorUnidad = VelraRo.Helper.RedondearEnMultiplos(precioSeleccionado.ValorUnidad, tipoRedondeo)
                End If
            End If
            ' Gross tax-inclusive total before discount, quantity times unit price.
            valorTotal = precioSeleccionado.CantPres * precioSeleccionado.ValorUnidad

            If tipoCalculo = "PORCENTAJE" Then
                Decimal.TryParse(precioSeleccionado.PorcDescuento, porcDescuentoIn)
                ' The percentage is capped at 100 and then at the configured maximum discount
                ' before the amount is derived from the gross total.
                If precioSeleccionado.PorcDescuento > 100 Then precioSeleccionado.PorcDescuento = 100
                If precioSeleccionado.PorcDescuento > ParametrosInventario.PorcentajeMaxDescuento Then
                    precioSeleccionado.PorcDescuento = ParametrosInventario.PorcentajeMaxDescuento
                End If
                precioSeleccionado.Descuento = valorTotal * (precioSeleccionado.PorcDescuento / 100)

            ElseIf tipoCalculo = "VALOR" Then
                Decimal.TryParse(precioSeleccionado.Descuento, valorDescuentoIn)
                If precioSeleccionado.Descuento > valorTotal Then
                    precioSeleccionado.Descuento = valorTotal
                End If
                ' The derived percentage is checked against the maximum discount, and both figures
                ' are cut back when it is exceeded: 3000 off 10000 is 30%, which a 20% limit turns
                ' into 20% and 2000. A zero or negative total gives 0%.
                If valorTotal > 0 Then
                    precioSeleccionado.PorcDescuento = (precioSeleccionado.Descuento * 100) / valorTotal
                    If precioSeleccionado.PorcDescuento > ParametrosInventario.PorcentajeMaxDescuento Then
                        precioSeleccionado.PorcDescuento = ParametrosInventario.PorcentajeMaxDescuento
                        precioSeleccionado.Descuento = valorTotal * (precioSeleccionado.PorcDescuento / 100)
                    End If
                Else
                    precioSeleccionado.PorcDescuento = 0
                End If

            Else
                Decimal.TryParse(precioSeleccionado.PorcDescuento, porcDescuentoIn)
                Decimal.TryParse(precioSeleccionado.Descuento, valorDescuentoIn)
            End If

            ' Net of discount and still tax-inclusive; the taxes are extracted from this value.
            valorTotal = valorTotal - precioSeleccionado.Descuento

            If Not modoInexistente Then
                ' NP documents take the tax amount as given and also store it on the movement's
                ' price config, without calculating it.
                If TipoDoc = "NP" Then
                    precioSeleccionado.ValorImpuestos = valorImpuestosIn
                    movimientoActual.PreciosConfig.ValorImpuestos = precioSeleccionado.ValorImpuestos
                Else
                    ' Taxes are extracted from the discounted total under the company, customer
                    ' and document rules; fixed per-unit taxes scale with CantPres, and a second
                    ' IVA entry sets errorImp.
                    precioSeleccionado.ValorImpuestos = CalcularValorImpuestos(valorTotal, movimientoActual, presentacion,
                                                                               True, precioSeleccionado.CantPres, True, errorImp,
                                                                               Empresa:=EmpresaIngreso, Tercero:=Tercero, TipoDoc:=TipoDoc)
                End If
            Else
                precioSeleccionado.ValorImpuestos = valorImpuestosIn
            End If

            ' Kept to cents before the net subtotal is derived from it.
            precioSeleccionado.ValorImpuestos = Math.Round(precioSeleccionado.ValorImpuestos, 2)

            ' The movement is written only when there is no tax error; otherwise Nothing is
            ' returned and the identity, quantity and value fields below keep their earlier
            ' values.
            If String.IsNullOrWhiteSpace(errorImp) Then
                precioSeleccionado.SubtotalConImpuestos = valorTotal
                precioSeleccionado.SubtotalSinImpuestos = precioSeleccionado.SubtotalConImpuestos - precioSeleccionado.ValorImpuestos

                ' In normal mode the line records the product code, presentation and price list,
                ' and UnidadPresentacion is reset from the presentation, replacing any earlier
                ' value. For a product that does not exist, the identity is blanked and
                ' UnidadPresentacion is set to 1.
                If Not modoInexistente Then
                    movimientoActual.Producto = producto.Codigo
                    movimientoActual.CodigoPresentacion = presentacion.CodigoPresentacion
                    movimientoActual.Presenta = presentacion.Descripcion
                    movimientoActual.UnidadPresentacion = presentacion.Cantidad
                    movimientoActual.ListaPrecio = movimientoActual.PreciosConfig.NumeroLista
                Else
                    movimientoActual.Producto = ""
                    movimientoActual.CodigoPresentacion = 0
                    movimientoActual.Presenta = ""
                    movimientoActual.UnidadPresentacion = 1
                End If
                movimientoActual.NombreProducto = producto.Nombre
                ' A description already on the line is kept; otherwise the product name is used.
                movimientoActual.ProductoDescripcion = IIf(String.IsNullOrWhiteSpace(movimientoActual.ProductoDescripcion), producto.Nombre, movimientoActual.ProductoDescripcion)
                movimientoActual.CantidadPresentacion = precioSeleccionado.CantPres
                ' Cantidad is in base units: 3 presentations of 12 give 36. In modoInexistente
                ' UnidadPresentacion is 1, so Cantidad equals CantidadPresentacion.
                movimientoActual.Cantidad = movimientoActual.CantidadPresentacion * movimientoActual.UnidadPresentacion

                movimientoActual.PorcentajeDescuento = precioSeleccionado.PorcDescuento
                movimientoActual.ValorDescuento = precioSeleccionado.Descuento

                Dim SubTotalTemp As Decimal = 0

                ' SubTotalTemp is the value booked below. In normal mode it is the tax-excluded
                ' subtotal read back from PreciosConfig, which is the object just filled. In
                ' modoInexistente it is valorTotal as computed above.
                If Not modoInexistente Then
                    movimientoActual.ValorIva = movimientoActual.PreciosConfig.ValorImpuestos
                    SubTotalTemp = movimientoActual.PreciosConfig.SubtotalSinImpuestos
                    movimientoActual.PrecioSinPromo = movimientoActual.PreciosConfig.SubtotalSinImpuestos
                    movimientoActual.ValUnidadOriginal = movimientoActual.PreciosConfig.ValorUnidad
                Else
                    movimientoActual.ValUnidadOriginal = movimientoActual.PreciosConfig.ValorUnidad
                    movimientoActual.ValorIva = movimientoActual.PreciosConfig.ValorImpuestos
                    SubTotalTemp = valorTotal
                End If

                ' Where the value lands depends on the document. An empty TipoDoc, VE and DV put
                ' it in ValorVenta, and VE and DV also cost the line at reference cost times base
                ' quantity: 800 times 36 units gives 28800. NP records the subtotal plus IVA as
                ' Costo. Other documents book type "P" products as Costo and everything else,
                ' including products that do not exist, as ValorVenta.
                If String.IsNullOrWhiteSpace(TipoDoc) Then
                    movimientoActual.ValorVenta = SubTotalTemp
                Else
                    If TipoDoc = "VE" Or TipoDoc = "DV" Then
                        movimientoActual.ValorVenta = SubTotalTemp
                        movimientoActual.Costo = movimientoActual.PreciosConfig.CostodeReferencia * movimientoActual.Cantidad
                    ElseIf TipoDoc = "NP" Then
                        movimientoActual.Costo = SubTotalTemp + movimientoActual.ValorIva
                    Else
                        If Not modoInexistente Then
                            If producto.TipoProducto = "P" Then
                                movimientoActual.Costo = SubTotalTemp
                            Else
                                movimientoActual.ValorVenta = SubTotalTemp
                            End If
                        Else
                            movimientoActual.ValorVenta = SubTotalTemp
                        End If
                    End If
                End If

                ' Costo is rounded to cents on every successful call, including when this call did
                ' not change it.
                movimientoActual.Costo = Math.Round(movimientoActual.Costo, 2)

                ' The debit/credit side is fixed by the document type; NA, TB, COTIZA and any
                ' other code keep the DC the line already had, which the NA price choice above
                ' reads.
                Select Case TipoDoc
                    Case "VE"
                        movimientoActual.DC = "C"
                    Case "CO"
                        movimientoActual.DC = "D"
                    Case "DV"
                        movimientoActual.DC = "D"
                    Case "DC"
                        movimientoActual.DC = "C"
                    Case "NP"
                        movimientoActual.DC = "C"
                End Select

                Return precioSeleccionado
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Builds a price configuration without the server, from the cached ApiFacturacion product and
    ''' presentation lists. Price sources are tried in order and the first with a positive value
    ''' wins. The presentation's own values are used as they are, while per-unit product values are
    ''' multiplied by the presentation's unit count. When no source applies, the result is an empty
    ''' PreciosPresentacion carrying only the product's tax profile.
    ''' </summary>
    Public Function PrecioProductoOffline(
                         ByVal prod As String,
                         ByVal presenta As Integer,
                         ByVal parametrosInventario As ParametrosGeneralesInv,
                         ByVal bodega As Integer
                         ) As PreciosPresentacion
        ' First throws InvalidOperationException when the product or presentation is missing from
        ' the cached lists, so callers must pass codes that are already loaded.
        Dim producto As Producto = ApiFacturacion.ListaProductos.First(Function(p) p.Codigo = prod)
        Dim presentacion As Presentacion = ApiFacturacion.ListaPresentaciones.First(
                        Function(pre)
                            Return pre.Producto = prod And
                                pre.CodigoPresentacion = presenta
                        End Function)
        Dim precioSeleccionado As PrecioCalculado = Nothing
        If IsNothing(precioSeleccionado) Then
            ' First source: the presentation's own price fills all three levels and keeps the
            ' product's IVA-included flag.
            If presentacion.Valor > 0 Then
                precioSeleccionado = New PrecioCalculado With {
                    .PrecioMinimo = presentacion.Valor,
                    .PrecioMedio = presentacion.Valor,
                    .PrecioMaximo = presentacion.Valor,
                    .UltValCompra = presentacion.UltimoValorCompra,
                    .CostoPromedio = producto.CostoPromedio,
                    .PrecioIncluyeIva = producto.PrecioIncluyeIva,
                    .NumeroLista = 0
                }
            ElseIf producto.PrecioMinimo > 0 And producto.PrecioVenta > 0 And producto.PrecioMaximo > 0 Then
                ' Second source, used only when all three product list prices are positive: they
                ' are per unit, so a box of 12 with a 1000 minimum gets 12000.
                precioSeleccionado = New PrecioCalculado With {
                    .PrecioMinimo = producto.PrecioMinimo * presentacion.Cantidad,
                    .PrecioMedio = producto.PrecioVenta * presentacion.Cantidad,
                    .PrecioMaximo = producto.PrecioMaximo * presentacion.Cantidad,
                    .CostoPromedio = producto.CostoPromedio,
                    .PrecioIncluyeIva = producto.PrecioIncluyeIva,
                    .UltValCompra = presentacion.UltimoValorCompra,
                    .NumeroLista = 0
                }
            ElseIf presentacion.UltimoValorVenta > 0 Then
                ' Third source: the presentation's last sale value times its unit count. This
                ' source and the next three mark prices as not including IVA.
                precioSeleccionado = New PrecioCalculado With {
                    .PrecioMinimo = presentacion.UltimoValorVenta * presentacion.Cantidad,
                    .PrecioMedio = presentacion.UltimoValorVenta * presentacion.Cantidad,
                    .PrecioMaximo = presentacion.UltimoValorVenta * presentacion.Cantidad,
                    .UltValCompra = presentacion.UltimoValorCompra,
                    .CostoPromedio = producto.CostoPromedio,
                    .PrecioIncluyeIva = False,
                    .NumeroLista = 0
                }
            ElseIf presentacion.UltimoValorCompra > 0 Then
                ' Fourth source: the last purchase value plus the presentation's margin
                ' percentage, where a zero or negative Renta adds nothing; 1000 with a Renta of 30
                ' gives 1300.
                Dim porUtilidad = If(presentacion.Renta <= 0, 0, (presentacion.UltimoValorCompra * (presentacion.Renta / 100)))
                precioSeleccionado = New PrecioCalculado With {
                    .PrecioMinimo = presentacion.UltimoValorCompra + porUtilidad,
                    .PrecioMedio = presentacion.UltimoValorCompra + porUtilidad,
                    .PrecioMaximo = presentacion.UltimoValorCompra + porUtilidad,
                    .UltValCompra = presentacion.UltimoValorCompra,
                    .CostoPromedio = producto.CostoPromedio,
                    .PrecioIncluyeIva = False,
                    .NumeroLista = 0
                }
            ElseIf producto.UltimoValorVenta > 0 Then
                ' Fifth source: the product's last sale value, used without multiplying by the
                ' presentation's unit count.
                precioSeleccionado = New PrecioCalculado With {
                    .PrecioMinimo = producto.UltimoValorVenta,
                    .PrecioMedio = producto.UltimoValorVenta,
                    .PrecioMaximo = producto.UltimoValorVenta,
                    .CostoPromedio = producto.CostoPromedio,
                    .UltValCompra = presentacion.UltimoValorCompra,
                    .PrecioIncluyeIva = False,
                    .NumeroLista = 0
                }
            ElseIf producto.UltimoValorCompra > 0 Then
                ' Sixth source: the product's last purchase value, scaled to the presentation's
                ' unit count.
                precioSeleccionado = New PrecioCalculado With {
                    .PrecioMinimo = producto.UltimoValorCompra * presentacion.Cantidad,
                    .PrecioMedio = producto.UltimoValorCompra * presentacion.Cantidad,
                    .PrecioMaximo = producto.UltimoValorCompra * presentacion.Cantidad,
                    .CostoPromedio = producto.CostoPromedio,
                    .UltValCompra = presentacion.UltimoValorCompra,
                    .PrecioIncluyeIva = False,
                    .NumeroLista = 0
                }
            ElseIf bodega > 0 Then
                'Obtener el ultimo costo de la bodega configurada
                Dim bodegas As List(Of ProductoBodega) = producto.ExistenciasBodegas.Where(Function(b) b.CodBodega = bodega).ToList
                ' Last source: the configured warehouse's average unit value, ValorFinal /
                ' CantidadFinal rounded to cents, scaled to the presentation and marked as
                ' including IVA. 50000 over 200 units gives 250, or 3000 for a box of 12. Both
                ' figures must be non-zero, so a warehouse with no stock or no value gives no
                ' price.
                If bodegas.Count > 0 Then
                    Dim bodegaPrd As ProductoBodega = bodegas.First
                    If bodegaPrd.ValorFinal <> 0 And bodegaPrd.CantidadFinal <> 0 Then
                        Dim valorUnidad As Decimal = Math.Round(bodegaPrd.ValorFinal / bodegaPrd.CantidadFinal, 2)
                        precioSeleccionado = New PrecioCalculado With {
                                .PrecioMinimo = valorUnidad * presentacion.Cantidad,
                                .PrecioMedio = valorUnidad * presentacion.Cantidad,
                                .PrecioMaximo = valorUnidad * presentacion.Cantidad,
                                .UltValCompra = presentacion.UltimoValorCompra,
                                .CostoPromedio = producto.CostoPromedio,
                                .PrecioIncluyeIva = True,
                                .NumeroLista = 0
                            }
                    End If
                End If
                'Si No hay bodega se ignora el precio (sera inexistente)

            End If
        Else
            precioSeleccionado.UltValCompra = IIf(presentacion.UltimoValorCompra > 0, presentacion.UltimoValorCompra, producto.UltimoValorCompra)
        End If

        Dim precioSinImpuestos As PreciosPresentacion = New PreciosPresentacion
        ' A found price gets its tax-inclusive variants computed. Otherwise
        ' CalcularValorPerfilImpuestoOffline runs only so that each IVA entry of the profile gets
        ' its IvaTipo attached, and its return value is discarded.
        If Not IsNothing(precioSeleccionado) Then
            precioSinImpuestos = CalcularPrecioFinalVentasOffline(precioSeleccionado, producto, bodega)
        Else
            precioSinImpuestos.ImpuestosConfig = producto.Impuesto
            CalcularValorPerfilImpuestoOffline(0, precioSinImpuestos.ImpuestosConfig)
        End If
        Return precioSinImpuestos
    End Function
    ''' <summary>
    ''' Turns a PrecioCalculado into a PreciosPresentacion. A Newtonsoft JSON round trip copies
    ''' every property whose name matches, and the remaining fields are then set or computed here.
    ''' The tax-inclusive prices come from the product's tax profile, the NO_PROMO fields receive
    ''' the same figures as the regular ones, and editing is allowed.
    ''' </summary>
    Public Function CalcularPrecioFinalVentasOffline(ByVal precio As PrecioCalculado, producto As Producto, Optional ByVal bodega As Integer = 0) As PreciosPresentacion
        Dim precioSinImpuestos As PreciosPresentacion = JsonConvert.DeserializeObject(Of PreciosPresentacion)(JsonConvert.SerializeObject(precio))

        precioSinImpuestos.PrecioMinimo = precio.PrecioMinimo
        precioSinImpuestos.PrecioMedio = precio.PrecioMedio
        precioSinImpuestos.PrecioMaximo = precio.PrecioMaximo
        precioSinImpuestos.UltValCompra = precio.UltValCompra
        ' CostoProducto takes the average cost from CostoPromedio.
        precioSinImpuestos.CostoProducto = precio.CostoPromedio

        ' Each price level goes through the offline profile calculation separately, and each call
        ' also attaches IvaTipo to the profile entries.
        precioSinImpuestos.PrecioMinimoConImpuestos = CalcularValorPerfilImpuestoOffline(precioSinImpuestos.PrecioMinimo, producto.Impuesto)
        precioSinImpuestos.PrecioMedioConImpuestos = CalcularValorPerfilImpuestoOffline(precioSinImpuestos.PrecioMedio, producto.Impuesto)
        precioSinImpuestos.PrecioMaximoConImpuestos = CalcularValorPerfilImpuestoOffline(precioSinImpuestos.PrecioMaximo, producto.Impuesto)
        precioSinImpuestos.PermiteModificar = True

        precioSinImpuestos.PrecioMinimo_NO_PROMO = precio.PrecioMinimo
        precioSinImpuestos.PrecioMedio_NO_PROMO = precio.PrecioMedio
        precioSinImpuestos.PrecioMaximo_NO_PROMO = precio.PrecioMaximo
        precioSinImpuestos.PrecioMinimoConImpuestos_NO_PROMO = precioSinImpuestos.PrecioMinimoConImpuestos
        precioSinImpuestos.PrecioMedioConImpuestos_NO_PROMO = precioSinImpuestos.PrecioMedioConImpuestos
        precioSinImpuestos.PrecioMaximoConImpuestos_NO_PROMO = precioSinImpuestos.PrecioMaximoConImpuestos
        precioSinImpuestos.ImpuestosConfig = producto.Impuesto

        ' With a warehouse, the reference cost becomes that warehouse's average unit value,
        ' ValorFinal / CantidadFinal rounded to cents; otherwise CostodeReferencia keeps whatever
        ' the JSON copy gave it.
        If bodega > 0 Then
            'Obtener el ultimo costo de la bodega configurada
            Dim bodegas As List(Of ProductoBodega) = producto.ExistenciasBodegas.Where(Function(b) b.CodBodega = bodega).ToList
            If bodegas.Count > 0 Then
                Dim bodegaPrd As ProductoBodega = bodegas.First
                If bodegaPrd.ValorFinal <> 0 And bodegaPrd.CantidadFinal <> 0 Then
                    precioSinImpuestos.CostodeReferencia = Math.Round(bodegaPrd.ValorFinal / bodegaPrd.CantidadFinal, 2)
                End If
            End If
        End If

        Return precioSinImpuestos
    End Function

    Public Function CalcularValorPerfilImpuestoOffline(valor As Decimal, ByVal impuestos As PerfilImpuesto)
        For Each impC As PerfilImpuestoConfiguracion In impuestos.PerfilImpConfig
            If impC.Clase = "I" Then
                Dim iva As IvaTipo = ApiFacturacion.ListaIvaTipos.First(Function(i) i.CodIva = impC.CodigoTipoImpuesto)
                impC.TipoIva = iva
                ' Only types whose EstadoIva is "V" change the value; PorceVentas is applied as a
                ' percentage of the running value.
                If iva.EstadoIva = "V" Then
                    valor = valor + ((valor) * (iva.PorceVentas / 100))
                End If
            End If
        Next
        Return valor
    End Function

    Public Function CalcularValorImpuestos(ByVal base As Decimal, ByRef movimientoActual As MovimientoInventario, ByVal presentacion As Presentacion, Optional ByVal baseIncluyeImpuestos As Boolean = False, Optional ByVal cantidad As Decimal = 1, Optional calcularMovimiento As Boolean = False, Optional ByRef errorImp As String = "", Optional ByVal modoInexistente As Boolean = False, Optional ByVal responsableIva As Boolean = True, Optional ByVal Empresa As VelraRo.Empresa = Nothing, Optional ByVal Tercero As BelneLio.Cliente = Nothing, Optional ByVal TipoDoc As String = "VE") As Decimal

        ' In modoInexistente the method returns 0 at once and leaves the movement's tax list
        ' untouched.
        If modoInexistente Then Return 0
        Dim valorImpuestos As Decimal = 0
        Dim TotalImpPrecentage As Decimal = 0
        Dim TotalImpFixed As Decimal = 0
        ' The list is replaced on every call, so entries from an earlier calculation never pile
        ' up.
        movimientoActual.ImpuestosMovimiento = New List(Of MovimientoInventarioImpuesto)
        Dim precioSeleccionado As PreciosPresentacion = movimientoActual.PreciosConfig
        For Each impp As PerfilImpuestoConfiguracion In precioSeleccionado.ImpuestosConfig.PerfilImpConfig
            Dim impuestoAdd As New MovimientoInventarioImpuesto
            impuestoAdd.ClaseImpuesto = impp.Clase
            impuestoAdd.CodigoImpuesto = impp.CodigoTipoImpuesto
            If impp.Clase = "I" Then
                Dim iva As IvaTipo = impp.TipoIva

                'Revisar si aplica en la factura con valor de le empresa y del tercero
                If String.IsNullOrWhiteSpace(iva.ClaseDIAN) Then
                    If iva.ClaseImp = 0 Then
                        impuestoAdd.ClaseDian = "01"
                    Else
                        impuestoAdd.ClaseDian = "04"
                    End If
                Else
                    impuestoAdd.ClaseDian = iva.ClaseDIAN.Trim
                End If
                impuestoAdd.Descripcion = iva.NomIva


                Dim agregarImpuesto As Boolean = True

                ' Inclusion starts as True and is then narrowed by customer flags, then company
                ' liability, then document type, and, only when neither company nor customer is
                ' given, by the responsableIva argument.
                If Not IsNothing(Tercero) Then
                    ' A customer marked NoFacIVA is not charged "01" taxes on VE, DV or COTIZA
                    ' documents.
                    If Tercero.NoFacIVA And (TipoDoc = "VE" Or TipoDoc = "DV" Or TipoDoc = "COTIZA") And impuestoAdd.ClaseDian = "01" Then
                        agregarImpuesto = False
                    End If
                    If TipoDoc = "CO" Or TipoDoc = "DC" And impuestoAdd.ClaseDian = "01" Then
                        agregarImpuesto = Tercero.ResponsableIVA
                    End If
                End If

                If Not IsNothing(Empresa) Then
                    ' A company not liable for IVA drops "01" taxes, and one not liable for
                    ' impoconsumo drops classes "02", "04" and "22".
                    If Not Empresa.ResponsableIVA And impuestoAdd.ClaseDian = "01" Then
                        agregarImpuesto = False
                    End If
                    If Not Empresa.ResponsableImpoconsumo And (impuestoAdd.ClaseDian = "02" Or impuestoAdd.ClaseDian = "04" Or impuestoAdd.ClaseDian = "22") Then
                        agregarImpuesto = False
                    End If
                End If
                ' NA, NP and TB documents never carry taxes, whatever the status of the company or
                ' customer.
                If TipoDoc = "NA" Or TipoDoc = "NP" Or TipoDoc = "TB" Then
                    agregarImpuesto = False
                End If
                If IsNothing(Tercero) And IsNothing(Empresa) Then
                    If Not responsableIva And impuestoAdd.ClaseDian = "01" Then
                        agregarImpuesto = False
                    End If
                End If

                If agregarImpuesto Then
                    ' VE, DV and COTIZA use the sale rate PorceVentas when it is positive;
                    ' otherwise, and for every other document, PorceIva is used. FormaAplica
                    ' decides whether the factor is a percentage or a fixed amount. When neither
                    ' rate is positive, the entry is still added but adds nothing to the totals.
                    If iva.PorceVentas > 0 And (TipoDoc = "VE" Or TipoDoc = "DV" Or TipoDoc = "COTIZA") Then
                        impuestoAdd.FactorAplica = iva.PorceVentas
                        If iva.FormaAplica = FormaValor.Valor Then
                            impuestoAdd.EsPorcentaje = False
                            TotalImpFixed = TotalImpFixed + iva.PorceVentas
                        ElseIf iva.FormaAplica = FormaValor.Porcentaje Then
                            impuestoAdd.EsPorcentaje = True
                            TotalImpPrecentage = TotalImpPrecentage + iva.PorceVentas
                        End If
                    ElseIf iva.PorceIva > 0 Then
                        impuestoAdd.FactorAplica = iva.PorceIva
                        If iva.FormaAplica = FormaValor.Valor Then
                            impuestoAdd.EsPorcentaje = False
                            TotalImpFixed = TotalImpFixed + iva.PorceIva
                        ElseIf iva.FormaAplica = FormaValor.Porcentaje Then
                            impuestoAdd.EsPorcentaje = True
                            TotalImpPrecentage = TotalImpPrecentage + iva.PorceIva
                        End If
                    End If
                    movimientoActual.ImpuestosMovimiento.Add(impuestoAdd)
                End If

            End If

        Next
        ' Fixed amounts are per unit, so they scale with cantidad: 50 per unit over 3 units gives
        ' 150. cantidad defaults to 1.
        TotalImpFixed = Math.Round(TotalImpFixed * cantidad, 2)

        Dim BaseCalculoImpuesto As Decimal = 0
        Dim DescuentoNoBase As Decimal = 0
        ' VrNoBase is taken off the base before taxing, but only when a presentation was passed: a
        ' base of 12000 with a VrNoBase of 100 is taxed on 11900.
        If Not IsNothing(presentacion) Then
            If movimientoActual.VrNoBase > 0 Then
                base -= movimientoActual.VrNoBase
            End If
        End If

        ' Inclusive base: the fixed amounts come off first, then the percentage part is divided
        ' out. 11950 with one fixed 50 and 19% gives 11900, a net of 10000 and a total tax of
        ' 1950.
        If baseIncluyeImpuestos Then

            BaseCalculoImpuesto = base - TotalImpFixed
            DescuentoNoBase = BaseCalculoImpuesto / (1 + (TotalImpPrecentage / 100))
            valorImpuestos = base - DescuentoNoBase
            valorImpuestos = Math.Round(valorImpuestos, 2)
        Else
            ' Exclusive base: the summed percentage is applied to the base and the fixed amounts
            ' are added, so 10000 at 19% plus 50 gives 1950. In this branch BaseCalculoImpuesto
            ' holds only the percentage tax.
            DescuentoNoBase = base
            valorImpuestos = Math.Round(DescuentoNoBase * (TotalImpPrecentage / 100), 2)
            BaseCalculoImpuesto = valorImpuestos
            valorImpuestos = valorImpuestos + TotalImpFixed
        End If


        ' Percentage entries are taxed on the net base DescuentoNoBase at their own rate and
        ' rounded to cents one by one, so their sum can differ by a cent from the total above.
        ' Fixed entries store BaseCalculoImpuesto as their base and their factor as their value.
        For Each impM As MovimientoInventarioImpuesto In movimientoActual.ImpuestosMovimiento
            If impM.EsPorcentaje Then
                impM.Base = DescuentoNoBase
                impM.Valor = Math.Round(impM.Base * (impM.FactorAplica / 100), 2)
                impM.Base = Math.Round(impM.Base, 2)
            Else
                impM.Base = Math.Round(BaseCalculoImpuesto, 2)
                impM.Valor = impM.FactorAplica
            End If

        Next
        If calcularMovimiento Then
            Dim ImpuestosMovimiento As List(Of MovimientoInventarioImpuesto) = movimientoActual.ImpuestosMovimiento.Where(Function(i) i.ClaseImpuesto = "I").ToList
            Dim ImpuestosMovimientoIVA As List(Of MovimientoInventarioImpuesto) = ImpuestosMovimiento.Where(Function(i) i.ClaseDian = "01").ToList
            ' Exactly one IVA entry sets TipoIva to its rate and TablaIva to its code, and no IVA
            ' entry clears both. More than one leaves both as they were and sets errorImp, which
            ' makes the pricing methods above return Nothing.
            If ImpuestosMovimientoIVA.Count = 1 Then
                Dim impsIva As MovimientoInventarioImpuesto = ImpuestosMovimientoIVA.First
                movimientoActual.TipoIva = ImpuestosMovimientoIVA.Sum(Function(i) i.FactorAplica)
                movimientoActual.TablaIva = impsIva.CodigoImpuesto
            ElseIf ImpuestosMovimientoIVA.Count > 0 Then
                errorImp = "El Producto tiene mas de un impuesto definido como IVA." & vbCrLf & "Esto se puede deber a una mala configuracion del perfil de impuesto o un error en el parametro DIAN del tipo de impuesto"
            Else
                movimientoActual.TipoIva = 0
                movimientoActual.TablaIva = 0
            End If

            Dim ImpuestosMovimientoDiferentesIVA = ImpuestosMovimiento.Where(Function(i) i.ClaseDian <> "01").ToList
            If ImpuestosMovimientoDiferentesIVA.Count > 0 Then
                Dim impOtros As MovimientoInventarioImpuesto = ImpuestosMovimientoDiferentesIVA.First 'En teoria solo hay uno 
                movimientoActual.TablaConsumo = impOtros.CodigoImpuesto
                movimientoActual.ValorOtroImpuesto = ImpuestosMovimientoDiferentesIVA.Sum(Function(i) i.Valor)
            Else
                movimientoActual.TablaConsumo = 0
                movimientoActual.ValorOtroImpuesto = 0
            End If
        End If



        Return valorImpuestos
    End Function
    ''' <summary>
    ''' Fills a quotation RTF template by plain text replacement of bracketed placeholders. Customer
    ''' data comes from TerceroObjeto, falling back to the quotation's own fields, and office
    ''' details, company details and the item table are added. OficinaObjeto and EmpresaObjeto must
    ''' be set. With no declared return type, the function returns an Object holding the string.
    ''' </summary>
    Public Function ReemplazarDatosPlantillaCotizacion(textoRTF As String, Cotizacion As CotizacionConsulta)
        ' A missing customer object is replaced by an empty Cliente so the property reads below do
        ' not fail, and the quotation's own identification and name are then used.
        If IsNothing(Cotizacion.TerceroObjeto) Then Cotizacion.TerceroObjeto = New BelneLio.Cliente
        ' The customer's identification is used only when it is not blank and is greater than
        ' zero; otherwise IdentificacionCliente is used, and failing that the text INDEFINIDA.
        If Not String.IsNullOrWhiteSpace(Cotizacion.TerceroObjeto.Identificacion) And Cotizacion.TerceroObjeto.Identificacion > 0 Then
            textoRTF = textoRTF.Replace("[TerceroDocumento]", Cotizacion.TerceroObjeto.Identificacion)
        ElseIf Not String.IsNullOrWhiteSpace(Cotizacion.IdentificacionCliente) Then
            textoRTF = textoRTF.Replace("[TerceroDocumento]", Cotizacion.IdentificacionCliente)
        Else
            textoRTF = textoRTF.Replace("[TerceroDocumento]", "INDEFINIDA")
        End If
        If Not String.IsNullOrWhiteSpace(Cotizacion.TerceroObjeto.NombreTercero) Then
            textoRTF = textoRTF.Replace("[TerceroNombre]", Cotizacion.TerceroObjeto.NombreTercero)
        Else
            textoRTF = textoRTF.Replace("[TerceroNombre]", Cotizacion.NombreCliente)
        End If
        textoRTF = textoRTF.Replace("[TerceroDireccion]", Cotizacion.TerceroObjeto.DireccionConBarrio)
        textoRTF = textoRTF.Replace("[TerceroTelefonos]", Cotizacion.TerceroObjeto.TelefonosTercero)
        ' [CotizacionFecha] gets the date's default text form and [CotizacionFechaLetras] the long
        ' date, both in the current culture.
        textoRTF = textoRTF.Replace("[CotizacionFecha]", Cotizacion.Fecha)
        textoRTF = textoRTF.Replace("[CotizacionFechaLetras]", Cotizacion.Fecha.ToLongDateString)
        textoRTF = textoRTF.Replace("[CotizacionComprobante]", Cotizacion.TipoComp & "-" & Cotizacion.IdTipoComp)
        textoRTF = textoRTF.Replace("[CotizacionNumero]", Cotizacion.SecComp)
        textoRTF = textoRTF.Replace("[CotizacionAsunto]", Cotizacion.Asunto)
        textoRTF = textoRTF.Replace("[CotizacionComentario]", Cotizacion.Comentario)
        textoRTF = textoRTF.Replace("[OficinaNumero]", Cotizacion.OficinaObjeto.Codigo)
        textoRTF = textoRTF.Replace("[OficinaNombre]", Cotizacion.OficinaObjeto.Nombre)
        textoRTF = textoRTF.Replace("[OficinaCiudad]", Cotizacion.OficinaObjeto.Ciudad)
        textoRTF = textoRTF.Replace("[OficinaDireccion]", Cotizacion.OficinaObjeto.Direccion)
        textoRTF = textoRTF.Replace("[OficinaTelefonos]", Cotizacion.OficinaObjeto.TelefonosOficina)
        textoRTF = textoRTF.Replace("[EmpresaNit]", Cotizacion.EmpresaObjeto.Nit)
        textoRTF = textoRTF.Replace("[EmpresaNombre]", Cotizacion.EmpresaObjeto.Nombre)
        textoRTF = textoRTF.Replace("[EmpresaCiudad]", Cotizacion.EmpresaObjeto.Ciudad)
        textoRTF = textoRTF.Replace("[EmpresaDireccion]", Cotizacion.EmpresaObjeto.Direccion)
        textoRTF = textoRTF.Replace("[EmpresaTelefonos]", Cotizacion.EmpresaObjeto.TelefonosEmpresa)
        ' The item table is a complete RTF document of its own, inserted where [ProductosLista]
        ' stood.
        Dim tablaRtf As String = GenerarTablaRtfCotizacionMovimientos(Cotizacion.Movimientos)
        textoRTF = textoRTF.Replace("[ProductosLista]", tablaRtf)
        ' Totals use the current culture's currency format with no decimals, so cents do not
        ' appear in the printed figures.
        textoRTF = textoRTF.Replace("[ProductosDescuento]", Cotizacion.DescuentoProductos.ToString("C0"))
        textoRTF = textoRTF.Replace("[ProductosSubtotal]", Cotizacion.SubtotalProductos.ToString("C0"))
        textoRTF = textoRTF.Replace("[ProductosImpuestos]", Cotizacion.ImpuestosProductos.ToString("C0"))
        textoRTF = textoRTF.Replace("[ProductosTotal]", Cotizacion.TotalProductos.ToString("C0"))
        Return textoRTF
    End Function

    ''' <summary>
    ''' Builds the quotation's item table as a standalone RTF document string. It has a bold,
    ''' centred header row and one row per movement with item, product code, description, quantity,
    ''' presentation, unit value and line total. Cells are addressed as (column, row).
    ''' </summary>
    Public Function GenerarTablaRtfCotizacionMovimientos(movimientos As List(Of CotizacionMovimiento)) As String
        Dim columnas As Integer = 7
        Dim filas As Integer = movimientos.Count
        Dim resultado As String = ""
        Dim rtfDoc As RtfDocument = New RtfDocument()
        ' One extra row holds the headers; the table is centred and 190 mm wide, and every cell
        ' has all borders.
        Dim tTemp As RtfTable = New RtfTable(RtfTableAlign.Center, columnas, filas + 1)
        tTemp.DefaultCellStyle = New RtfTableCellStyle(RtfBorderSetting.All,
                                    New RtfParagraphFormatting() With {.IndentLeft = 50, .SpaceAfter = 100, .SpaceBefore = 100})
        tTemp.Width = TwipConverter.ToTwip(190, MetricUnit.Millimeters)
        ' Fill table FIRST ROW
        CType(tTemp(0, 0), RtfTableCell).AppendText(New RtfFormattedText("Item", RtfCharacterFormatting.Bold))
        CType(tTemp(0, 0), RtfFormattedParagraph).Formatting = New RtfParagraphFormatting(12, RtfTextAlign.Center)
        ' Column widths are converted from millimetres to twips; the description column is the
        ' only one left without an explicit width.
        tTemp.Columns(0).Width = TwipConverter.ToTwip(12, MetricUnit.Millimeters)

        CType(tTemp(1, 0), RtfTableCell).AppendText(New RtfFormattedText("Producto", RtfCharacterFormatting.Bold))
        CType(tTemp(1, 0), RtfFormattedParagraph).Formatting = New RtfParagraphFormatting(12, RtfTextAlign.Center)
        tTemp.Columns(1).Width = TwipConverter.ToTwip(18, MetricUnit.Millimeters)

        CType(tTemp(2, 0), RtfTableCell).AppendText(New RtfFormattedText("Descripción", RtfCharacterFormatting.Bold))
        CType(tTemp(2, 0), RtfFormattedParagraph).Formatting = New RtfParagraphFormatting(12, RtfTextAlign.Center)

        CType(tTemp(3, 0), RtfTableCell).AppendText(New RtfFormattedText("Cantidad", RtfCharacterFormatting.Bold))
        CType(tTemp(3, 0), RtfFormattedParagraph).Formatting = New RtfParagraphFormatting(12, RtfTextAlign.Center)
        tTemp.Columns(3).Width = TwipConverter.ToTwip(18, MetricUnit.Millimeters)

        CType(tTemp(4, 0), RtfTableCell).AppendText(New RtfFormattedText("Unidad", RtfCharacterFormatting.Bold))
        CType(tTemp(4, 0), RtfFormattedParagraph).Formatting = New RtfParagraphFormatting(12, RtfTextAlign.Center)
        tTemp.Columns(4).Width = TwipConverter.ToTwip(18, MetricUnit.Millimeters)

        CType(tTemp(5, 0), RtfTableCell).AppendText(New RtfFormattedText("Vr. Unidad", RtfCharacterFormatting.Bold))
        CType(tTemp(5, 0), RtfFormattedParagraph).Formatting = New RtfParagraphFormatting(12, RtfTextAlign.Center)
        tTemp.Columns(5).Width = TwipConverter.ToTwip(24, MetricUnit.Millimeters)

        CType(tTemp(6, 0), RtfTableCell).AppendText(New RtfFormattedText("Total", RtfCharacterFormatting.Bold))
        CType(tTemp(6, 0), RtfFormattedParagraph).Formatting = New RtfParagraphFormatting(12, RtfTextAlign.Center)
        tTemp.Columns(6).Width = TwipConverter.ToTwip(24, MetricUnit.Millimeters)
        ' Fill table TABLE BODY
        For Each movimiento As CotizacionMovimiento In movimientos
            ' Body rows start at 1 because row 0 holds the headers; each row number comes from the
            ' movement's position found with IndexOf.
            Dim enSegundaFila As Integer = movimientos.IndexOf(movimiento) + 1

            CType(tTemp(0, enSegundaFila), RtfTableCell).AppendText(movimiento.Item)
            CType(tTemp(0, enSegundaFila), RtfFormattedParagraph).Formatting =
                                    New RtfParagraphFormatting(10, RtfTextAlign.Center)

            CType(tTemp(1, enSegundaFila), RtfTableCell).AppendText(movimiento.Producto)
            CType(tTemp(1, enSegundaFila), RtfFormattedParagraph).Formatting =
                                    New RtfParagraphFormatting(10, RtfTextAlign.Left)
            CType(tTemp(1, enSegundaFila), RtfFormattedParagraph).Formatting.IndentLeft = 50

            CType(tTemp(2, enSegundaFila), RtfTableCell).AppendText(movimiento.Nombre)
            CType(tTemp(2, enSegundaFila), RtfFormattedParagraph).Formatting =
                                    New RtfParagraphFormatting(10, RtfTextAlign.Left)
            CType(tTemp(2, enSegundaFila), RtfFormattedParagraph).Formatting.IndentLeft = 50

            CType(tTemp(3, enSegundaFila), RtfTableCell).AppendText(movimiento.CantidadPresentacion)
            CType(tTemp(3, enSegundaFila), RtfFormattedParagraph).Formatting =
                                    New RtfParagraphFormatting(10, RtfTextAlign.Center)

            CType(tTemp(4, enSegundaFila), RtfTableCell).AppendText(movimiento.DescPresenta)
            CType(tTemp(4, enSegundaFila), RtfFormattedParagraph).Formatting =
                                    New RtfParagraphFormatting(10, RtfTextAlign.Center)

            ' Money columns use the current culture's currency format without decimals and are
            ' right-aligned with a right indent.
            CType(tTemp(5, enSegundaFila), RtfTableCell).AppendText(movimiento.ValorUnidad.ToString("C0"))
            CType(tTemp(5, enSegundaFila), RtfFormattedParagraph).Formatting =
                                    New RtfParagraphFormatting(10, RtfTextAlign.Right)
            CType(tTemp(5, enSegundaFila), RtfFormattedParagraph).Formatting.IndentRight = 50

            CType(tTemp(6, enSegundaFila), RtfTableCell).AppendText(movimiento.ValorTotalFinal.ToString("C0"))
            CType(tTemp(6, enSegundaFila), RtfFormattedParagraph).Formatting =
                                    New RtfParagraphFormatting(10, RtfTextAlign.Right)
            CType(tTemp(6, enSegundaFila), RtfFormattedParagraph).Formatting.IndentRight = 50
        Next

        ' The table is the document's only content; RtfWriter writes it into an in-memory
        ' StringWriter, whose text is returned.
        rtfDoc.Contents.AddRange(New RtfDocumentContentBase() {tTemp})
        Dim rtfString As RtfWriter = New RtfWriter()

        Using textWriter As TextWriter = New StringWriter()
            rtfString.Write(textWriter, rtfDoc)
            resultado = textWriter.ToString()
        End Using

        Return resultado
    End Function

    ''' <summary>
    ''' Looks up a product's current sale price for one unit of a presentation. It loads the pricing
    ''' inputs from the API, then runs CalcularPreciosBacked with a quantity of 1 and every value
    ''' zero, so no price, discount or tax entered by a user is imposed. Any current promotion is
    ''' applied last. An API failure is raised as a plain Exception carrying the API's message text.
    ''' </summary>
    Public Function ConsultarPrecioVenta(CodigoProducto As String, CodigoPresentacion As Integer, Oficina As Integer, Optional Tercero As Long = 0, Optional Bodega As Integer = 0, Optional aplicaTerceroIncluye As Boolean = False) As PrecioVenta
        Dim Precio As New PrecioVenta
        Dim ApiResult = ApiFacturacion.GetObjetosConsultarPrecio(CodigoProducto, CodigoPresentacion, Oficina, Tercero, Bodega)
        If ApiResult.Item1.Resultado = ApiEstado.Ok Then

            Dim ParametrosInventario As ParametrosGeneralesInv = ApiResult.Item2.ParametrosInventario
            Dim Empresa As VelraRo.Empresa = ApiResult.Item2.Empresa
            Dim TerceroCliente As BelneLio.Cliente = ApiResult.Item2.Tercero
            Dim PreciosProducto As PreciosPresentacion = ApiResult.Item2.PreciosConfiguracion
            Dim Presentacion As Presentacion = ApiResult.Item2.Presentacion
            Dim Producto As Producto = ApiResult.Item2.Producto

            ' The fresh movement carries only the price configuration and product; its DC is left
            ' unset, so the default movement type is derived from that empty value.
            Dim Movimiento As New MovimientoInventario With {
                .PreciosConfig = PreciosProducto,
                .DatosProducto = Producto
            }
            Movimiento = CalcularPreciosBacked(
                    Movimiento,
                    Empresa,
                    Presentacion,
                    ParametrosInventario,
                    1,
                    0,
                    0,
                    0,
                    0,
                    0,
                    Tercero:=TerceroCliente)

            ' The promotion is looked up for the office with a quantity of 1 at the current time;
            ' when no promotion comes back, Precio.Promocion stays unset and the final price is
            ' the unit price.
            Dim Promocion = ApiFacturacion.ConsultarPrecioPromocion(Oficina, 1, Date.Now, Producto, Presentacion, Tercero, aplicaTerceroIncluye)
            If Promocion.Item1.Resultado = ApiEstado.Ok Then
                If Not IsNothing(Promocion.Item2) Then
                    Precio.Promocion = Promocion.Item2
                    ' The promotion record gets the unit price before the promotion, as computed
                    ' above.
                    Precio.Promocion.PrecioSinPromo = Movimiento.ValUnidad
                    ' The promotion percentage is applied to the unit price, and the discount is
                    ' rounded to a whole number with Math.Round's default banker's rounding: 10%
                    ' of 11905 is 1190.5, which rounds to 1190, giving 10715.
                    If Precio.Promocion.Porcentaje > 0 Then
                        Dim ValorDescuento As Decimal = Math.Round((Promocion.Item2.Porcentaje / 100) * Movimiento.ValUnidad)
                        Precio.PrecioFinal = Movimiento.ValUnidad - ValorDescuento
                    Else
                        Precio.PrecioFinal = Movimiento.ValUnidad
                    End If
                Else
                    Precio.PrecioFinal = Movimiento.ValUnidad
                End If
            Else
                Throw New Exception(Promocion.Item1.DetalleTexto)
            End If
        Else
            Throw New Exception(ApiResult.Item1.DetalleTexto)
        End If
        Return Precio
    End Function

    ''' <summary>
    ''' Collects an identity record for this workstation: machine name, BIOS serial, manufacturer
    ''' and model through WMI, the first IPv4 address and the Windows user. Any failure in any step,
    ''' including a null WMI property or a failed DNS lookup, makes the whole result Nothing, so
    ''' callers must check for it.
    ''' </summary>
    Public Function ObtenerInformacionPC() As MaquinaFactura
        Dim MaquinaFacturacion As New MaquinaFactura
        Try
            ' Obtener el nombre de la máquina
            MaquinaFacturacion.Nombre = My.Computer.Name

            ' Obtener el serial de la computadora
            Dim serialQueryBIOS As String = "SELECT SerialNumber FROM Win32_BIOS"
            ' WMI queries go through System.Management and run only on Windows.
            Dim searcherBIOS As New Management.ManagementObjectSearcher(serialQueryBIOS)
            Dim resultsBIOS As Management.ManagementObjectCollection = searcherBIOS.Get()

            ' Only the first WMI instance is read; when the query returns none, NumSerie stays
            ' unset and no error is raised.
            For Each result As Management.ManagementObject In resultsBIOS
                MaquinaFacturacion.NumSerie = result("SerialNumber").ToString()
                Exit For ' Solo necesitamos el primer resultado
            Next

            ' Obtener el fabricante y el modelo
            Dim fabricanteQuery As String = "SELECT Manufacturer, Model FROM Win32_ComputerSystem"
            Dim searcherFabricante As New Management.ManagementObjectSearcher(fabricanteQuery)
            Dim resultsFabricante As Management.ManagementObjectCollection = searcherFabricante.Get()

            For Each result As Management.ManagementObject In resultsFabricante
                MaquinaFacturacion.Fabricante = result("Manufacturer").ToString()
                MaquinaFacturacion.Modelo = result("Model").ToString()
                Exit For ' Solo necesitamos el primer resultado
            Next

            ' Obtener la dirección IP
            MaquinaFacturacion.DireccionIP = ObtenerDireccionIP()

            ' Obtener el usuario de Windows
            MaquinaFacturacion.UsuarioWindows = Environment.UserName

        Catch ex As Exception
            MaquinaFacturacion = Nothing
        End Try
        Return MaquinaFacturacion
    End Function

    ''' <summary>
    ''' Reads a user's cash register data from &lt;user&gt;_InformacionCaja.json in the Config
    ''' folder under the application's base directory. It returns Nothing when the file is missing
    ''' or cannot be read or deserialized into InformacionCajaDIAN; the reason is only written to
    ''' the console.
    ''' </summary>
    Public Function ObtieneInformacionCajaJson(ByVal usuarioLogin As String) As InformacionCajaDIAN
        Dim InformacionCaja As InformacionCajaDIAN = Nothing
        Try
            ' Directorio donde se encuentra el archivo JSON
            Dim directorioConfig As String = String.Format("{0}Config", AppDomain.CurrentDomain.BaseDirectory)
            ' Ruta completa del archivo JSON
            Dim jsonFilePath As String = String.Format("{0}\{1}_InformacionCaja.json", directorioConfig, usuarioLogin)

            ' Verificar si el archivo existe
            If IO.File.Exists(jsonFilePath) Then
                ' Leer el archivo JSON
                Dim jsonContent As String = IO.File.ReadAllText(jsonFilePath)

                ' Deserializar el JSON en un objeto
                InformacionCaja = JsonConvert.DeserializeObject(Of InformacionCajaDIAN)(jsonContent)

            Else
                Console.WriteLine("El archivo InformacionCaja.json no existe.")
            End If
        Catch ex As Exception
            Console.WriteLine("Exception: " & ex.Message)
        End Try
        Return InformacionCaja
    End Function


    ' Función que obtiene la dirección IP del equipo
    Public Function ObtenerDireccionIP() As String
        ' Returns the first IPv4 address resolved for the host name. When there is none, it
        ' returns a message text in place of an address, which callers receive as an ordinary
        ' string. DNS errors are not caught here.
        Dim ipAddress As String = String.Empty
        Dim host As Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
        Dim direccion As System.Net.IPAddress = host.AddressList.FirstOrDefault(Function(ip As System.Net.IPAddress)
                                                                                    Return ip.AddressFamily = Net.Sockets.AddressFamily.InterNetwork
                                                                                End Function)
        If direccion IsNot Nothing Then
            ipAddress = direccion.ToString()
        Else
            ipAddress = "Dirección IP no encontrada"
        End If

        Return ipAddress
    End Function

End Module
