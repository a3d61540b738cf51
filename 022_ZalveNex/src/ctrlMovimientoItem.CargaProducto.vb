' Loads a product into the movement-line editor and prices the presentation the user picks.
' CargarProducto gets the product from the offline list or the billing API and stores it on
' MovimientoActual. It then sets up the quantity format, the presentation list, sizes, promotions
' and the name. For TB documents outside ModoPrimo it first calls limitaValoresEnTraslados to cap
' the entry fields at the warehouse balance. Choosing a presentation runs
' CbxPresentacion_ComboSelectionChanged, which loads price settings, resets price and totals,
' recalculates, raises MostrarOtrosDatos and, for VE sales, looks up conditional tax.
' terminoSeleccionPresentacion is False while that handler runs.
Imports System.Threading.Tasks
Imports System.Windows.Controls
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports System.Windows.Documents
Partial Public Class ctrlMovimientoItem
    Inherits UserControl
    Implements IObserver
    ''' <summary>
    ''' Gets the product's balance for the one warehouse in txbBodega and uses the first row as the
    ''' upper bound for quantity, unit price and total. Any saldoProducto passed in is replaced by
    ''' that row. An empty result changes no limits and returns False. With ValidaAntesAgregar,
    ''' fields already above the balance are lowered to it, and the result is True if at least one
    ''' was lowered.
    ''' </summary>
    Private Async Function limitaValoresEnTraslados(Optional ByVal saldoProducto As InformeSaldoProductos = Nothing, Optional ValidaAntesAgregar As Boolean = False) As Task(Of Boolean)
        Dim codigoBodega = txbBodega.ValordelControl
        Dim SeCambioAlgo As Boolean = False

        Dim codigoProducto = TxbProducto.ValordelControl
        ' The same product and warehouse code are used for both ends of the range, so only that
        ' pair is queried, broken down by size.
        Dim res As (ApiResponse, List(Of ZalvaBex.InformeSaldoProductos)) = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetSaldosProductos(ProductoD:=codigoProducto, ProductoH:=codigoProducto, ConsultaPorTalla:=True, BodegaDesde:=codigoBodega, Bodegahasta:=codigoBodega))
        If res.Item2.Count > 0 Then
            saldoProducto = res.Item2.First
            If Not IsNothing(saldoProducto) Then

                txbCantidad.ValorMaximo = saldoProducto.Cantidad
                txbPrecioUnitario.ValorMaximo = saldoProducto.Valor
                txbTotal.ValorMaximo = saldoProducto.Valor
                ' A balance of exactly one unit also fixes the minimums. For example, Cantidad 1
                ' and Valor 5000 allow only quantity 1, with unit price and total both 5000.
                If saldoProducto.Cantidad = 1 Then
                    txbCantidad.ValorMinimo = saldoProducto.Cantidad
                    txbPrecioUnitario.ValorMinimo = saldoProducto.Valor
                    txbTotal.ValorMinimo = saldoProducto.Valor
                End If

                If ValidaAntesAgregar Then

                    Dim valPrecioUnitario As Decimal = 0
                    Dim valCantidad As Decimal = 0
                    Dim valTotal As Decimal = 0


                    ' Text that fails to parse stays 0, so it never counts as over the limit and
                    ' is left as typed.
                    Decimal.TryParse(txbPrecioUnitario.ValordelControl, valPrecioUnitario)
                    Decimal.TryParse(txbCantidad.ValordelControl, valCantidad)
                    Decimal.TryParse(txbTotal.ValordelControl, valTotal)
                    If valPrecioUnitario > saldoProducto.Valor Then
                        txbPrecioUnitario.ValordelControl = saldoProducto.Valor
                        SeCambioAlgo = True

                    End If
                    If valCantidad > saldoProducto.Cantidad Then
                        txbCantidad.ValordelControl = saldoProducto.Cantidad
                        SeCambioAlgo = True

                    End If
                    If valTotal > saldoProducto.Valor Then
                        txbTotal.ValordelControl = saldoProducto.Valor
                        SeCambioAlgo = True

                    End If

                End If

            End If
        End If
        Return SeCambioAlgo
    End Function

    ''' <summary>
    ''' Returns True once the product is loaded and the line is set up. Returns False after showing
    ''' the API error detail. In offline mode a code not found in ListaProductos makes First throw
    ''' instead.
    ''' </summary>
    Private Async Function CargarProducto(ByVal codigo As String) As Task(Of Boolean)
        ValidarPuedeDescuentos()
        Dim res As New ApiResponse
        Dim producto As New Producto
        Dim productoList As (ApiResponse, Producto)

        If ModoOffline Then

            ' Only the incoming code is trimmed, so list codes must match it without surrounding
            ' spaces.
            producto = ListaProductos.First(Function(dato) dato.Codigo = codigo.Trim)
            res.Estado = "OK"
        Else
            productoList = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetDatosProducto(codigo))
            producto = productoList.Item2
            res = productoList.Item1
        End If
        If res.Resultado = ApiEstado.OK Then
            Me.MovimientoActual.DatosProducto = producto
            If TipoDoc = "TB" And Not ApiGeneral.ModoPrimo Then
                Await limitaValoresEnTraslados()
            End If
            Dim lpres As List(Of Presentacion) = producto.Presentaciones
            cbxPresentacion.ItemsSource = lpres
            ' The quantity already typed is kept. Zero, negative or unparseable input becomes 1
            ' further down.
            Dim cantEntrada As Decimal = 0
            Decimal.TryParse(txbCantidad.ValordelControl, cantEntrada)
            ' Products that allow decimal quantities show four decimal places. All other products
            ' show whole numbers.
            If producto.PermiteCantDecimales Then
                txbCantidad.FormatoNumero = "#,##0.0000"
                txbCantidad.TipodeDatos = TipodeDato.NumerosCon_2_Decimales
            Else
                txbCantidad.FormatoNumero = "#,##0"
                txbCantidad.TipodeDatos = TipodeDato.Numeros
            End If
            If cantEntrada <= 0 Then
                txbCantidad.ValordelControl = 1
            End If
            ' A single presentation is selected without asking. With several, an existing line
            ' (Item > 0) restores its saved presentation, and a new line takes the one marked
            ' Predeterminado. If no presentation is marked, nothing is selected.
            If lpres.Count = 1 Then
                cbxPresentacion.SelectedIndex = 0
                cbxPresentacion.Enfocar()
            Else

                If MovimientoActual.Item > 0 Then
                    cbxPresentacion.ValordelControl = MovimientoActual.CodigoPresentacion
                Else
                    If lpres.Count > 0 AndAlso lpres.Any(Function(p) p.Predeterminado) Then
                        cbxPresentacion.ValordelControl = lpres.First(Function(p) p.Predeterminado).CodigoPresentacion
                        cbxPresentacion.Enfocar()
                    End If
                End If
            End If

            ' An existing line keeps its stored VrNoBase and shows it. A new line takes the
            ' product's VrConsumo instead.
            If MovimientoActual.Item > 0 Then
                txbOtroBaseImpuesto.ValordelControl = MovimientoActual.VrNoBase
            Else
                MovimientoActual.VrNoBase = producto.VrConsumo
            End If


            ' The size panel is only made visible here and is never hidden, so it stays shown
            ' after a product that uses sizes.
            If producto.ManejaTallas Then
                txbTalla.ListaDatos = producto.Tallas
                pnlTalla.Visibility = Windows.Visibility.Visible

            End If

            ' Promotions are fetched only for VE documents with product type R or D. If the client
            ' is missing, Nothing is sent as its identification. A failed call leaves the earlier
            ' Promociones in place, and every other case gets an empty list.
            If (producto.TipoProducto = "R" Or producto.TipoProducto = "D") And TipoDoc = "VE" Then
                Dim ResPro As (ApiResponse, List(Of Promocion)) = Await Task.Run(Function() ZalvaBex.ApiFacturacion.ObtenerPromocionxCodProdxCodTercero(codigo, Tercero?.Identificacion))
                If ResPro.Item1.Resultado = ApiEstado.OK Then
                    MovimientoActual.Promociones = ResPro.Item2
                End If

            Else
                MovimientoActual.Promociones = New List(Of Promocion)
            End If
            txbNombre.ValordelControl = producto.Nombre
            If EditandoMovimiento Then
                CargarlistaImpSaludableEditado()
            End If
            ValidarIndividualizado()
        Else
            PeldenixMensaje.Mostrar(res.DetalleTexto, "Error Consultando el Producto")
            Return False
        End If

        ' Every path that reaches here returns True; a product that was not loaded returns False above.
        Return True

    End Function


    ''' <summary>
    ''' Reads the price settings for the selected product and presentation, resets the line's price
    ''' and totals, then recalculates them. The flag stays False until the handler reaches its end.
    ''' </summary>
    Private Async Sub CbxPresentacion_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        terminoSeleccionPresentacion = False
        Dim pres As Presentacion = cbxPresentacion.SelectedItem
        If Not IsNothing(pres) Then
            Dim prod As Producto = txbProducto.ItemSeleccionado

            If Not IsNothing(prod) Then
                ' Prices are looked up for the document date, or for Parametros.FechaTrabajo when
                ' the document has no date.
                Dim FechaFiltro As Date? = FechaDocumento
                If IsNothing(FechaFiltro) Then FechaFiltro = Parametros.FechaTrabajo
                Dim idTercero As Integer
                Dim nit As Long = 0

                ' Calcular Precio aquí
                Dim Tercero As Cliente = Me.Tercero

                If Not IsNothing(Tercero) Then
                    nit = Tercero.Identificacion
                End If

                Dim bodega As Bodegas = txbBodega.ItemSeleccionado

                ' The value sent as idTercero to both price lookups is the selected warehouse's
                ' code, or 0 when no warehouse is chosen. The client's identification goes
                ' separately as nit, which is 0 when there is no client.
                idTercero = 0
                If Not IsNothing(bodega) Then
                    idTercero = bodega.Codigo
                End If

                txbNombre.ValordelControl = prod.Nombre & " " & pres.Descripcion
                Dim Resp As New ApiResponse
                Dim preciosPresentacion As PreciosPresentacion = Nothing
                If ModoOffline Then
                    preciosPresentacion = PrecioProductoOffline(prod.Codigo, pres.CodigoPresentacion, Parametros.ParametrosInventario, idTercero)
                    Resp.Estado = "OK"
                Else
                    Dim respesta As (ApiResponse, PreciosPresentacion) = Await Task.Run(Function() ApiFacturacion.GetPrecioProducto(prod.Codigo, pres.CodigoPresentacion, FechaFiltro, Parametros.OficinaIngreso.Codigo, nit, idTercero))
                    preciosPresentacion = respesta.Item2
                    Resp = respesta.Item1
                End If
                If Resp.Resultado = ApiEstado.OK Then
                    MovimientoActual.PreciosConfig = preciosPresentacion
                    ' When editing, the unit price is kept so CalcularPrecios starts from it. For
                    ' a new line it starts from 0.
                    If Not EditandoMovimiento Then txbPrecioUnitario.ValordelControl = 0
                    ValorImpuestoPrevio = 0
                    txbImpuestos.ValordelControl = MovimientoActual.ValorIva
                    txbTotal.ValordelControl = 0


                    ' Other price lists are applied before the main CalcularPrecios call. A failed
                    ' price call skips this whole block, and the line keeps its earlier price
                    ' settings.
                    CalcularPreciosOtrasListas(preciosPresentacion.PreciosOtrasListas)

                    CalcularPrecios(Nothing)
                    txbDetalleItem.SoloLectura = False
                    If Not IsNothing(MovimientoActual) Then
                        ControlDocumento.DatosProducto = MovimientoActual.DatosProducto

                        ' Se mande ael evento para actualizar los otros daos como descuento, fechas, etc.
                        RaiseEvent MostrarOtrosDatos(Me, Nothing)

                    End If

                End If
                ' Conditional tax is looked up only for online sales. An empty result hides the
                ' icon and clears any earlier ImpuestoCondicionado on the line. A failed call
                ' changes nothing.
                If TipoDoc = "VE" Then
                    If Not ModoOffline Then

                        ' Tabla Impuesto condicionado
                        If Not IsNothing(pres) Then

                            Dim ResImpuesto As (ApiResponse, List(Of ImpuestoCondicionado)) = Await Task.Run(Function() ApiFacturacion.ObtenerImpuestoCondicionadoporProductoCliFech(prod.Codigo, nit, FechaFiltro))
                            If ResImpuesto.Item1.Resultado = ApiEstado.OK Then
                                If ResImpuesto.Item2.Count > 0 Then
                                    ImgDian.Visibility = Windows.Visibility.Visible
                                    MovimientoActual.ImpuestoCondicionado = ResImpuesto.Item2.First

                                Else
                                    ImgDian.Visibility = Windows.Visibility.Collapsed
                                    MovimientoActual.ImpuestoCondicionado = Nothing

                                End If
                            End If
                        End If
                    End If
                End If

            End If
            ' If the warehouse check fails, the form is cleared, focus moves to the warehouse, and
            ' the handler ends early with terminoSeleccionPresentacion still False.
            If ValidarBodegaNotaAjuste() = False Then
                LimpiarFormularioMovimiento(True, True)
                txbBodega.Enfocar()
                Exit Sub
            End If
        End If
        terminoSeleccionPresentacion = True
    End Sub
End Class
