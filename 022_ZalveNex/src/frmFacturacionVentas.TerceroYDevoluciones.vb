' Partial form logic for a sales and inventory document screen. ValidarDocumento gathers every
' field error before saving, and its rules depend on TipoDoc. The client picker drives lookup, the
' credit flyout, the overdue-invoice blink timer and the e-mail check. The return flow keeps
' DocumentoDevolver and ListaDocDevueltos in step with the screen: a handler sets
' DocumentoDevolver, then ActualizarDatosDevolucion and ValidarDevolucionElectronica read it. Line
' edits from pnlMovimiento go into DocumentoActual.Movimientos, refresh the grid, recompute totals
' and save the document to disk.
Imports AlbeNor
Imports ZalvaBex
Imports VelraRo
Imports BelneLio
Imports DevExpress.Xpf.Grid
Imports MelnoLia
Imports DevExpress.Mvvm.ViewInjection
Imports DevExpress.Mvvm
Imports DevExpress.Xpf.Bars
Imports PeldenixPOSWPF
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports DevExpress.Xpf.Core
Imports DradeNo
Imports DevExpress.Xpf.Docking
Imports BrariNor
Imports DevExpress.Xpf.Editors
Imports ElreNor
Imports ZentaVo
Imports RenraVik
Imports System.Math

Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Valida que todos los campos obligatorios del documento tengan datos
    ''' </summary>
    ''' <returns>True si todos los campos son validos, False si alguna validacion tuvo error</returns>
    Private Function ValidarDocumento() As Boolean
        'Crear una variable temporal que al final se verifica si hubo un error
        Dim DocumentoValido As Boolean = True

        ' The client is read from the autocomplete selection, not from typed text, so text that
        ' matches no item leaves this Nothing.
        Dim ClienteSel = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If IsNothing(ClienteSel) Then
            txbTercero.ErrorControl("El cliente es obligatorio")
            DocumentoValido = False
        End If

        'Bodega y CC
        If pnlMovimiento.CentroCosto <= 0 Then
            ' Every failed check flags its own control and clears DocumentoValido without
            ' returning early, so the user sees all errors in one pass.
            pnlMovimiento.txbCentroCosto.ErrorControl("El centro de costo es obligatorio")
            DocumentoValido = False
        End If
        If pnlMovimiento.Bodega <= 0 Then
            pnlMovimiento.txbBodega.ErrorControl("La bodega es obligatoria")
            DocumentoValido = False
        End If

        'Numero de Documento
        If TipoDoc <> "CO" Then
            ' For every type except "CO" a non-blank prefix is required. "CO" documents instead
            ' need a free-text number, checked below.
            Dim PrefijoDoc As String = txbComp.ValordelControl
            If String.IsNullOrWhiteSpace(PrefijoDoc) Then
                txbComp.ErrorControl("El prefijo es invalido")
                DocumentoValido = False
            End If
        End If

        If TipoDoc = "CO" Then
            Dim NumDoc As String = txbNumero.ValordelControl
            If String.IsNullOrWhiteSpace(NumDoc) Then
                txbNumero.ErrorControl("El numero de documento de proveedor es obligatorio")
                DocumentoValido = False
            End If
        Else
            ' TryParse leaves NumDoc at 0 on failure, so text such as "abc" or a blank field lands
            ' in the <= 0 branch just like a typed zero.
            Dim NumDoc As Long
            Long.TryParse(txbNumero.ValordelControl, NumDoc)
            If NumDoc <= 0 Then
                txbNumero.ErrorControl("El numero de documento es invalido")
                DocumentoValido = False
            End If
        End If

        If TipoDoc = "DS" Then
            If String.IsNullOrWhiteSpace(txbNumProveedor.ValordelControl) Then
                txbNumProveedor.ErrorControl("El numero de proveedor es obligatorio")
                DocumentoValido = False
            End If
        End If

        'Fecha Documento
        Dim datFecha As Date = Nothing
        ' On a failed parse Date.TryParse sets datFecha to Date.MinValue, year 1. The year test
        ' below rejects that as well as real dates before 1991.
        Date.TryParse(txbFechaDocumento.ValordelControl, datFecha)
        If datFecha.Year < 1991 Then
            txbFechaDocumento.ErrorControl("La fecha del documento es invalida")
            DocumentoValido = False
        End If

        'Fecha Factura
        If TipoDoc = "CO" Then
            Dim datFechaFactura As Date = Nothing
            Date.TryParse(txbFechaFactura.ValordelControl, datFechaFactura)
            If datFechaFactura.Year < 1991 Then
                txbFechaFactura.ErrorControl("La fecha de la factura es invalida")
                DocumentoValido = False
            End If
        End If

        ' The seller is required only for "VE". A parse failure gives 0, which is rejected the
        ' same as no seller.
        If TipoDoc = "VE" Then
            Dim IntVendedor As Long = 0
            Long.TryParse(txbVendedor.ValordelControl, IntVendedor)
            If IntVendedor <= 0 Then
                txbVendedor.ErrorControl("El vendedor es obligatorio")
                DocumentoValido = False
            End If
        End If

        ' Currency and exchange rate are checked only when both feature flags are on and the
        ' currency panel is showing. A hidden panel skips both checks.
        If Parametros.ConfiguracionLicencia.ManejaDivisas And Parametros.ParametrosInventario.ManejaOtrasMonedas And pnlDivisa.Visibility = Windows.Visibility.Visible Then
            'Moneda
            Dim DivisaSel As Divisa = cbxMoneda.SelectedItem
            If IsNothing(DivisaSel) Then
                cbxMoneda.ErrorControl("La divisa del documento es obligatoria")
                DocumentoValido = False
            End If

            'TRM
            Dim DecimalTrm As Decimal = 0
            Decimal.TryParse(txbTrm.ValordelControl, DecimalTrm)
            If DecimalTrm <= 0 Then
                txbTrm.ErrorControl("El TRM debe ser mayor a 0")
                DocumentoValido = False
            End If
        End If

        'campos de documento devolucion
        If TipoDoc = "DV" Then
            ' This call also shows or hides the return-reason panel. The reason is demanded only
            ' when the return is electronic; a non-electronic "DV" passes without one.
            Dim DevValido = ValidarDevolucionElectronica()
            If DevValido Then
                Dim IntConcepto As Integer = 0
                Integer.TryParse(cbxConceptoDevolucion.ValordelControl, IntConcepto)

                If IntConcepto <= 0 Then
                    cbxConceptoDevolucion.ErrorControl("Seleccione el motivo de la devolucion")
                    DocumentoValido = False
                    ' Besides marking the combo, a message box is shown and focus moves to the
                    ' combo, so the user lands on the missing reason.
                    PeldenixMensaje.Mostrar("Seleccione un motivo para la devolucion", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
                    cbxConceptoDevolucion.Enfocar()
                Else
                    Try
                        ' The combo's item is cast to ComboBoxItem and its Tag and Content are
                        ' read. If the cast fails or either is Nothing, the exception is caught
                        ' and the document is marked invalid.
                        Dim ItemConcepto = CType(cbxConceptoDevolucion.SelectedItem, ComboBoxItem)
                        Dim CodConcepto = ItemConcepto.Tag.ToString()
                        Dim NombreConcepto = ItemConcepto.Content.ToString()
                    Catch ex As Exception
                        cbxConceptoDevolucion.ErrorControl("ERROR: Seleccione el motivo de la devolucion")
                        DocumentoValido = False
                    End Try
                End If
            End If
        End If

        Return DocumentoValido
    End Function

    ''' <summary>
    ''' Obtiene el objeto del tercero seleccionado del AutoComplete
    ''' </summary>
    ''' <returns></returns>
    Private Function GetTerceroSeleccionado() As Cliente
        ' Looks up the full Cliente record by the selected identification and takes the first
        ' element of the result's Item2 list.
        Dim ClienteSel = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If Not IsNothing(ClienteSel) Then
            Dim Cliente As Cliente = ApiGeneral.GetTercero(ClienteSel.Identificacion).Item2(0)
            ' Side effect: a client with an assigned seller (VendAsg > 0) overwrites whatever is
            ' in the seller box. Every caller of this function triggers it.
            If Cliente.VendAsg > 0 Then txbVendedor.ValordelControl = Cliente.VendAsg
            Return Cliente
        Else
            Return Nothing
        End If

    End Function

    Private Function ValidaVendedor() As Short
        Dim listaVendedor = CType(txbVendedor.ListaDatos, List(Of Vendedor))
        ' Opens the seller check popup with the seller box's current list and returns the popup's
        ' result as Short.
        Return PeldenixVentana.Mostrar(New frmPopUpValidarVendedor With {.listaVendedor = listaVendedor}, "Validar Vendedor", Me, 180, 450, False)
    End Function

    ''' <summary>
    ''' Muestra la ventana con informacion del tercero (Cartera)
    ''' </summary>
    Private Sub MostrarInfoCliente()
        ' The guard on ItemSeleccionado makes sure GetTerceroSeleccionado below returns a record
        ' and not Nothing.
        If TooltipCliente.IsOpen Then Exit Sub
        If IsNothing(txbTercero.ItemSeleccionado) Then Exit Sub

        Dim IntCliente As Cliente = GetTerceroSeleccionado()

        'llenar los datos de la ventana
        If IntCliente.TieneFoto Then
            Dim imagen As New BitmapImage
            Dim rn As New Random
            imagen.BeginInit()
            ' The random rn value, 10 to 9998, changes the image URL on each open, so the photo is
            ' fetched again rather than reused.
            imagen.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "tercero" & "&id=" & IntCliente.Identificacion & "&token=" & Parametros.TokenApi & "&rn=" & rn.Next(10, 9999))
            imagen.EndInit()
            imgCliente.Source = imagen
            pnlFoto.Visibility = Windows.Visibility.Visible
        Else
            pnlFoto.Visibility = Windows.Visibility.Collapsed
        End If

        lbNombre.Text = IntCliente.NombreTercero
        lbDireccion.Text = IntCliente.Direccion
        lbTelefono.Text = IntCliente.Telefono1

        Dim decCupo As Decimal = IntCliente.ValorCupoCreditoCliente
        lbCupoCredito.Text = decCupo.ToString("$#,##0.00")

        lbSaldoCartera.Text = SaldoCartera.ToString("$#,##0.00")

        ' Available credit is limit minus SaldoCartera. For example, a limit of 5,000,000 and a
        ' balance of 1,200,000 shows $3,800,000.00. A balance above the limit gives a negative
        ' figure.
        Dim decCupoDiponible = decCupo - SaldoCartera
        lbNoAsignado.Text = decCupoDiponible.ToString("$#,##0.00")

        TooltipCliente.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings With {
            .ShowIndicator = True
        }
        TooltipCliente.VerticalOffset = 5
        ' The flyout is anchored at the horizontal middle of the button, with its indicator
        ' pointing at it.
        TooltipCliente.HorizontalOffset = btnVerCliente.ActualWidth / 2
        TooltipCliente.PlacementTarget = btnVerCliente
        TooltipCliente.IsOpen = True


    End Sub

    ''' <summary>
    ''' Oculta la ventana con informacion del tercero
    ''' </summary>
    Private Sub OcultarInfoCliente()
        TooltipCliente.IsOpen = False
    End Sub

    Private Sub TimerFacturasVencidas_Tick(sender As Object, e As EventArgs)
        ' Each tick toggles the button between red and white to make it blink while
        ' tieneFacturasVencidas is set. Text colours are always the inverse of the background.
        If tieneFacturasVencidas Then
            ' While the mouse is over the button it is held in the white state, so it stops
            ' blinking under the pointer.
            If btnVerCliente.IsMouseOver Then
                btnVerCliente.Background = Brushes.White
                pknTercero.Foreground = Brushes.Red
                lbFacturasVencidas.Foreground = Brushes.Red
                Exit Sub
            Else
                ' This is a reference comparison. It matches because the background is only
                ' assigned from the shared Brushes properties in this handler and in
                ' TxbTercero_CambioValor.
                If btnVerCliente.Background Is Brushes.Red Then
                    btnVerCliente.Background = Brushes.White
                    pknTercero.Foreground = Brushes.Red
                    lbFacturasVencidas.Foreground = Brushes.Red
                    Exit Sub
                Else
                    btnVerCliente.Background = Brushes.Red
                    pknTercero.Foreground = Brushes.White
                    lbFacturasVencidas.Foreground = Brushes.White
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Evento que se activa cuando sale del control el tercero para credito
    ''' </summary>
    Private Sub TxbTercero_SaleControl(sender As Object, e As EventArgs)
        If Not IsNothing(txbTercero.ItemSeleccionado) Then
            Dim ClienteSel = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)

            'valida que el cliente este correcto para la facturacion electronica
            Dim ClienteValido = ValidarClienteElectronico(ClienteSel)
            If Not ClienteValido Then
                txbTercero.ValordelControl = Nothing
                txbTercero.Enfocar()
                Exit Sub
            End If

            ' The overdue-invoice lookup is skipped offline. Validation still runs, because it
            ' reads the cached client list.
            If Parametros.ModoOffline Then Exit Sub
            ValidarFacturasVencidas(ClienteSel.Identificacion, ClienteSel.Establecimiento)
        End If
    End Sub

    Private Function ValidarClienteElectronico(seleccionaTercero As ClientesEstabConsulta) As Boolean

        ' Only "VE" documents need the client's e-mail. Other types, and clients not found in
        ' ApiGeneral.ListaTerceros, always pass.
        If TipoDoc = "VE" Then
            ' The match needs both identification and establishment, so the same ID at a different
            ' establishment is a separate entry.
            Dim ClienteActual = ApiGeneral.ListaTerceros.Where(Function(T) T.Identificacion = seleccionaTercero.Identificacion And
                                                                   T.Establecimiento = seleccionaTercero.Establecimiento).ToList
            If ClienteActual.Count > 0 Then
                If Not String.IsNullOrWhiteSpace(ClienteActual(0).Email) Then
                    Return True
                Else
                    ' Offline, the client data cannot be updated, so the client is rejected with a
                    ' message and no update form is offered.
                    If Parametros.ModoOffline Then
                        PeldenixMensaje.Mostrar("El cliente no tiene los datos actualizados y no hay conexion con el servidor, por favor seleccione otro cliente", "Mensaje")
                        Return False
                    Else
                        Dim Ventana As New frmActualizaTerceroElectronico With {
                      .TerceroActual = ClienteActual(0)
                  }
                        PeldenixMensaje.Mostrar("El cliente no tiene los datos actualizados", "Mensaje")
                        ' Online, the update form opens. Its result is converted with CBool and
                        ' decides acceptance: a true result passes, anything else rejects.
                        Dim validacion = PeldenixVentana.Mostrar(Ventana, "Actualizar Datos Tercero", Me, 200, 500, False)
                        If CBool(validacion) Then
                            Return validacion
                        Else
                            Return False
                        End If
                    End If
                End If
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function

    Private Sub TxbTercero_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        ' The portfolio border is hidden on every change, so details from the previous client
        ' never stay visible.
        borderCartera.Visibility = Windows.Visibility.Collapsed

        If Not IsNothing(txbTercero.ItemSeleccionado) Then
            btnVerCliente.IsEnabled = True
            ' Passes the full client record to the line panel. Through GetTerceroSeleccionado this
            ' can also fill in the seller.
            pnlMovimiento.Tercero = GetTerceroSeleccionado()
        Else
            ' Clearing the client resets everything the overdue blink changed and stops its timer.
            ' Without this the blink would continue with no client.
            btnVerCliente.IsEnabled = False
            TooltipCliente.IsOpen = False
            btnVerCliente.Background = Brushes.White
            pknTercero.Foreground = Brushes.DodgerBlue
            lbFacturasVencidas.Visibility = Windows.Visibility.Collapsed
            TimerFacturaVencidas.Stop()
        End If
    End Sub

    Private Sub GridMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim movSel = CType(gridMovimientos.ItemSeleccionado, MovimientoInventario)

        ' Opens the clicked grid row for editing in the line panel.
        EditarMovimiento(movSel)

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario(True)

    End Sub

    Private Sub TxbDocumentoDevolver_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' F5 or the right arrow key in the return-document box opens the document search.
        If e.Key = Key.F5 Or e.Key = Key.Right Then
            BuscarDocumentoDevolucion()
        End If
    End Sub

    Private Sub BtnSeleccionarDocDevolucion_Click(sender As Object, e As RoutedEventArgs)
        ' The button toggles. With no source document it opens the search; with one, it drops it
        ' and restores the screen.
        If IsNothing(DocumentoDevolver) Then
            BuscarDocumentoDevolucion()
            Exit Sub
        Else
            DocumentoDevolver = Nothing

            ' Called after clearing so the reason panel follows ComprobanteActual instead of the
            ' removed document.
            ValidarDevolucionElectronica()

            ActualizarDatosDevolucion()
        End If
    End Sub

    Private Sub BuscarDocumentoDevolucion()
        Dim Ventana As New frmConsultaDocumentosAvanzada
        ' A "DV" return searches "VE" documents and a "DC" return searches "CO" documents. Any
        ' other type leaves Ventana.Parametro unchanged.
        If TipoDoc = "DV" Then
            Ventana.Parametro = "VE"
        ElseIf TipoDoc = "DC" Then
            Ventana.Parametro = "CO"
        End If

        Dim vResult = PeldenixVentana.Mostrar(Ventana, "Consulta Documentos", Me)
        ' A cancelled search returns Nothing and leaves the current source document as it was.
        If Not IsNothing(vResult) Then
            Dim docSel = CType(vResult, DocumentoInventarioConsulta)

            DocumentoDevolver = docSel
            ActualizarDatosDevolucion()
        End If
    End Sub

    Private Sub btnVerDevolucionesAnt_Click(sender As Object, e As RoutedEventArgs)
        ' The popup opens only when there are earlier returns; with none, the click does nothing.
        If ListaDocDevueltos.Count > 0 Then
            Dim frmVerDocDevueltos As New frmPopUpDocumentosDevuelto With {
                .DocumentoDevolver = DocumentoDevolver,
                .ListaDocDevueltos = ListaDocDevueltos
            }

            PeldenixVentana.Mostrar(frmVerDocDevueltos, "Devoluciones del Documento Devolver", Me, 550, 750, False)
        End If
    End Sub

    Private Sub ActualizarDatosDevolucion()
        btnVerDevolucionesAnt.Visibility = Windows.Visibility.Collapsed

        If Not IsNothing(DocumentoDevolver) Then
            txbDocumentoDevolver.ValordelControl = DocumentoDevolver.FacturaNo

            Dim strInfoTexto = ""
            ' Returnable balance is the source document's computed total minus the earlier returns
            ' that are still active. The value being returned is the current document's total.
            Dim decValorPosible = DocumentoDevolver.TotalCalculado
            Dim decValorADevolver = DocumentoActual.ValorTotal

            'info de las devoluciones hechas
            Dim devolucionesAnteriores = ApiFacturacion.GetDocConDevolucion(DocumentoDevolver.Secuencial)
            ' Item2 of the service result holds the earlier returns made against this source
            ' document. Its Secuencial is the key.
            ListaDocDevueltos = devolucionesAnteriores.Item2

            'validar la cantidad de devoluciones anteriores que se han hecho de este doc
            If ListaDocDevueltos.Count > 0 Then
                btnVerDevolucionesAnt.Visibility = Windows.Visibility.Visible
                ' Only returns whose Inactivo is not 1 reduce the balance, so voided returns free
                ' up their amount again.
                Dim VlrDocDevueltos = ListaDocDevueltos.Where(Function(D) D.Inactivo <> 1).ToList.Sum(Function(S) S.ValorTotal)
                decValorPosible -= VlrDocDevueltos
                strInfoTexto &= "Se han devuelto $" & VlrDocDevueltos.ToString("#,##0.00") & " en " & CStr(devolucionesAnteriores.Item2.Count) & " Devoluciones Anteriores. " & vbNewLine
            End If

            'validacion
            If decValorADevolver <= decValorPosible Then
                strInfoTexto &= "Se devolveran $" & decValorADevolver.ToString("#,##0.00") & " de $" & decValorPosible.ToString("#,##0.00") & " posibles."
                ValidarTransaccion()
                borderDevolucion.Background = Brushes.DodgerBlue
            Else
                strInfoTexto &= "El valor a Devolver ($" & decValorADevolver.ToString("#,##0.00") & ") supera el saldo disponible del documento ($" & decValorPosible.ToString("#,##0.00") & ")."
                btnGuardar.IsEnabled = False
                borderDevolucion.Background = Brushes.Red
            End If

            'validar si tiene la info para procesarse la devolucion
            Dim vResult = ValidarDevolucionElectronica()
            If vResult Then
                strInfoTexto &= vbNewLine & "Documento Electronico: SI"
            End If

            lbInfoDevolucion.Text = strInfoTexto

            ' Client and seller are copied from the source document, and the client box is locked
            ' so the return cannot be made to a different client.
            txbTercero.SetValorConAuxiliar(DocumentoDevolver.Tercero, DocumentoDevolver.TerceroEstablecimiento)
            txbTercero.IsEnabled = False
            btnSeleccionarDocDevolucion.Foreground = Brushes.Red
            txbVendedor.ValordelControl = DocumentoDevolver.Vendedor
            lbTextoBotonSelecDev.Text = "Quitar"

            'Carga los movimientos
            pnlMovimiento.ListaMovDocDevolver = DocumentoDevolver.Movimientos
        Else
            'borra los movimientos
            ValidarTransaccion()
            pnlMovimiento.ListaMovDocDevolver = New List(Of MovimientoInventario)
            borderDevolucion.Background = Brushes.DodgerBlue

            'restaura el control
            txbDocumentoDevolver.ValordelControl = ""
            lbInfoDevolucion.Text = "..."
            txbTercero.IsEnabled = True
            btnSeleccionarDocDevolucion.Foreground = Brushes.DodgerBlue
            lbTextoBotonSelecDev.Text = "Seleccionar"
        End If
    End Sub

    Private Function ValidarDevolucionElectronica() As Boolean
        Dim resultado = False
        ' With a source document, electronic means it has a non-blank CufeCude in
        ' ObjetoDocumentoDIAN. Without one, the current voucher's EsDevolucionElectronica flag
        ' decides.
        If Not IsNothing(DocumentoDevolver) Then
            If Not IsNothing(DocumentoDevolver.ObjetoDocumentoDIAN) Then
                If Not String.IsNullOrWhiteSpace(DocumentoDevolver.ObjetoDocumentoDIAN.CufeCude) Then resultado = True
            End If
        Else
            If Not IsNothing(ComprobanteActual) Then
                If ComprobanteActual.EsDevolucionElectronica Then resultado = True
            End If
        End If

        If resultado Then
            ' The reason panel is shown only for "DV". When the result is false the panel is
            ' hidden and the selection cleared, so a stale reason cannot carry over.
            If TipoDoc = "DV" Then pnlMotivoDevolucion.Visibility = Windows.Visibility.Visible
        Else
            pnlMotivoDevolucion.Visibility = Windows.Visibility.Collapsed
            cbxConceptoDevolucion.SelectedIndex = -1
        End If

        Return resultado
    End Function


    Private Sub BtnVerCliente_Click(sender As Object, e As RoutedEventArgs)
        ' Re-fetches the client, which also re-applies the assigned seller, before opening the
        ' client record form.
        Dim termSel = GetTerceroSeleccionado()
        If Not IsNothing(termSel) Then
            Dim frmCliente As New frmTerceroReg With {
                .DocumentoTercero = termSel.Identificacion
            }


            PeldenixVentana.Mostrar(frmCliente, "Ver Tercero", Me, 575, 870, False)
        End If

    End Sub

    Private Sub TxbFechaDocumento_SaleControl(sender As Object, e As EventArgs)
        ' The document date is passed on before ValidaResolucion runs, so the line panel and the
        ' resolution check use the same date.
        pnlMovimiento.FechaDocumento = txbFechaDocumento.ValordelControl
        ValidaResolucion(False)
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As RoutedEventArgs)


        ' ValidaResolucion is called with True here and with False when the date box loses focus.
        ValidaResolucion(True)


    End Sub

    ''' <summary>
    ''' Muestra la ventana con informacion del comprobante
    ''' </summary>
    Private Sub MostrarInfoComprobante()
        ' No voucher flyout opens while the client flyout is showing or when ComprobanteActual is
        ' Nothing.
        If TooltipCliente.IsOpen Then Exit Sub
        If IsNothing(ComprobanteActual) Then Exit Sub

        TooltipComprobante.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings With {
            .ShowIndicator = True
        }
        TooltipComprobante.VerticalOffset = 5
        TooltipComprobante.HorizontalOffset = btnInfo.ActualWidth / 2
        TooltipComprobante.PlacementTarget = btnInfo
        TooltipComprobante.IsOpen = True
    End Sub

    ''' <summary>
    ''' Oculta la ventana con informacion del comprobante
    ''' </summary>
    Private Sub OcultarInfoComprobante()
        TooltipComprobante.IsOpen = False
    End Sub

    ''' <summary>
    ''' Actualiza el numero de Item de los Movimientos
    ''' </summary>
    Private Sub RecalcularNumItemMovimientos()
        ' Renumbers lines from 1 in list order, so after a removal or reorder the items read 1, 2,
        ' 3 with no gaps.
        Dim I As Integer = 1
        For Each itemMov In DocumentoActual.Movimientos
            itemMov.Item = I
            I += 1
        Next
        ' The grid is set to Nothing and then back so it rebinds; the list reference itself has
        ' not changed.
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = DocumentoActual.Movimientos
    End Sub

    Private Sub GridMovimientos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            Dim movSel = CType(gridMovimientos.ItemSeleccionado, MovimientoInventario)
            ' The Delete key removes the selected row through QuitarMovimiento.
            QuitarMovimiento(movSel)
        End If

    End Sub

    Private Sub GridMovimientos_TerminaDeArrastrarFila(sender As Object, e As DevExpress.Xpf.Core.DropRecordEventArgs)
        ' After a row is dragged to a new place the lines are refreshed, then focus returns to the
        ' row at the drop position.
        ActualizarMovimientos()
        gridMovimientos.SetItemEnfocado(e.TargetRowHandle)
    End Sub


    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the host window with a Nothing result.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub PnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)
        Dim NuevoMov As MovimientoInventario = CType(e.ItemObjeto, MovimientoInventario)

        ' The current document date is given to the panel before the line is stored.
        pnlMovimiento.FechaDocumento = txbFechaDocumento.ValordelControl

        'Prioriza
        If e.EditandoItem Then
            ' When editing, the line with the same Secuencial is replaced in place, so its
            ' position is kept. If none matches, or the list is empty, the line is added at the
            ' end.
            Dim movProvisional = DocumentoActual.Movimientos.FirstOrDefault(Function(P) P.Secuencial = NuevoMov.Secuencial)

            If DocumentoActual.Movimientos.Count > 0 Then
                Dim indexOf = DocumentoActual.Movimientos.IndexOf(movProvisional)
                If indexOf >= 0 Then
                    DocumentoActual.Movimientos(indexOf) = NuevoMov
                Else
                    DocumentoActual.Movimientos.Add(NuevoMov)
                End If
            Else
                DocumentoActual.Movimientos.Add(NuevoMov)
            End If
        Else
            DocumentoActual.Movimientos.Add(NuevoMov)
        End If

        ' Rebinds the grid to the same list so the change shows, then recalculates totals, the tax
        ' summary button and the disk copy, in that order.
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = DocumentoActual.Movimientos

        CalcularTotales()

        MuestraBtnResumenImpuestos()

        ' Every line change writes the whole document to disk.
        SalvarDocumentoADisco(DocumentoActual)
    End Sub

    Private Sub EscribirJSONenArchivo(texto As String)
        Try
            'Actualiza el archivo Json por ultima vez
            If IO.File.Exists(ArchivoBackup) Then
                IO.File.Delete(ArchivoBackup)
            End If
            ' Any exception from the delete or the write is caught and discarded, so this method
            ' never throws to its caller.
            Dim sw As New System.IO.StreamWriter(ArchivoBackup, True)
            sw.WriteLine(texto)
            sw.Flush()
            sw.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PnlMovimiento_SolicitaReclacularNumItem(sender As Object, e As EventArgs)
        ' The line panel asks for renumbering, and CalcularNumeroItemMov handles it.
        CalcularNumeroItemMov()
    End Sub

End Class
