' Controls which price, tax, discount and comment fields of an inventory movement line are
' visible, and recomputes the line's prices. Each Permite* setter stores its flag and re-runs
' AjustarControles, which sets grid column widths and text box visibility from those flags
' together with _PermiteValores, _PermiteDescuentos and _PermiteComentario. CalcularPrecios is the
' pricing path. It reads the current movement, presentation, document type and movement type, and
' CrearPrecioParams packs these with the controls' current values into a CalcularPrecioParams.
' CalcularPrecioUseCase.CalcularPrecio computes the result, which is written back into the text
' boxes and into the "previous" fields that the next call compares against. While
' ocupadoCalculandoPrecio is set, any further call to CalcularPrecios returns without work.
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows

Partial Public Class ctrlMovimientoItem
    Inherits System.Windows.Controls.UserControl
    Implements IObserver


    ''' <summary>
    ''' Every Permite* setter re-applies the whole layout, so setting several flags in a row runs
    ''' AjustarControles once per flag; only the final combination of flags determines what is
    ''' shown.
    ''' </summary>
    Public Property PermiteModificarNombreProducto As Boolean
        Get
            Return _PermiteModificarNombreProducto
        End Get
        Set(value As Boolean)
            _PermiteModificarNombreProducto = value
            AjustarControles()
        End Set
    End Property

    Public Property PermiteCambioEntraSale As Boolean
        Get
            Return _PermiteCambioEntraSale
        End Get
        Set(value As Boolean)
            _PermiteCambioEntraSale = value
            AjustarControles()
        End Set
    End Property

    Public Property PermiteImpuestos As Boolean
        Get
            Return _PermiteImpuestos
        End Get
        Set(value As Boolean)
            _PermiteImpuestos = value
            AjustarControles()
        End Set
    End Property

    Public Property PermiteNoBaseImpuestos As Boolean
        Get
            Return _PermiteNoBaseImpuestos
        End Get
        Set(value As Boolean)
            _PermiteNoBaseImpuestos = value
            AjustarControles()
        End Set
    End Property

    Public Property PermiteSubTotalSinImpuestos As Boolean
        Get
            Return _PermiteSubTotalSinImpuestos
        End Get
        Set(value As Boolean)
            _PermiteSubTotalSinImpuestos = value
            AjustarControles()
        End Set
    End Property

    Public Property PermiteFletesOtrosBaseImpuestos As Boolean
        Get
            Return _PermiteFletesOtrosBaseImpuestos
        End Get
        Set(value As Boolean)
            _PermiteFletesOtrosBaseImpuestos = value
            AjustarControles()
        End Set
    End Property

    ''' <summary>
    ''' Star-sized columns share the remaining width, and a zero width hides a column. When
    ''' _PermiteValores is False, every value column collapses whatever its own flag says, and the
    ''' quantity column widens to fill the row.
    ''' </summary>
    Private Sub AjustarControles()
        If (_PermiteCambioEntraSale = True) Then
            pnlEntraSale.Visibility = Windows.Visibility.Visible
        Else
            pnlEntraSale.Visibility = Windows.Visibility.Collapsed
        End If

        If _PermiteValores Then
            colValUnitario.Width = New GridLength(1, GridUnitType.Star)
            txbPrecioUnitario.Visibility = Windows.Visibility.Visible

            ' Each optional value column is toggled together with its text box, so a hidden box
            ' never leaves an empty column behind.
            If _PermiteImpuestos Then
                txbImpuestos.Visibility = Windows.Visibility.Visible
                colValorImpuestos.Width = New GridLength(1, GridUnitType.Star)
            Else
                txbImpuestos.Visibility = Windows.Visibility.Collapsed
                colValorImpuestos.Width = New GridLength(0, GridUnitType.Pixel)
            End If

            If _PermiteNoBaseImpuestos Then
                txbOtroBaseImpuesto.Visibility = Windows.Visibility.Visible
                colOtrosNoBaseImptos.Width = New GridLength(1, GridUnitType.Star)
            Else
                txbOtroBaseImpuesto.Visibility = Windows.Visibility.Collapsed
                colOtrosNoBaseImptos.Width = New GridLength(0, GridUnitType.Pixel)
            End If


            If _PermiteSubTotalSinImpuestos Then
                txbSubTotalSinImptos.Visibility = Windows.Visibility.Visible
                colSubTotalSinImptos.Width = New GridLength(1, GridUnitType.Star)
            Else
                txbSubTotalSinImptos.Visibility = Windows.Visibility.Collapsed
                colSubTotalSinImptos.Width = New GridLength(0, GridUnitType.Pixel)
            End If

            If _PermiteFletesOtrosBaseImpuestos Then
                txbFletesOtrosBaseImptos.Visibility = Windows.Visibility.Visible
                colFletesOtrosBaseImptos.Width = New GridLength(1, GridUnitType.Star)
            Else
                txbFletesOtrosBaseImptos.Visibility = Windows.Visibility.Collapsed
                colFletesOtrosBaseImptos.Width = New GridLength(0, GridUnitType.Pixel)
            End If

            colValorTotal.Width = New GridLength(1, GridUnitType.Star)
            txbTotal.Visibility = Windows.Visibility.Visible

            ' With values shown, the quantity column sizes to its content and the box is fixed at
            ' 80 units, leaving the star columns to split the rest.
            colCantidad.Width = New GridLength(1, GridUnitType.Auto)
            txbCantidad.Width = 80

        Else
            colValUnitario.Width = New GridLength(0)
            txbPrecioUnitario.Visibility = Windows.Visibility.Collapsed

            colValorImpuestos.Width = New GridLength(0)
            txbImpuestos.Visibility = Windows.Visibility.Collapsed

            colOtrosNoBaseImptos.Width = New GridLength(0)
            txbOtroBaseImpuesto.Visibility = Windows.Visibility.Collapsed

            colSubTotalSinImptos.Width = New GridLength(0)
            txbSubTotalSinImptos.Visibility = Windows.Visibility.Collapsed

            colFletesOtrosBaseImptos.Width = New GridLength(0)
            txbFletesOtrosBaseImptos.Visibility = Windows.Visibility.Collapsed

            colValorTotal.Width = New GridLength(0)
            txbTotal.Visibility = Windows.Visibility.Collapsed

            ' With no value columns, the quantity column takes all the star space, and a NaN width
            ' lets the box stretch across it instead of staying at 80.
            colCantidad.Width = New GridLength(1, GridUnitType.Star)
            txbCantidad.Width = Double.NaN

        End If

        ' The discount columns depend only on _PermiteDescuentos, so they can appear even when the
        ' value columns are hidden.
        If _PermiteDescuentos Then
            colDesPor.Width = New GridLength(1, GridUnitType.Auto)
            txbPorcDesc.Visibility = Windows.Visibility.Visible
            colDescuento.Width = New GridLength(1, GridUnitType.Star)
            txbDescuento.Visibility = Windows.Visibility.Visible
        Else
            colDesPor.Width = New GridLength(0)
            txbPorcDesc.Visibility = Windows.Visibility.Collapsed
            colDescuento.Width = New GridLength(0)
            txbDescuento.Visibility = Windows.Visibility.Collapsed
        End If

        If _PermiteComentario Then
            txbDetalleItem.Visibility = Windows.Visibility.Visible
        Else
            txbDetalleItem.Visibility = Windows.Visibility.Collapsed
        End If

        If _PermiteModificarNombreProducto Then
            txbNombre.IsEnabled = True
        Else
            txbNombre.IsEnabled = False
        End If

    End Sub


    ''' <summary>
    ''' Enables or locks both discount boxes from the inventory parameter ManejaDescuentoFactura,
    ''' setting IsEnabled and SoloLectura together.
    ''' </summary>
    Private Sub ValidarPuedeDescuentos()
        If (Parametros.ParametrosInventario.ManejaDescuentoFactura = True) Then
            Me.txbPorcDesc.IsEnabled = True
            Me.txbDescuento.IsEnabled = True
            Me.txbPorcDesc.SoloLectura = False
            Me.txbDescuento.SoloLectura = False

            ' The maximum percentage is capped at 100, so a parameter of 150 gives 100 and 30
            ' gives 30. A parameter of 0 or less leaves ValorMaximo at whatever value it already
            ' had.
            If Parametros.ParametrosInventario.PorcentajeMaxDescuento > 0 Then
                If Parametros.ParametrosInventario.PorcentajeMaxDescuento <= 100 Then
                    txbPorcDesc.ValorMaximo = Parametros.ParametrosInventario.PorcentajeMaxDescuento
                Else
                    txbPorcDesc.ValorMaximo = 100
                End If
            End If

        Else
            Me.txbPorcDesc.IsEnabled = False
            Me.txbDescuento.IsEnabled = False
            Me.txbPorcDesc.SoloLectura = True
            Me.txbDescuento.SoloLectura = True
        End If
    End Sub

    ''' <summary>
    ''' Returns bod when ListaBodegas contains that code, otherwise the code of the first warehouse
    ''' in the list, otherwise 0. For example, bod 7 with warehouses 3 and 5 returns 3. When the
    ''' licence does not manage inventory, the result is always 0.
    ''' </summary>
    Private Function ValidarBodega(ByVal bod As Integer) As Integer
        If Parametros.ConfiguracionLicencia.ManejaInventario = True Then
            If (ListaBodegas.Where(Function(x) x.Codigo = bod).Count() > 0) Then
                Return bod
            Else
                If (ListaBodegas.Count > 0) Then
                    Return ListaBodegas(0).Codigo
                Else
                    Return 0
                End If
            End If
        Else
            Return 0
        End If

    End Function
    Public Sub EnfocarControlProducto()
        txbProducto.Enfocar()
    End Sub

    ''' <summary>
    ''' Packs product, company, default, customer and control values into the parameter object that
    ''' CalcularPrecioUseCase consumes. Nothing here computes prices.
    ''' </summary>
    Private Function CrearPrecioParams(ByVal producto As Producto,
             ByVal precioConfig As PreciosPresentacion,
             ByVal tipoMovimiento As TipoMovimientoInventario, ByVal tipoDocumento As TipoDocumentoInventario, ByVal tipoCalculoPrecio As TipoCalculoPrecio,
             ByVal tercero As BelneLio.Cliente, ByVal parametrosInventario As ParametrosGeneralesInv,
             ByVal empresa As VelraRo.Empresa, ByVal impuestoMovimiento As List(Of MovimientoInventarioImpuesto), Optional ByVal CantidadCostoCero As Boolean = False,
             Optional ByVal EditandoCostoCero As Boolean = False) As CalcularPrecioParams


        ' A document without a date is priced at Parametros.FechaTrabajo.
        Dim fechaCalculo = FechaDocumento
        If Not fechaCalculo.HasValue Then
            fechaCalculo = Parametros.FechaTrabajo
        End If


        Dim datosProducto As DatosCalculoProducto = Nothing
        ' datosProducto stays Nothing when there is no price configuration, even if a product is
        ' given. The product's consumption value and tax configuration are added only when both
        ' are present.
        If precioConfig IsNot Nothing Then
            datosProducto = New DatosCalculoProducto With {
                    .PrecioMinimo = precioConfig.PrecioMinimo,
                    .PrecioMedio = precioConfig.PrecioMedio,
                    .PrecioMaximo = precioConfig.PrecioMaximo,
                    .UltValCompra = precioConfig.UltValCompra,
                    .CostoProducto = precioConfig.CostoProducto,
                    .CostodeReferencia = precioConfig.CostodeReferencia,
                    .PrecioIncluyeIva = precioConfig.PrecioIncluyeIva,
                    .PrecioMinimoConImpuestos = precioConfig.PrecioMinimoConImpuestos
                }

            If producto IsNot Nothing Then
                datosProducto.ValorConsumo = producto.VrConsumo
                datosProducto.ImpuestoProductoConfig = producto.ConfigImpuestoProducto
            End If
            If precioConfig.ImpuestosConfig IsNot Nothing Then
                datosProducto.PerfilImpConfig = precioConfig.ImpuestosConfig.PerfilImpConfig
            End If

        End If

        Dim datosEmpresa As New DatosCalculoEmpresa
        With datosEmpresa
            .EmpresaResponsableIva = empresa.ResponsableIVA
            .EmpresaResponsableImpoconsumo = empresa.ResponsableImpoconsumo
            .FactorRedondeo = parametrosInventario.RedondearFactura
            .PorcentajeMaxDescuento = parametrosInventario.PorcentajeMaxDescuento
            .TipoPrecioUsa = TipoPrecioProductoHelper.CastIntegerToTipoPrecioProducto(parametrosInventario.MostrarF8)
            ' Queries permission 3544 with False as the second argument. CalcularPrecios repeats
            ' the check with True when the result sets AplicaPermisoFacturaFueraRango.
            .FacturaFueraRango = PermisoSistema.TransaccionAutorizada(3544, False)
        End With

        ' The tax box is read once, so ValorImpuestosDefecto and the CambioValorImpuesto
        ' comparison below use the same value.
        Dim impuestos As Decimal = txbImpuestos.ValordelControl

        ' These defaults are whatever the boxes show now, so the use case sees values the user
        ' typed since the last calculation.
        Dim datosDefecto As New DatosCalculoDefecto With {
                .ValorPrecioUnitarioDefecto = txbPrecioUnitario.ValordelControl,
                .ValorTotalDefecto = txbTotal.ValordelControl,
                .ValorDescuentoDefecto = txbDescuento.ValordelControl,
                .PorcentajeDescuentoDefecto = txbPorcDesc.ValordelControl,
                .ValorOtroBaseImpuestoDefecto = txbOtroBaseImpuesto.ValordelControl,
                .valorNoBaseImpSaludableDefecto = ValorPrevioImpSaludable,
                .ValorSubTotalSinImpuestosDefecto = txbSubTotalSinImptos.ValordelControl,
                .ValorFletesYOtrosBaseImpuestoDefecto = txbFletesOtrosBaseImptos.ValordelControl,
                .ValorImpuestosDefecto = impuestos,
                .TipoMovimientoDefecto = tipoMovimiento,
                .PorcentajePromocionDefecto = ProductoEnPromocion.Porcentaje,
                .EsDocumentoSoporte = ControlDocumento.EsFormularioDocumentoSoporte
            }

        ' datosTercero stays Nothing when no customer is set.
        Dim datosTercero As DatosCalculoTercero = Nothing
        If tercero IsNot Nothing Then
            datosTercero = New DatosCalculoTercero With {
                    .NoFacturarIVA = tercero.NoFacIVA,
                    .ResponsableIVA = tercero.ResponsableIVA,
                    .ResponsableNoBaseSaludable = tercero.ResponsableNoBaseSaludable,
                    .IncluyeTipoIvaNoBaseSaludable = tercero.IncluyeImpNoBaseSaludable
                }
        End If
        Dim cantidad As Decimal = txbCantidad.ValordelControl

        ' The Cambio* flags compare current values with those kept from the last accepted result.
        ' For example, if cantidadPrevia is 2 and the box now shows 3, CambioCantidad is True.
        Dim params As New CalcularPrecioParams With {
                .Fecha = fechaCalculo,
                .ModoInexistente = modoInexistente,
                .Cantidad = cantidad,
                .CambioCantidad = cantidad <> cantidadPrevia,
                .CambioValorImpuesto = impuestos <> ValorImpuestoPrevio,
                .TipoDocumento = tipoDocumento,
                .EditandoItem = EditandoMovimiento,
                .TipoCalculo = tipoCalculoPrecio,
                .DatosProducto = datosProducto,
                .DatosEmpresa = datosEmpresa,
                .DatosDefecto = datosDefecto,
                .DatosTercero = datosTercero,
                .CantidadCostoCero = CantidadCostoCero,
                .EditandoCostoCero = EditandoCostoCero,
                .listaImpuestoMovimiento = impuestoMovimiento
            }

        Return params
    End Function


    ''' <summary>
    ''' Returns at once when CalculoAutomatico is off or a calculation is already running. The
    ''' optional tipoCalculo string is converted to a TipoCalculoPrecio before use.
    ''' </summary>
    Private Sub CalcularPrecios(Optional ByVal tipoCalculo As String = Nothing)

        If Not Me.CalculoAutomatico Then
            Return
        End If

        If Not ocupadoCalculandoPrecio Then
            ocupadoCalculandoPrecio = True

            Dim mov = MovimientoActual
            Dim presentacion As Object = cbxPresentacion.SelectedItem
            Dim tipoDocumento As TipoDocumentoInventario = TipoDocHelper.CastStringToTipoDocumentoInventario(TipoDoc)
            Dim tipoCalculoPrecio As TipoCalculoPrecio = TipoCalculoPrecioHelper.CastStringToTipoCalculoPrecio(tipoCalculo)

            Dim tipoMovimiento = TipoMovimientoHelper.CastStringToTipoMovimiento(cbxEntraSale.ValordelControl)

            Dim prod As Producto = mov.DatosProducto
            Dim pcemin As PreciosPresentacion = mov.PreciosConfig
            Dim listaImpuestosMovimiento As List(Of MovimientoInventarioImpuesto) = MovimientoActual.ImpuestosMovimiento
            ' The public CantidadCostoCero property is overwritten on every run and is True only
            ' for purchase documents.
            CantidadCostoCero = tipoDocumento = TipoDocumentoInventario.Compra
            Dim EditarCostoCero = False
            ' A zero-cost edit is flagged only when the movement value is 0, the document is a
            ' purchase and an existing item is being edited.
            If mov.Valor = 0 And tipoDocumento = TipoDocumentoInventario.Compra And EditandoMovimiento = True Then
                EditarCostoCero = True
            End If

            Dim params = CrearPrecioParams(prod, pcemin, tipoMovimiento, tipoDocumento,
                tipoCalculoPrecio, Tercero, Parametros.ParametrosInventario, Parametros.EmpresaIngreso, listaImpuestosMovimiento, CantidadCostoCero, EditarCostoCero)

            Dim result = CalcularPrecioUseCase.CalcularPrecio(params)

            ' On failure the error is shown, the line is cleared and focus returns to the product.
            ' The busy flag must be reset before returning, or every later call would be skipped.
            If result.Resultado.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(result.Resultado.DetalleTexto, "Error calculando precios", MessageBoxButton.OK, MessageBoxImage.Error)
                LimpiarFormularioMovimiento(True, True)
                txbProducto.Enfocar()
                ocupadoCalculandoPrecio = False
                Return
            End If

            If (result.AplicaPermisoFacturaFueraRango) Then
                PermisoSistema.TransaccionAutorizada(3544, True)
            End If

            ' The result is applied only when it has a positive quantity or the document is a
            ' purchase. Otherwise the boxes and the stored previous values keep their old
            ' contents.
            If (result.CantPres > 0) Or CantidadCostoCero Then
                CalcularPrecioResult = result
                ' These fields feed the Cambio* comparisons and the healthy-tax default in the
                ' next CrearPrecioParams call.
                cantidadPrevia = result.CantPres
                ValorPrevioImpSaludable = result.ValorNoBaseSaludable
                ValorImpuestoPrevio = result.ValorImpuestos
                valorPrevioUnitario = result.ValorUnidad

                txbPrecioUnitario.ValordelControl = result.ValorUnidad
                txbCantidad.ValordelControl = result.CantPres
                txbPorcDesc.ValordelControl = result.PorcDescuento
                txbDescuento.ValordelControl = result.Descuento
                txbImpuestos.ValordelControl = result.ValorImpuestos
                txbTotal.ValordelControl = result.SubtotalConImpuestos
                txbSubTotalSinImptos.ValordelControl = result.SubtotalSinImpuestos
                ' ValorPrevioImpSaludable was just set from this result, so the box shows
                ' ValorNoBase plus this result's healthy-tax value. For example, 100 and 20
                ' display as 120.
                txbOtroBaseImpuesto.ValordelControl = result.ValorNoBase + ValorPrevioImpSaludable
                txbFletesOtrosBaseImptos.ValordelControl = result.ValorFletes
            End If

            ' Taxes are editable only in modoInexistente or on production notes. The purchase rule
            ' below can then unlock them again.
            If modoInexistente Or tipoDocumento = TipoDocumentoInventario.NotaProduccion Then
                txbImpuestos.SoloLectura = False
            Else
                txbImpuestos.SoloLectura = True
            End If
            ' For inventory items on purchases, when the parameter allows typing IVA and the
            ' customer is responsible for IVA or impoconsumo, the tax box stops being read-only.
            ' Its text remains read-only, with a hint that F5 changes the taxes.
            If (tipoDocumento = TipoDocumentoInventario.Compra) And (Me.TipoItem = TipoMovimientoItem.InventarioItem) Then
                If Parametros.ParametrosInventario.PermiteDigitarIvaCompras Then
                    If Me.Tercero IsNot Nothing AndAlso (tercero.ResponsableIVA Or tercero.ResponsableImpoconsumo) Then
                        txbImpuestos.SoloLectura = False
                        txbImpuestos.SololecturaTexto = True
                        txbImpuestos.MensajedeAyuda = "F5 para cambiar los impuestos"

                    End If
                End If
            End If
            ' Cleared only at the end of a normal run, so values written into the boxes above
            ' cannot start a nested calculation.
            ocupadoCalculandoPrecio = False

        End If
    End Sub

    ''' <summary>
    ''' When the product's tax percentage is above zero, adds tax to every price that does not
    ''' already include it, changing the list's objects in place. For example, 19 percent on a
    ''' PrecioMinimo of 1000 gives 1190. The result is rounded to whole units, and Math.Round
    ''' without a mode rounds halves to even, so 1002.5 becomes 1002. The list is stored in
    ''' PreciosConfig whether or not any price was changed.
    ''' </summary>
    Private Sub CalcularPreciosOtrasListas(precios As List(Of PrecioCalculado))
        Dim prod As Producto = MovimientoActual.DatosProducto
        If (prod.PorcImpuesto > 0) Then
            For Each precio As PrecioCalculado In precios
                If (precio.PrecioIncluyeIva = False) Then
                    precio.PrecioMinimo = Math.Round(precio.PrecioMinimo + (precio.PrecioMinimo * (prod.PorcImpuesto / 100)), 0)
                    precio.PrecioMedio = Math.Round(precio.PrecioMedio + (precio.PrecioMedio * (prod.PorcImpuesto / 100)), 0)
                    precio.PrecioMaximo = Math.Round(precio.PrecioMaximo + (precio.PrecioMaximo * (prod.PorcImpuesto / 100)), 0)
                End If
            Next
        End If
        MovimientoActual.PreciosConfig.PreciosOtrasListas = precios
    End Sub

    ''' <summary>
    ''' Backing fields for the public properties below.
    ''' </summary>
    Private _TipoDoc As String
    Private _LargoCodigosProducto As Integer
    ''' <summary>
    ''' Null means no document date, so CrearPrecioParams falls back to Parametros.FechaTrabajo.
    ''' </summary>
    Private _FechaDocumento As Date?
    Private _Tercero As BelneLio.Cliente
    Private _ControlDestinoFoco As UIElement
    Private _ListaMovFacturado As List(Of MovimientoInventario)
    Private _EditandoMovimiento As Boolean
    Private _CantidadCostoCero As Boolean

    ''' <summary>
    ''' Stored as text; CalcularPrecios converts it with TipoDocHelper on every run to choose the
    ''' purchase and production-note rules.
    ''' </summary>
    Public Property TipoDoc As String
        Get
            Return _TipoDoc
        End Get
        Set(ByVal value As String)
            _TipoDoc = value

        End Set
    End Property


    Public Property LargoCodigosProducto As Integer
        Get
            Return _LargoCodigosProducto
        End Get
        Set(ByVal value As Integer)
            _LargoCodigosProducto = value
        End Set
    End Property

    Public Property FechaDocumento As Date?
        Get
            Return _FechaDocumento
        End Get
        Set(ByVal value As Date?)
            _FechaDocumento = value
        End Set
    End Property

    ''' <summary>
    ''' Read by CalcularPrecios both for the customer pricing data and for the purchase tax-editing
    ''' rule; may be Nothing.
    ''' </summary>
    Public Property Tercero As BelneLio.Cliente
        Get
            Return _Tercero
        End Get
        Set(ByVal value As BelneLio.Cliente)
            _Tercero = value
        End Set
    End Property

    Public Property ControlDestinoFoco As UIElement
        Get
            Return _ControlDestinoFoco
        End Get
        Set(ByVal value As UIElement)
            _ControlDestinoFoco = value
        End Set
    End Property

    Public Property ListaMovFacturado As List(Of MovimientoInventario)
        Get
            Return _ListaMovFacturado
        End Get
        Set(ByVal value As List(Of MovimientoInventario))
            _ListaMovFacturado = value
        End Set
    End Property

    ''' <summary>
    ''' Combined with a zero movement value on purchases to flag zero-cost edits, and passed to the
    ''' use case as EditandoItem.
    ''' </summary>
    Public Property EditandoMovimiento As Boolean
        Get
            Return _EditandoMovimiento
        End Get
        Set(ByVal value As Boolean)
            _EditandoMovimiento = value
        End Set
    End Property

    ''' <summary>
    ''' Set by CalcularPrecios on each run, so a value assigned from outside lasts only until the
    ''' next calculation.
    ''' </summary>
    Public Property CantidadCostoCero As Boolean
        Get
            Return _CantidadCostoCero
        End Get
        Set(ByVal value As Boolean)
            _CantidadCostoCero = value
        End Set
    End Property
End Class
