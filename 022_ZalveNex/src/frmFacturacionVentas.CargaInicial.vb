' Prepares the sales and purchase billing form the first time it is shown. It reads the document
' code from the menu tag and configures the grid, panels and visible totals for that code. It then
' loads the third-party, seller, product and, optionally, currency lists, asks for a voucher, and
' either clears the form or binds the voucher's existing movements. configuroForm guards the
' one-time setup and cargoForm marks full completion, so a failed voucher step is retried on the
' next Loaded. A separate function checks this year's non-annulled "VE" totals against the license
' limits; it closes the form when they are exceeded, yet it returns True on every path.
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Threading.Tasks
Imports PeldenixOffline
Imports ZalvaBex
Imports BelneLio
Imports VelraRo
Imports BelveRo
Imports MelnoLia


Partial Public Class frmFacturacionVentas
    Inherits UserControl

    ''' <summary>
    ''' Set only after configuration, list loading and the year prompt all succeed, so a later
    ''' Loaded can skip straight to voucher selection.
    ''' </summary>
    Private configuroForm As Boolean

    ''' <summary>
    ''' Runs once per instance: cargoForm is set only at the very end of the successful path. An
    ''' early return leaves it False, so the next Loaded tries again; the setup before the voucher
    ''' choice runs only once (configuroForm). Running the body twice would
    ''' shrink txbComentario again and attach twice to Observable.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            If Not configuroForm Then
            ' The menu tag's Parametro supplies the document code handled by the Select Case
            ' below; without a tag, TipoDoc keeps whatever value it already had.
            Dim tagMenu As Object = Helpers.GetTagPeldenixMenu(Me)
            If Not IsNothing(tagMenu) Then TipoDoc = tagMenu.Parametro

            CargarImagenesFormulario()
            CrearGrillaMovimientos()
            AgregarBotonesGrilla()

            cbxTipoDocumentoElectronico.SelectedIndex = 0

            ' Limits the date picker to the working year: a working date in year Y allows Jan 1
            ' through Dec 31 of Y.
            txbFechaDocumento.ValorMinimo = New DateTime(Parametros.FechaTrabajo.Year, 1, 1)
            txbFechaDocumento.ValorMaximo = New DateTime(Parametros.FechaTrabajo.Year, 12, 31)

            ' Only sales take the office's sales date; every other code uses the working date, so
            ' the year mismatch check further down can only trigger for "VE".
            FechaVentas = If(TipoDoc = "VE", Parametros.OficinaIngreso.FechaVentas, Parametros.FechaTrabajo)

            ' Offline, only "VE" and "CO" may continue; returning here leaves both flags False, so
            ' the next Loaded repeats this check.
            If Parametros.ModoOffline And (TipoDoc <> "VE" And TipoDoc <> "CO") Then
                PeldenixMensaje.Mostrar("No se puede hacer facturas de este tipo, debido a que no hay conexion con el servidor", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                PeldenixVentana.Cerrar(Nothing, Me)
                Return
            End If

            CantidadMovimientosLocal()

            ' The movement panel treats a support document ("DS") as a purchase.
            pnlMovimiento.TipoDoc = If(TipoDoc = "DS", "CO", TipoDoc)
            pnlMovimiento.ControlDestinoFoco = btnGuardar
            pnlMovimiento.TipoItem = TipoMovimientoItem.InventarioItem

            ' Uses the length of the longest product code, e.g. codes "A1" and "B200" give 4; an
            ' empty list falls back to 6.
            pnlMovimiento.LargoCodigosProducto = If(ListaProductos.Count > 0, ListaProductos.OrderBy(Function(p) p.Codigo.Length).ToList.Last.Codigo.Length, 6)

            pnlDevolucion.Visibility = Visibility.Collapsed
            btnDevolucionMovs.Visibility = Visibility.Collapsed

            btnImprimir.Visibility = Visibility.Collapsed

            btnCargar.Visibility = Visibility.Collapsed
            btnCotizacion.Visibility = Visibility.Collapsed

            txbOrdenDIAN.Visibility = Visibility.Collapsed

            btnImportarMovs.Visibility = Visibility.Collapsed

            lbNoBase.Visibility = Visibility.Collapsed
            lbTextoValorNoBase.Visibility = Visibility.Collapsed

            lbTotalFlete.Visibility = Visibility.Collapsed
            lbTextoFlete.Visibility = Visibility.Collapsed

            ' Both license and inventory flags must be on; the same pair later decides whether the
            ' currency list is loaded.
            If Parametros.ConfiguracionLicencia.ManejaDivisas And Parametros.ParametrosInventario.ManejaOtrasMonedas Then
                pnlDivisa.Visibility = Visibility.Visible
            Else
                pnlDivisa.Visibility = Visibility.Collapsed
            End If

            ' With inventory, the cost center box is shown and the warehouse box is narrowed to
            ' one grid column to make room for it.
            If Parametros.ConfiguracionLicencia.ManejaInventario Then
                pnlMovimiento.txbCentroCosto.Visibility = Visibility.Visible
                pnlMovimiento.txbBodega.SetValue(Grid.ColumnSpanProperty, 1)
            End If

            ' Each code sets its title, a NumeroFormato and its mode method; "DS" sets neither
            ' title nor NumeroFormato here and delegates everything to ModoDocumentoSoporte.
            Select Case TipoDoc
                Case "VE"
                    lbFormDocumento.Text = "Datos de la Factura de Venta"
                    pnlMovimiento.Titulo = "Movimientos de la Factura"
                    NumeroFormato = 6
                    ModoVenta()
                Case "DV"
                    lbFormDocumento.Text = "Datos de la Devolucion en Ventas"
                    pnlMovimiento.Titulo = "Movimientos de la Devolucion"
                    NumeroFormato = 13
                    ValidarDevolucionElectronica()
                    ModoVenta()
                Case "CO"
                    lbFormDocumento.Text = "Datos de la Factura de Compra"
                    pnlMovimiento.Titulo = "Movimientos de la Compra"
                    btnOrdenCliente.Header = "Orden Proveedor"
                    NumeroFormato = 7
                    ' Purchases hide discounts; only "CO" also pushes the no-base, subtotal and
                    ' freight display flags into the panel.
                    mostrarDescuentos = False
                    pnlMovimiento.PermiteDescuentos = mostrarDescuentos
                    pnlMovimiento.PermiteNoBaseImpuestos = mostrarNoBaseImpuestos
                    pnlMovimiento.PermiteSubTotalSinImpuestos = mostrarSubTotalSinImpuestos
                    pnlMovimiento.PermiteFletesOtrosBaseImpuestos = mostrarFletesYOtrosBaseImpuestos
                    ModoCompra()
                Case "DC"
                    lbFormDocumento.Text = "Datos de la Devolucion en Compras"
                    pnlMovimiento.Titulo = "Movimientos de la Devolucion"
                    NumeroFormato = 14
                    mostrarDescuentos = False
                    pnlMovimiento.PermiteDescuentos = mostrarDescuentos
                    ModoCompra()
                Case "NA"
                    lbFormDocumento.Text = "Datos de la Nota de Ajuste"
                    pnlMovimiento.Titulo = "Movimientos del Ajuste"
                    NumeroFormato = 15
                    mostrarDescuentos = False
                    mostrarImpuestos = False

                    pnlMovimiento.PermiteDescuentos = mostrarDescuentos
                    pnlMovimiento.PermiteImpuestos = mostrarImpuestos

                    ' Only adjustment notes enable entries and exits.
                    permiteEntradasSalidas = True

                    ModoAjuste()
                Case "DS"
                    ModoDocumentoSoporte()

            End Select

            ' Each hidden totals row frees 20 units for the comment box, so hiding both discounts
            ' and taxes shrinks it by 40.
            If mostrarDescuentos = False Then
                lbTextoDescuento.Visibility = Visibility.Collapsed
                lbTotalDescuentos.Visibility = Visibility.Collapsed

                With txbComentario
                    .Height -= 20
                End With
            End If

            If Not mostrarImpuestos Then
                lbTextoImpuesto.Visibility = Visibility.Collapsed
                lbTotalImpuestos.Visibility = Visibility.Collapsed

                With txbComentario
                    .Height -= 20
                End With
            End If

            ' The lists load one after another under a single loading overlay whose text changes
            ' per step; the overlay is removed only if none of the awaits throws.
            PeldenixCargando.SetCargando(Me, "Cargando Listado de Terceros...")
            Await CargarListaTerceros()

            PeldenixCargando.SetText("Cargando Listado de Vendedores...", Me)
            Await CargarListaVendedores()

            PeldenixCargando.SetText("Cargando Listado de Productos...", Me)
            Await CargarListaProductos()

            If Parametros.ConfiguracionLicencia.ManejaDivisas And Parametros.ParametrosInventario.ManejaOtrasMonedas Then
                PeldenixCargando.SetText("Cargando Listado de Divisas...", Me)
                Await CargarListaDivisas()
            End If

            PeldenixCargando.RemoveCargando(Me)

            ' The prompt shows the office sales date; Yes switches to the working date, while No
            ' closes the form without setting configuroForm.
            If Parametros.FechaTrabajo.Year <> FechaVentas.Year Then
                If PeldenixMensaje.Mostrar($"El año de trabajo es diferente al año de ventas.{Chr(10)}La fecha de ventas es {Parametros.OficinaIngreso.FechaVentas.ToShortDateString}.{Chr(10)}Desea continuar con la facturación en este año?", "Fecha Invalida", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    FechaVentas = Parametros.FechaTrabajo
                Else
                    PeldenixVentana.Cerrar(Nothing, Me)
                    Return
                End If
            End If

            configuroForm = True
            End If

            ' Runs on every Loaded until the form finishes loading; a False result leaves
            ' cargoForm False so the next Loaded comes back here.
            Dim resultadoSeleccionComprobante As Boolean = Await SeleccionarComprobante()

            If resultadoSeleccionComprobante Then
                ' No movements means a new document, so the form is cleared; otherwise the
                ' existing movements are handed to the panel's document control.
                If DocumentoActual.Movimientos.Count = 0 Then
                    LimpiarFormulario(False)
                Else
                    pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActual.Movimientos
                End If

                txbTercero.Enfocar()

                ValidarTransaccion()
                IniciarTimers()

                If TipoDoc = "VE" Then

                    ' The DIAN order field appears only when the resolution has TipoFactura 4, a
                    ' non-blank technical key, and PedirOrdenDIAN is enabled.
                    If ResolucionActual.TipoFactura = 4 And Not String.IsNullOrWhiteSpace(ResolucionActual.ClaveTecnica) Then
                        If Parametros.ParametrosInventario.PedirOrdenDIAN Then
                            txbOrdenDIAN.Visibility = Visibility.Visible
                        End If
                    End If

                    ' A failed resolution check closes the form before Observable.Attach, so
                    ' cargoForm stays False.
                    Dim resultadoValidacion As Boolean = Await ValidarResolucionPosElectronica()
                    If Not resultadoValidacion Then
                        PeldenixVentana.Cerrar(Nothing, Me)
                        Return
                    End If
                End If

                'se agrega validacion por cotizacion para facturar
                If CotizacionFacturar.Secuencial > 0 Then
                    ' When invoicing from a quotation, the document takes the voucher's next
                    ' number and the working date.
                    DocumentoActual.NumComprobante = ComprobanteActual.NumeroSiguiente
                    DocumentoActual.FechaDocumento = Parametros.FechaTrabajo
                End If

                ' Documents that already carry movements, whether existing or copied from a
                ' quotation, are reloaded through CargarDocumentoNuevo, which is not allowed
                ' offline.
                If DocumentoActual.Movimientos.Count > 0 Then
                    If Not Parametros.ModoOffline Then
                        Await CargarDocumentoNuevo(DocumentoActual)
                    Else
                        PeldenixMensaje.Mostrar("No se puede modificar documentos debido a que no hay conexion con el servidor", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                        PeldenixVentana.Cerrar(Nothing, Me)
                        Return
                    End If
                End If

                ' Attaching and setting the flag come last, so only a fully loaded instance is
                ' registered.
                Observable.Attach(Me)
                cargoForm = True

            End If


        End If

    End Sub

    ''' <summary>
    ''' Only sales are checked. The result is True on every path; hitting a limit shows messages and
    ''' closes the form instead of returning False.
    ''' </summary>
    Public Async Function LimitarCantidadDocumentosPlan() As Task(Of Boolean)
        If TipoDoc <> "VE" Then Return True

        If Not IsNothing(Parametros.LicenciaActual) Then
            ' Queries the summaries for the whole working year on a worker thread; Item2 holds one
            ' entry per document type.
            Dim resultadoConsultaDocumentos = Await Task.Run(Function() ApiFacturacion.GetDocumentosInformacion(New Date(Parametros.FechaTrabajo.Year, 1, 1), New Date(Parametros.FechaTrabajo.Year, 12, 31)))
            If resultadoConsultaDocumentos.Item2.Count > 0 Then
                ' Takes the first non-annulled "VE" summary; its Cantidad is compared with the
                ' allowed electronic document count and its Valor with IngresosEmpresaMes.
                Dim documentoDemo = resultadoConsultaDocumentos.Item2.Where(Function(v) v.TipoDoc = "VE" And Not v.Anulado).FirstOrDefault
                If Not IsNothing(documentoDemo) Then
                    Dim mensajeError = ""
                    Dim resultadoValidacion = True
                    ' Both checks are strict greater-than, so reaching the limit exactly passes:
                    ' with a limit of 100, 100 documents pass and 101 fail. When both limits are
                    ' exceeded, the two messages are joined by a CR LF.
                    If documentoDemo.Cantidad > Parametros.LicenciaActual.CantidadDocsElectronicos Then
                        mensajeError = "- Ha alcanzado el limite de cantidad de documentos electronicos permitidos por el plan actual, pongase en contacto con Peldenix para mayor informacion." & Chr(13) & Chr(10)
                        resultadoValidacion = False
                    End If
                    If documentoDemo.Valor > Parametros.LicenciaActual.IngresosEmpresaMes Then
                        mensajeError &= "- Ha alcanzado el limite de facturacion maximo permitido por el plan, pongase en contacto con Peldenix para mayor informacion."
                        resultadoValidacion = False
                    End If
                    If Not resultadoValidacion Then
                        PeldenixMensaje.Mostrar(mensajeError, "Mensaje")
                        If PeldenixMensaje.Mostrar("¿Desea ver la informacion del plan?", "Informacion", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                            Dim frmInformacionPlan As New frmPlanPeldenixDetalles
                            ' The plan details window opens before the billing form is closed.
                            PeldenixVentana.Mostrar(frmInformacionPlan, "Detalles Plan Peldenix", Me, 590, 1090, False, False, 0, SizeToContent.Manual)
                        End If
                        PeldenixVentana.Cerrar(Nothing, Me)
                    End If
                End If
            End If
        End If

        Return True
    End Function

End Class
