' Validates one inventory line typed into the entry controls, adds it to the current document, and
' raises AgregarItem so the host form can take it. AgregarProducto reads the chosen product,
' presentation, warehouse, cost center and quantity. It then runs stock, cost, component,
' serial/lot, size and document-type checks, and any of them can stop the add with a message. Once
' the checks pass, ArmarMovimientoUseCase builds the movement, which is then turned into the
' detail object that matches TipoItem and checked for repeated serials or lots. MovimientoActual
' is the shared state: dialogs write promotions, serial data and individualized data into it
' before the build, and it is replaced by a fresh instance only after the event comes back
' uncancelled.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports ZentaVo
Imports AlbeNor

Partial Public Class ctrlMovimientoItem
    Inherits UserControl
    Implements IObserver

#Region "Metodos"

    ''' <summary>
    ''' Agrega el Producto con los datos ingresados en el Documento Actual
    ''' </summary>
    Private Async Sub AgregarProducto()

        ' Creates the movement on first use, because later steps read its ImpuestoCondicionado,
        ' PreciosConfig and Promociones, and the dialogs write their results into it.
        If IsNothing(MovimientoActual) Then MovimientoActual = New MovimientoInventario

        Dim resultado As Boolean = True               'Variable de Resultado para Pasar o No Validaciones
        ' The form-level check decides whether any of the following steps run; when it returns
        ' False the method ends without doing anything further.
        Dim resultparser As Boolean = ValidarMovimiento()

        If resultado And resultparser Then
            ' movimiento and MovimientoActual are the same object at this point, so values set
            ' through movimiento (such as Talla) reach the movement handed to the builder.
            Dim movimiento As MovimientoInventario = MovimientoActual

            Dim itemActual As Producto = txbProducto.ItemSeleccionado
            Dim presentacionActual As Presentacion = cbxPresentacion.SelectedItem
            Dim bodega As Bodegas = txbBodega.ItemSeleccionado
            Dim centroCosto As CentroCosto = txbCentroCosto.ItemSeleccionado
            ' The tax condition, promotion and price configuration were loaded into the movement
            ' or the control earlier, and they are captured here so the builder receives them
            ' unchanged.
            Dim imptoCondicionado As ImpuestoCondicionado = movimiento.ImpuestoCondicionado
            Dim promocionProducto As PrecioPromocion = ProductoEnPromocion
            Dim movimientosEnDocumento = ControlDocumento.ListaMovimientos
            Dim movimientosDocumentoDevolver As List(Of MovimientoInventario) = ListaMovDocDevolver
            Dim preciosPresentacionActual As PreciosPresentacion = movimiento.PreciosConfig
            ' The document code string and the entry/exit choice are converted to enums because
            ' the builder's parameters are typed.
            Dim tipoDocActual As TipoDocumentoInventario = TipoDocHelper.CastStringToTipoDocumentoInventario(TipoDoc)
            Dim tipoMovimiento As TipoMovimientoInventario = TipoMovimientoHelper.CastStringToTipoMovimiento(cbxEntraSale.ValordelControl)

            If Not IsNothing(itemActual) Then
                Dim validarExistencia As Boolean = ControlDocumento.ValidarExistenciaProductos
                ' Stock is checked only when three things hold: the document requires it, the
                ' sales-specific check agrees, and the application is online. Offline, no stock
                ' lookup happens at all.
                validarExistencia = validarExistencia And ValidarExitenciaVentas() And Not Parametros.ModoOffline

                If validarExistencia Then
                    ' Adjustment notes are checked only for exit movements, since an entry adds
                    ' stock; every other document is always checked. Example: an NA entry gives
                    ' Not True Or (True And False) = False, so it is skipped.
                    Dim validarExistenciaNotas As Boolean = Not EsNotaDeAjuste() Or (EsNotaDeAjuste() And EsMovimientoSalida())

                    If validarExistenciaNotas Then

                        ' Only product types "P" and "C" hold warehouse stock that can be compared
                        ' against the requested quantity.
                        Dim tipoEsValidoVerificacionStock As Boolean = itemActual.TipoProducto = "P" Or itemActual.TipoProducto = "C"

                        If tipoEsValidoVerificacionStock Then
                            If Not IsNothing(bodega) Then
                                Dim cantidadDecimal As Decimal = 0
                                ' The quantity is typed in presentation units, so it is multiplied
                                ' by the units per presentation. Example: 3 boxes of 12 gives 36
                                ' base units checked against the warehouse. Text that does not
                                ' parse leaves the quantity at 0.
                                Decimal.TryParse(txbCantidad.ValordelControl, cantidadDecimal)
                                Dim cantidadTotal As Decimal = cantidadDecimal * presentacionActual.Cantidad
                                ' Item1 of the returned tuple tells whether the warehouse holds
                                ' enough of the product for cantidadTotal.
                                Dim resultadoValidacion = Await ValidarExistenciaEnBodega(itemActual.Codigo, cantidadTotal, bodega.Codigo)
                                If Not resultadoValidacion.Item1 Then
                                    PeldenixMensaje.Mostrar("La Cantidad a Agregar del Producto Excede la existencia en Inventario", "Acción Invalida",
                                                    MessageBoxButton.OK, MessageBoxImage.Information)
                                    txbCantidad.Enfocar()
                                    Return
                                End If

                                ' The cost is validated for adjustment-note exits and for "TB"
                                ' documents. A False result moves focus to the Add button without
                                ' adding, and an exception shows its message and stops.
                                Dim validarCosto As Boolean = EsNotaDeAjuste() And EsMovimientoSalida()
                                validarCosto = validarCosto Or TipoDoc = "TB"
                                If validarCosto Then
                                    Try
                                        Dim resultadoValidacionCosto As Boolean = Await ValidarCostoProducto(itemActual.Codigo, bodega.Codigo, cantidadTotal)
                                        If Not resultadoValidacionCosto Then
                                            Helpers.EnfocarControlAsync(btnAgregar)
                                            Return
                                        End If
                                    Catch ex As Exception
                                        PeldenixMensaje.Mostrar($"Error calculando costo: {ex.Message}", "Mensaje",
                                                        MessageBoxButton.OK, MessageBoxImage.Information)
                                        Return
                                    End Try
                                End If
                            End If

                        End If

                    End If

                End If

                ' Only sales documents capture components for type "I" items and check component
                ' stock for types "R" and "D".
                If TipoDoc = "VE" Then
                    'Si el Item es Individualizado se desea Definir Con cuales componentes se compone
                    If (itemActual.TipoProducto = "I") Then
                        If Not IsNothing(bodega) Then
                            'Enviar al Formulario de Captura de Componentes Individualizados

                            Dim frmComponentesIndividualizado As frmPopUpCapturaComponentesItem = New frmPopUpCapturaComponentesItem With {
                                .ListadoProductos = ListaProductos,
                                .ListaComponentes = MovimientoActual.Promociones,
                                .Bodega = bodega.Codigo,
                                .ItemActual = itemActual
                            }

                            ' The popup returns the captured component list, or Nothing when it
                            ' closes without data, in which case nothing is added.
                            Dim listaPromociones As List(Of ZalvaBex.Promocion) = PeldenixVentana.Mostrar(frmComponentesIndividualizado, "Captura de Componentes de Items", Me)
                            If Not IsNothing(listaPromociones) Then
                                MovimientoActual.Promociones = listaPromociones
                            Else
                                PeldenixMensaje.Mostrar("No se ingresaron Componentes al Item",
                                                    "Producto No Agregado",
                                                    MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                Return
                            End If

                        End If
                    End If

                    If itemActual.TipoProducto = "R" Or itemActual.TipoProducto = "D" Then
                        If Not IsNothing(bodega) Then
                            ' The result lists every component that fails the stock check in this
                            ' warehouse; a single entry is enough to show the table of errors and
                            ' stop.
                            Dim revisionStock = Await ValidarExistenciaPromocion(itemActual, MovimientoActual.Promociones, bodega.Codigo)
                            If revisionStock.Count > 0 Then
                                Dim dtRevisionStock = revisionStock.ToDataTable
                                'Mostrar error o informar de los componentes que no cumplen validacion
                                PeldenixErrores.Mostrar(dtRevisionStock, "Algunos componentes del Producto presentan algunos Errores", "Error")
                                Return
                            End If
                        End If
                    End If

                End If

                ' These document types ask for serials or expiry lots before the movement is
                ' built, so the user cannot add such a product without going through that capture.
                If TipoDoc = "VE" Or TipoDoc = "CO" Or TipoDoc = "NA" Or TipoDoc = "TB" Or TipoDoc = "DV" Or TipoDoc = "DC" Then
                    If (itemActual.ManejaSerie Or (itemActual.ManejaVencimiento)) Then
                        'Si el producto Maneja Serial se debe crear un movimiento uno por cada serial
                        'En este caso se pide antes de armar el movimiento para forzar de alguna manera a usar el control
                        MovimientoActual.DC = TipoMov()
                        ' Direction, quantity in base units and warehouse are written to the
                        ' movement first, so that the serial/lot capture in ValidarSerieLote works
                        ' with the current line's values.
                        MovimientoActual.CantidadPresentacion = CDec(txbCantidad.ValordelControl)
                        MovimientoActual.Cantidad = MovimientoActual.CantidadPresentacion * presentacionActual.Cantidad
                        MovimientoActual.Bodega = bodega.Codigo

                        ' Offline mode only shows a warning here; the capture still goes ahead.
                        If Parametros.ModoOffline Then
                            PeldenixMensaje.Mostrar("Al agregar productos con seriales o lotes fuera de linea no se tiene un debido control", "Mensaje",
                                        MessageBoxButton.OK, MessageBoxImage.Information)
                        End If

                        ' False means the user closed the capture without choosing serial or lot
                        ' data, so the product is not added.
                        Dim seleccionoDatos As Boolean = ValidarSerieLote(itemActual)

                        If Not seleccionoDatos Then
                            PeldenixMensaje.Mostrar("No se ingresaron los datos adicionales al Producto",
                                        "Producto No Agregado",
                                        MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Return
                        End If

                    End If

                End If

                ' Individualized services get their data from a dialog that is stored on the
                ' movement. Individualized products ask only when the document requires it, and
                ' they pick an existing unit whose sequence number is kept in TextoSeriales.
                If itemActual.Individualizado Then
                    If itemActual.TipoProducto = "S" Then
                        'Si es servicio individualizado se debe definir los datos individualizados aqui
                        Dim datosIndividualizadoServicio As IndividualizadoDatos = AbrirServicioIndividualizado(itemActual, MovimientoActual.DatosIndividualizado)
                        ' A Nothing result means the dialog was cancelled, so the add stops before
                        ' the movement is built.
                        If Not IsNothing(datosIndividualizadoServicio) Then
                            MovimientoActual.Individualizado = True
                            MovimientoActual.CodConfigIndividualizado = datosIndividualizadoServicio.CodigoConfiguracion
                            MovimientoActual.DatosIndividualizado = datosIndividualizadoServicio
                        Else
                            Return
                        End If
                    ElseIf itemActual.TipoProducto = "P" Then
                        If ControlDocumento.PedirDatosIndividualizado Then
                            If Not IsNothing(bodega) Then
                                'Si es Producto. debe ser un producto ya individualizado para poder agregar basado en algun producto existente
                                Dim datosIndProducto As ProductoIndividualizadoDatos = AbrirProductoIndividualizado(itemActual.Codigo, bodega.Codigo)
                                If Not IsNothing(datosIndProducto) Then
                                    MovimientoActual.Individualizado = True
                                    MovimientoActual.CodConfigIndividualizado = datosIndProducto.Configuracion
                                    MovimientoActual.TextoSeriales = datosIndProducto.Secuencial.ToString
                                Else
                                    Return
                                End If
                            End If
                        End If

                    Else
                        PeldenixMensaje.Mostrar("Solo los productos tipo Producto ó Servicio pueden ser Individualizados",
                                    "Datos Invalidos",
                                    MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                End If
            End If

            'Validacion de si maneja Tallas
            If itemActual.ManejaTallas Then
                ' For products with sizes, the chosen size is stored upper-cased on the movement,
                ' and stock is checked again for that size alone using the same adjustment-note
                ' rule as above.
                Dim tallaactual As ProductoTalla = txbTalla.ItemSeleccionado
                If Not IsNothing(tallaactual) Then
                    movimiento.Talla = tallaactual.Talla.ToUpper
                    Dim validarExistencia As Boolean = ControlDocumento.ValidarExistenciaProductos
                    If validarExistencia Then
                        Dim validarExistenciaNotas As Boolean = Not EsNotaDeAjuste() Or (EsNotaDeAjuste() And EsMovimientoSalida())

                        If validarExistenciaNotas Then

                            Dim cantidadDecimal As Decimal = 0
                            Decimal.TryParse(txbCantidad.ValordelControl, cantidadDecimal)
                            ' Same base-unit conversion as the general stock check, for example 2
                            ' packs of 6 gives 12 units of the selected size.
                            Dim cantidadTotal As Decimal = cantidadDecimal * presentacionActual.Cantidad
                            Dim resultadoValidacion = Await ValidarExistenciaEnBodega(itemActual.Codigo, cantidadTotal, bodega.Codigo, Nothing, Nothing, Nothing, True, movimiento.Talla)
                            If Not resultadoValidacion.Item1 Then
                                PeldenixMensaje.Mostrar("La cantidad Pedida excede la existencia de la talla seleccionada.", "Advertencia",
                                        MessageBoxButton.OK, MessageBoxImage.Information)
                                txbCantidad.Enfocar()
                                Return
                            End If

                        End If

                    End If

                Else
                    PeldenixMensaje.Mostrar("El producto maneja tallas, debe ingresar la talla del producto",
                                "Producto No Agregado",
                                MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    Return
                End If
            End If

            'Validacion de Documento Soporte
            If Not modoInexistente Then
                ' The document-type restrictions below apply only to catalogue products, not to
                ' free-text items in nonexistent-product mode. Each rejection clears the form and
                ' returns focus to the product box.
                If ControlDocumento.EsFormularioDocumentoSoporte Then
                    ' Support documents accept only products ("P") and services ("S").
                    If itemActual.TipoProducto <> "P" And itemActual.TipoProducto <> "S" Then
                        PeldenixMensaje.Mostrar("Solo se pueden agregar productos o servicios en el documento soporte",
                            "Accion Invalida")
                        LimpiarFormularioMovimiento(True, True)
                        EnfocarControlProducto()
                        Return
                    End If
                Else
                    ' Adjustment notes reject services; together with the next rule, NA ends up
                    ' accepting only "P" and "C".
                    If TipoDoc = "NA" And itemActual.TipoProducto = "S" Then
                        PeldenixMensaje.Mostrar("Producto Clasificado como servicio, NO se puede usar para realizar Notas",
                            "Accion Invalida")
                        LimpiarFormularioMovimiento(True, True)
                        EnfocarControlProducto()
                        Return
                    End If

                    ' Purchases, purchase returns and notes accept only types "P", "C" and "S".
                    If (TipoDoc = "CO" Or TipoDoc = "DC" Or TipoDoc = "NA") And (itemActual.TipoProducto <> "P" And itemActual.TipoProducto <> "C" And itemActual.TipoProducto <> "S") Then
                        PeldenixMensaje.Mostrar("Solo los Productos y Consumos son validos en este tipo de documento",
                            "Accion Invalida")
                        LimpiarFormularioMovimiento(True, True)
                        EnfocarControlProducto()
                        Return
                    End If
                End If
            End If

            ' Every value captured above goes to the builder in one parameter object;
            ' _PermiteCambioEntraSale tells it whether to use the default movement direction.
            Dim ArmarMovimientoParams As ArmarMovimientoParams = New ArmarMovimientoParams
            ArmarMovimientoParams.PrecioResult = CalcularPrecioResult
            ArmarMovimientoParams.MovimientoActual = movimiento
            ArmarMovimientoParams.Producto = itemActual
            ArmarMovimientoParams.Presentacion = presentacionActual
            ArmarMovimientoParams.Bodega = bodega
            ArmarMovimientoParams.PreciosConfig = preciosPresentacionActual
            ArmarMovimientoParams.CentroCosto = centroCosto
            ArmarMovimientoParams.ImpuestoCondicionado = imptoCondicionado
            ArmarMovimientoParams.ProductoPromocion = promocionProducto
            ArmarMovimientoParams.MovimientosEnDocumento = movimientosEnDocumento
            ArmarMovimientoParams.MovimientosDocumentoDevolver = movimientosDocumentoDevolver
            ArmarMovimientoParams.ValorUnidadOriginal = movimiento.ValUnidadOriginal
            ArmarMovimientoParams.NumItem = txbItem.ValordelControl
            ArmarMovimientoParams.NombreProducto = txbNombre.ValordelControl
            ArmarMovimientoParams.DetalleItem = txbDetalleItem.ValordelControl
            ArmarMovimientoParams.UsarTipoMovimientoDefecto = _PermiteCambioEntraSale
            ArmarMovimientoParams.TipoDocumento = tipoDocActual
            ArmarMovimientoParams.TipoMovimientoDefecto = tipoMovimiento
            ArmarMovimientoParams.ModoInexistente = modoInexistente

            ' The builder returns the finished movement, which replaces the working one; from here
            ' on, checks read the built values such as ValorTotal and DatosProducto.
            MovimientoActual = ArmarMovimientoUseCase.ArmarMovimiento(ArmarMovimientoParams)

            'Notificar Que un Item Fue Agregado al Movimiento
            Dim itemActualArgs As New AgregandoItemArgs With {
                    .NumItem = NumItem,
                    .EditandoItem = EditandoMovimiento
                }

            ' The event payload is converted to the detail type the hosting document expects, so
            ' the same control can serve inventory, order, delivery, quote, plan and subscription
            ' lines.
            If TipoItem = TipoMovimientoItem.InventarioItem Then
                itemActualArgs.ItemObjeto = MovimientoActual
            ElseIf TipoItem = TipoMovimientoItem.OrdenItem Then
                itemActualArgs.ItemObjeto = MovimientoActual.ToOrdenDetalle
            ElseIf TipoItem = TipoMovimientoItem.RemisionItem Then
                itemActualArgs.ItemObjeto = MovimientoActual.ToRemisionDetalle
            ElseIf TipoItem = TipoMovimientoItem.CotizacionItem Then
                itemActualArgs.ItemObjeto = MovimientoActual.ToCotizacionDetalle
            ElseIf TipoItem = TipoMovimientoItem.PlanItem Then
                itemActualArgs.ItemObjeto = MovimientoActual.ToPlanDetalle
            ElseIf TipoItem = TipoMovimientoItem.SuscripcionItem Then
                itemActualArgs.ItemObjeto = MovimientoActual.ToSuscripcionDetalle
            End If

            If TipoDoc = "VE" Then
                ' In sales, a total below the last purchase cost asks for confirmation, but only
                ' when a purchase cost is known (greater than 0). Example: a total of 8.00 against
                ' a last purchase of 10.00 triggers the prompt.
                If MovimientoActual.PreciosConfig.UltValCompra > 0 Then
                    If MovimientoActual.ValorTotal < MovimientoActual.PreciosConfig.UltValCompra Then
                        Dim mensajePrecioInferior As String = "El Precio de Venta: " + MovimientoActual.ValorTotal.ToString("$#,##0.00") + vbNewLine _
                            + "Es Inferior al Ultimo Valor de Compra: " + MovimientoActual.PreciosConfig.UltValCompra.ToString("$#,##0.00") + vbNewLine _
                            + "Esta Seguro de Continuar?"

                        Dim mensajeresult As MessageBoxResult = PeldenixMensaje.Mostrar(mensajePrecioInferior, "Mensaje",
                                             MessageBoxButton.YesNo, MessageBoxImage.Information)
                        ' None covers the dialog being closed without pressing a button; both None
                        ' and No abort the add.
                        If mensajeresult = MessageBoxResult.None OrElse mensajeresult = MessageBoxResult.No Then
                            Return
                        End If
                    End If
                End If
            End If

            'Si el Producto Maneja Seriales debe pedir Uno por cada Item
            'Lo siguiente debe ser un proceso de servicio En Documento o ItemDocumento
            Dim seriales As Boolean
            Dim lotes As Boolean
            ' Individualized or serialized products are checked for repeated serials, and
            ' otherwise expiry-managed products are checked for repeated lots; both checks apply
            ' only to type "P". The two flags tell the validator which kind to compare.
            If (MovimientoActual.DatosProducto.Individualizado Or MovimientoActual.DatosProducto.ManejaSerie) And MovimientoActual.DatosProducto.TipoProducto = "P" Then
                seriales = True
                Dim resultadovalidacionsl As Boolean = ValidarSerialLoteRepetidoEnDocumento(MovimientoActual, seriales, lotes)
                If resultadovalidacionsl Then
                    PeldenixMensaje.Mostrar("Ya existe el Serial Seleccionado en el Documento",
                        "Error",
                        MessageBoxButton.OK, MessageBoxImage.Error)
                    If EditandoMovimiento Then
                        ' When an existing line is being edited, a rejection restores the movement
                        ' from the JSON copy taken earlier, so the line in the document is not
                        ' left half-modified.
                        MovimientoActual = Helper.JsonCastObject(Of MovimientoInventario)(copiaMovimientoActual)
                    End If
                    Return
                End If
            ElseIf MovimientoActual.DatosProducto.ManejaVencimiento And MovimientoActual.DatosProducto.TipoProducto = "P" Then
                lotes = True
                Dim resultadoValidacionSl As Boolean = ValidarSerialLoteRepetidoEnDocumento(MovimientoActual, seriales, lotes)
                If resultadoValidacionSl Then
                    PeldenixMensaje.Mostrar("Ya existe el Lote Seleccionado en el Documento",
                        "Error",
                        MessageBoxButton.OK, MessageBoxImage.Error)
                    If EditandoMovimiento Then
                        MovimientoActual = Helper.JsonCastObject(Of MovimientoInventario)(copiaMovimientoActual)
                    End If
                    Return
                End If
            End If


            'continuar con el proceso
            RaiseEvent AgregarItem(Me, itemActualArgs)
            ' Handlers can set Cancelar to refuse the line; in that case the form keeps its
            ' contents so the user can correct them.
            If itemActualArgs.Cancelar Then
                Return
            Else
                EditandoMovimiento = False
                'Vaciar las cajas de Texto
                MovimientoActual = New MovimientoInventario
                LimpiarFormularioMovimiento(True, False)

                ' In nonexistent-product mode, focus goes to the name box so another free-text
                ' item can be typed right away.
                If modoInexistente Then
                    ValidarModoInexistente(False)
                    txbNombre.Enfocar()
                Else
                    ' The Unchecked handler is detached while the checkbox is reset in code, so
                    ' the reset does not run that handler, and it is attached again afterwards.
                    RemoveHandler chbProductoInexistente.Unchecked, AddressOf ChbProductoInexistente_Checked
                    chbProductoInexistente.IsChecked = False

                    modoInexistente = False
                    ValidarModoInexistente(False)

                    AddHandler chbProductoInexistente.Unchecked, AddressOf ChbProductoInexistente_Checked

                    txbProducto.Enfocar()
                End If
            End If

        End If

    End Sub

#End Region

End Class
