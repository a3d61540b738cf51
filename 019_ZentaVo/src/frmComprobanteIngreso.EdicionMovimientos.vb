' Maintains the entry lines (Movimiento objects) of the voucher being built on this form: adding
' them from credit-payment popups, duplicating, removing or loading one for editing, and checking
' header and entry fields before use. DocumentoActual.Movimientos is the list the grid shows.
' After each change to it, the code recomputes the debit/credit totals and the next item number
' through CalcularDiferencia and CalcularNumeroItemMov, and CalcularDiferencia also decides
' whether saving is allowed. Entries are tied to invoices through a cross-reference string built
' by CalcularDocCruce. Those strings are rewritten when a copied voucher receives a new number.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports BelneLio
Imports MelnoLia
Imports Newtonsoft.Json


Partial Public Class frmComprobanteIngreso
    Inherits UserControl
    Implements IObserver
    ''' <summary>
    ''' Builds the cross-reference for the current number and for the new one, then moves every
    ''' entry that pointed at the current one to the new one. For example, type "RC", id 5, number
    ''' 12 to 13 turns "RC0050000012" into "RC0050000013". When copying a voucher generated in
    ''' inventory, entries pointing elsewhere have their NumeroFactura cleared.
    ''' </summary>
    Private Sub RemplazarDocCruceEnMovimientos(ByVal nuevoNumeroDoc As Integer, Optional ByVal esCopia As Boolean = False)
        Dim DocCruceActual As String = CalcularDocCruce(numeroDocActual)
        Dim nuevoDocCruce As String = CalcularDocCruce(nuevoNumeroDoc)
        ' CalcularDocCruce pads its parts to at least 10 characters, so a blank result only comes
        ' from a missing ComprobanteActual, and then nothing is rewritten.
        If String.IsNullOrWhiteSpace(DocCruceActual) Or String.IsNullOrWhiteSpace(nuevoDocCruce) Then Return
        Dim ListaMov = DocumentoActual.Movimientos
        If Not IsNothing(ListaMov) Then
            If ListaMov.Count > 0 Then
                For Each movi As Movimiento In ListaMov
                    If movi.NumeroFactura = DocCruceActual Then
                        movi.NumeroFactura = nuevoDocCruce
                    Else
                        If esCopia And DocumentoActual.GeneradoEnInventario Then
                            movi.NumeroFactura = Nothing
                        End If
                    End If
                Next
            End If
        End If
        ' Datos is cleared before being set to the same list, so the second assignment is a real
        ' change of value rather than a repeat of the current one.
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = ListaMov
    End Sub

    ''' <summary>
    ''' Sets the toolbar buttons from the permission flags. CalcularDiferencia may later override
    ''' the save button according to the balance.
    ''' </summary>
    Private Sub Transacciones()
        btnBuscar.IsEnabled = PuedeConsultar
        btnAnular.IsEnabled = PuedeAnular
        btnImprimir.IsEnabled = PuedeImprimir
        btnGuardar.IsEnabled = PuedeGuardar
    End Sub

    Private Sub MenuEditar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        ' EditarMovimiento ignores Nothing, so a click with no selected row does nothing.
        Dim movSeleccionado As Movimiento = gridMovimientos.ItemSeleccionado
        EditarMovimiento(movSeleccionado)
    End Sub

    ''' <summary>
    ''' Needs at least one selected row, because Last has nothing to return on an empty selection.
    ''' The row handle of the last selected row is used as the list index, and the copies go in one
    ''' after another right after it. Example: handles 2 and 4 selected gives copies inserted at 5
    ''' and 6, and focus then spans 5 to 6.
    ''' </summary>
    Private Sub MenuDuplicar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim itemsSeleccionados = gridMovimientos.GetItemsSeleccionados

        Dim itemFinal As Integer = itemsSeleccionados.Last.RowHandle
        Dim iposicionInsertar As Integer = itemFinal
        For Each regSeleccionado As DevExpress.Xpf.Grid.GridRowInfo In itemsSeleccionados
            Dim OrigenMov As Movimiento = regSeleccionado.Row
            ' The JSON round trip yields a separate object with the same serialized values, so
            ' editing the copy leaves the source row untouched.
            Dim DuplicarMov As Movimiento = JsonConvert.DeserializeObject(Of Movimiento)(JsonConvert.SerializeObject(OrigenMov))

            iposicionInsertar += 1
            DocumentoActual.Movimientos.Insert(iposicionInsertar, DuplicarMov)
        Next
        RecalcularNumItemMovimientos(True)

        CalcularDiferencia()
        CalcularNumeroItemMov()
        ' Focus covers the block of inserted copies, from the first one to the last one.
        gridMovimientos.SetItemEnfocado(itemFinal + 1, iposicionInsertar)
    End Sub

    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Try
            Dim movSeleccionado As Movimiento = gridMovimientos.ItemSeleccionado
            QuitarMovimiento(movSeleccionado)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then removes the exact selected instance and refreshes the item
    ''' numbers, totals and next item number.
    ''' </summary>
    Private Sub QuitarMovimiento(movimiento As Movimiento)
        Try
            If Not IsNothing(movimiento) Then
                If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el movimiento seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                    ' The index is read before removal so focus can move to the preceding row.
                    ' Removing the first row moves focus to the new first row.
                    Dim IndexQuitar As Integer = DocumentoActual.Movimientos.IndexOf(movimiento)
                    ' Matching with Is picks the very object selected. A duplicate with identical
                    ' values is a different instance and stays in the list.
                    DocumentoActual.Movimientos.Remove(DocumentoActual.Movimientos.First(Function(mv) mv Is movimiento))
                    RecalcularNumItemMovimientos(True)

                    CalcularDiferencia()
                    CalcularNumeroItemMov()
                    ' With no entries left there are no balances to show, so the button is hidden.
                    If DocumentoActual.Movimientos.Count = 0 Then
                        btnVerSaldosDespuesMov.Visibility = Windows.Visibility.Collapsed
                    End If
                    gridMovimientos.SetItemEnfocado(Math.Max(IndexQuitar - 1, 0), 0)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MovimientoActual becomes the same object held in the list, not a copy, before its values are
    ''' loaded into the entry fields.
    ''' </summary>
    Private Sub EditarMovimiento(movimiento As Movimiento)
        Try
            If Not IsNothing(movimiento) Then
                MovimientoActual = movimiento
                CargarMovimientoEnForm(MovimientoActual)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TxbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CargarComprobantesOficina()
    End Sub

    ''' <summary>
    ''' Limits the voucher-type list to the types of the chosen office. A blank office leaves the
    ''' current list as it is.
    ''' </summary>
    Private Sub CargarComprobantesOficina()
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            Dim oficinaCodigo As Integer = txbOficina.ValordelControl
            Me.txbTipo.ListaDatos = Me.ListaComprobantes.Where(Function(comp) comp.Oficina = oficinaCodigo).ToList
        End If
    End Sub

    ''' <summary>
    ''' Resets the header to the defaults in Parametros, starts a fresh Documento with an empty
    ''' entry list, hides the extra buttons and stops the next-number timer.
    ''' </summary>
    Private Sub LimpiarFormulario()
        Transacciones()
        'Vaciar varibles Actuales
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        dtpFechaDocumento.ValordelControl = Parametros.FechaTrabajo
        ' The date picker is limited to January 1 through December 31 of the working year.
        ' ValidarDocumento enforces the same year.
        dtpFechaDocumento.ValorMinimo = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        dtpFechaDocumento.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        dtpFechaDocumento.ToolTip = ""
        dtpFechaDocumento.TieneErrorControl = False
        txbTipo.ValordelControl = ""
        txbNumero.ValordelControl = ""
        txbTerceroDocumento.ValordelControl = ""
        txbDetalleDocumento.ValordelControl = ""
        txbCentrodeCostoDocumento.ValordelControl = ""
        txbObservaciones.ValordelControl = ""
        txbTipo.IsEnabled = True
        txbNumero.IsEnabled = True
        ' The new Documento must exist before LimpiarMovimientos gives it a list, and before
        ' LimpiarFormularioMovimientos totals that list through CalcularDiferencia.
        DocumentoActual = New Documento
        GeneradoEnInventario = False
        numeroDocActual = 0
        LimpiarMovimientos()
        LimpiarFormularioMovimientos()
        btnRecuperar.Visibility = Windows.Visibility.Collapsed
        btnDigitalizar.Visibility = Windows.Visibility.Collapsed
        btnHistorico.Visibility = Windows.Visibility.Collapsed
        cardInfo.Visibility = Windows.Visibility.Collapsed
        btnVerSaldosDespuesMov.Visibility = Windows.Visibility.Collapsed
        TimerActualizaNumSiguiente.Stop()
        ' Called again at the end so the permission flags decide the save button, overriding the
        ' state CalcularDiferencia set while the entry form was cleared.
        Transacciones()

        txbTipo.Enfocar()
    End Sub

    ''' <summary>
    ''' Clears the entry fields and the selected receivable/payable, then recomputes the next item
    ''' number and the totals. On Error Resume Next lets the remaining resets run if one of them
    ''' fails.
    ''' </summary>
    Private Sub LimpiarFormularioMovimientos()
        On Error Resume Next
        MovimientoActual = New Movimiento
        CuentaCPActual = Nothing
        ' Editing is switched off before CalcularNumeroItemMov, which does nothing while an entry
        ' is being edited.
        EditandoMovimiento = False
        txbCuenta.ValordelControl = ""
        txbTerceroMovimiento.ValordelControl = ""
        txbActivo.ValordelControl = ""
        txbDocumento.ValordelControl = ""
        txbDetalleMovimiento.ValordelControl = ""
        txbConcepto.ValordelControl = ""
        txbBase.ValordelControl = ""
        txbCentrodeCostoMovimiento.ValordelControl = ""
        txbControlP.ValordelControl = ""
        txbDC.ValordelControl = ""
        txbValor.ValordelControl = ""
        editoNaturaleza = New Object
        CalcularNumeroItemMov()
        CalcularDiferencia()
        EditandoMovimiento = False
    End Sub

    ''' <summary>
    ''' Replaces the entry list with a new empty one and binds the grid to that new list.
    ''' </summary>
    Public Sub LimpiarMovimientos()
        On Error Resume Next
        DocumentoActual.Movimientos = New List(Of Movimiento)
        gridMovimientos.Datos = DocumentoActual.Movimientos
    End Sub

    ''' <summary>
    ''' The next item number is the entry count plus one; for example, 3 entries give item 4. While
    ''' editing, the field keeps the edited entry's item.
    ''' </summary>
    Private Sub CalcularNumeroItemMov()
        Try
            If Not EditandoMovimiento Then
                NumItem = DocumentoActual.Movimientos.Count + 1
                txbItem.ValordelControl = NumItem
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Totals entries marked "D" and "C" and shows them. Entries with any other NaturalezaDC count
    ''' toward neither side. The sums run outside the Try, so only the display and button updates
    ''' are covered by it.
    ''' </summary>
    Private Function CalcularDiferencia() As Decimal
        Dim TotDebito As Decimal = DocumentoActual.Movimientos.Where(Function(m) m.NaturalezaDC = "D").Sum(Function(m) m.Valor)
        Dim TotCredito As Decimal = DocumentoActual.Movimientos.Where(Function(m) m.NaturalezaDC = "C").Sum(Function(m) m.Valor)
        Dim diferencia As Decimal = TotDebito - TotCredito
        Try
            lbSumaDebitos.Text = TotDebito.ToString("$#,##0.00")
            lbSumaCreditos.Text = TotCredito.ToString("$#,##0.00")
            lbDiferencia.Text = diferencia.ToString("$#,##0.00")
            If diferencia <> 0 Then
                lbDiferencia.Foreground = Brushes.Red
            Else
                lbDiferencia.Foreground = Brushes.Black
            End If
            DebitosActual = TotDebito
            CreditosActual = TotCredito
            ' An unbalanced voucher can't be saved. A balanced one that already has a Secuencial
            ' follows PuedeModificar, unless it is a closing document, and a new one follows
            ' PuedeGuardar.
            If diferencia <> 0 Then
                btnGuardar.IsEnabled = False
            Else
                If DocumentoActual.Secuencial > 0 Then
                    If Not DocumentoActual.EsdeCierre Then
                        btnGuardar.IsEnabled = PuedeModificar
                    Else
                        btnGuardar.IsEnabled = False
                    End If
                Else
                    btnGuardar.IsEnabled = PuedeGuardar
                End If
            End If
        Catch ex As Exception

        End Try
        ' Only the magnitude is returned. Debits 100 and credits 150 show "-$50.00" on the label
        ' but return 50.
        If diferencia < 0 Then diferencia = diferencia * -1

        Return diferencia
    End Function

    ''' <summary>
    ''' Prepares a loaded voucher as a copy. It selects its type, waits, reads the number proposed
    ''' for the new voucher, and rewrites the entries' cross-references from the source number to
    ''' that new number.
    ''' </summary>
    Private Async Function CargaCopia() As Task
        Try
            txbTipo.ValordelControl = DocumentoActual.CompCodigoConTipo
            ' Gives the voucher type's handler time to fill the number field read below.
            Await System.Threading.Tasks.Task.Delay(2000)
            Dim docDestino As Integer = 0
            ' If the proposed number is not numeric, the destination stays 0.
            Integer.TryParse(txbNumero.ValordelControl, docDestino)
            ' Set to the source number first, because RemplazarDocCruceEnMovimientos builds the
            ' current cross-reference from numeroDocActual.
            numeroDocActual = DocumentoActual.NumeroDocumento
            RemplazarDocCruceEnMovimientos(docDestino, DocumentoActual.EsCopia)
            txbCentrodeCostoDocumento.ValordelControl = DocumentoActual.CentroCostoPredeterminado
            ' After the rewrite, numeroDocActual holds the destination number, while the
            ' document's own number is zeroed.
            numeroDocActual = docDestino
            DocumentoActual.NumeroDocumento = 0

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks each header field in turn. Every failing control is flagged rather than stopping at
    ''' the first error, so all problems show at once. Valid values are copied into DocumentoActual
    ''' even when another field fails.
    ''' </summary>
    Private Function ValidarDocumento() As Boolean
        Dim bOK As Boolean = True
        Dim oficinaSel As Oficina = txbOficina.ItemSeleccionado
        If IsNothing(oficinaSel) Then
            txbOficina.TieneErrorControl = True
            bOK = False
        Else
            DocumentoActual.Oficina = oficinaSel.Codigo
        End If
        Dim tipoComp As Comprobante = txbTipo.ItemSeleccionado
        If IsNothing(tipoComp) Then
            txbTipo.TieneErrorControl = True
            bOK = False
        Else
            DocumentoActual.TipoComprobante = tipoComp.TipoComprobante
            DocumentoActual.IdComprobante = tipoComp.IdComprobante
        End If

        Dim Numero As Integer = 0
        Decimal.TryParse(txbNumero.ValordelControl, Numero)
        If Numero <= 0 Then
            txbNumero.TieneErrorControl = True
            bOK = False
        Else
            ' With automatic numbering, the typed number is only checked for being positive and is
            ' not stored.
            If Not ComprobanteActual.NumeroAutomatica Then DocumentoActual.NumeroDocumento = Numero
        End If

        Dim FechaDoc As Date = dtpFechaDocumento.ValordelControl
        If IsNothing(FechaDoc) Then
            dtpFechaDocumento.TieneErrorControl = True
            bOK = False
        Else
            ' The date must fall in the working year, matching the picker limits set in
            ' LimpiarFormulario.
            If FechaDoc.Year <> Parametros.FechaTrabajo.Year Then
                dtpFechaDocumento.TieneErrorControl = True
                bOK = False
            Else
                DocumentoActual.FechaDocumento = FechaDoc
            End If
        End If

        Dim tercero As ClientesEstabConsulta = txbTerceroDocumento.ItemSeleccionado
        If IsNothing(tercero) Then
            txbTerceroDocumento.TieneErrorControl = True
            bOK = False
        Else
            DocumentoActual.Tercero = tercero.Identificacion
            DocumentoActual.TerceroEstablecimiento = tercero.Establecimiento
        End If

        Dim DetalleDocumento = txbDetalleDocumento.ValordelControl
        If String.IsNullOrWhiteSpace(DetalleDocumento) Then
            txbDetalleDocumento.TieneErrorControl = True
            bOK = False
        Else
            DocumentoActual.Detalle = DetalleDocumento
        End If

        Dim centroCostoSel As CentroCosto = txbCentrodeCostoDocumento.ItemSeleccionado
        If IsNothing(centroCostoSel) Then
            txbCentrodeCostoDocumento.TieneErrorControl = True
            bOK = False
        Else
            DocumentoActual.CentroCostoPredeterminado = centroCostoSel.Codigo
        End If
        ' Observations are optional and are copied whatever their value.
        DocumentoActual.Comentario = txbObservaciones.ValordelControl
        Return bOK
    End Function

    ''' <summary>
    ''' Checks the entry fields without writing them anywhere. Accounts whose TerCuenta is anything
    ''' but "N" need a third party, and "R" or "I" also need a concept. Accounts detailed as "C" or
    ''' "P" need a selected receivable/payable that has a document number.
    ''' </summary>
    Private Function ValidarMovimiento() As Boolean
        Dim bOK As Boolean = True
        Dim cuenta As PlanDeCuentas = txbCuenta.ItemSeleccionado
        If IsNothing(cuenta) Then
            txbCuenta.TieneErrorControl = True
            bOK = False
        Else
            If cuenta.TerCuenta <> "N" Then
                Dim tercero As ClientesEstabConsulta = txbTerceroMovimiento.ItemSeleccionado
                If IsNothing(tercero) Then
                    txbTerceroMovimiento.TieneErrorControl = True
                    bOK = False
                End If
                If cuenta.TerCuenta = "R" Or cuenta.TerCuenta = "I" Then
                    Dim Concepto = txbConcepto.ItemSeleccionado
                    If IsNothing(Concepto) Then
                        txbConcepto.TieneErrorControl = True
                        bOK = False
                    End If
                End If
            End If
            If Not String.IsNullOrWhiteSpace(cuenta.Detalla) Then
                Dim TipoCuentaCP() As String = {"C", "P"}
                If TipoCuentaCP.Contains(cuenta.Detalla) Then
                    Dim PuedeAbono As Boolean = True
                    If Not IsNothing(CuentaCPActual) Then
                        If String.IsNullOrWhiteSpace(CuentaCPActual.NumDoc) Then PuedeAbono = False
                    Else
                        PuedeAbono = False
                    End If
                    ' Focus moves to the document field, whose entry handler opens the
                    ' receivable/payable selection.
                    If Not PuedeAbono Then
                        txbDocumento.TieneErrorControl = True
                        bOK = False
                        txbDocumento.Enfocar()
                    End If
                End If
            End If
        End If
        Dim DetalleMovimiento = txbDetalleMovimiento.ValordelControl
        If String.IsNullOrWhiteSpace(DetalleMovimiento) Then
            txbDetalleMovimiento.TieneErrorControl = True
            bOK = False
        End If

        Dim DebitoCredito = txbDC.ValordelControl
        If String.IsNullOrWhiteSpace(DebitoCredito) Then
            txbDC.TieneErrorControl = True
            bOK = False
        Else
            ' Only the exact uppercase letters "D" and "C" are accepted.
            If DebitoCredito <> "D" And DebitoCredito <> "C" Then
                txbDC.TieneErrorControl = True
                bOK = False
            End If
        End If
        Dim valor As Decimal = 0
        ' An unparsable or zero value stays 0 and passes; only negative values are rejected.
        Decimal.TryParse(txbValor.ValordelControl, valor)
        If valor < 0 Then
            txbValor.TieneErrorControl = True
            bOK = False
        End If
        Return bOK
    End Function

    ''' <summary>
    ''' Opens the balances-after-entry popup with the saved red-balance table and the given entry,
    ''' at the fixed size passed to PeldenixVentana.
    ''' </summary>
    Private Sub MuestraModalSaldos(mov As Movimiento)
        Dim popUpComp = New frmPopUpConsultarSaldosMovimiento
        popUpComp.ListaSaldos = TableSaldosRojos
        popUpComp.Movimiento = mov
        Dim resultado = PeldenixVentana.Mostrar(popUpComp, "Saldos Despues del Movimiento", Me, 350, 650)
    End Sub


    ''' <summary>
    ''' Joins the voucher type, the id padded to 3 digits and the number padded to 7. For example,
    ''' "RC", 5 and "12" give "RC0050000012". PadLeft never shortens, so numbers longer than 7
    ''' digits are kept whole.
    ''' </summary>
    Public Function CalcularDocCruce(numeroDoc As String) As String
        If ComprobanteActual Is Nothing Then Return ""
        Return ComprobanteActual.TipoComprobante & ComprobanteActual.IdComprobante.ToString.PadLeft(3, "0") & numeroDoc.PadLeft(7, "0")
    End Function

    ''' <summary>
    ''' When the document field gets focus, and the header is valid and the account is detailed, it
    ''' opens the receivable/payable picker for the entry's third party and office. The result is
    ''' stored in CuentaCPActual and fills the document and value fields.
    ''' </summary>
    Private Sub TxbDocumento_EntraControl(sender As Object, e As RoutedEventArgs)
        If ValidarDocumento() Then
            Dim cuenta As PlanDeCuentas = txbCuenta.ItemSeleccionado
            If Not IsNothing(cuenta) Then
                If Not String.IsNullOrWhiteSpace(cuenta.Detalla) Then
                    Dim existeError As Boolean = False
                    Dim gmCodigoOficina As Integer = 0
                    Integer.TryParse(txbOficina.ValordelControl, gmCodigoOficina)
                    Dim tercero As ClientesEstabConsulta = txbTerceroMovimiento.ItemSeleccionado
                    If IsNothing(tercero) Then
                        existeError = True
                        txbTerceroMovimiento.TieneErrorControl = True
                    End If
                    If gmCodigoOficina <= 0 Then
                        existeError = True
                    End If
                    Dim numDoc As String = txbNumero.ValordelControl.ToString
                    Dim fecha As Date = dtpFechaDocumento.ValordelControl
                    Dim docCruce As String = CalcularDocCruce(numDoc)

                    ' Defaults for a new entry: this voucher's own cross-reference, installment 1,
                    ' due 30 days after the voucher date, and no payment.
                    Dim cuota As Integer = 1
                    Dim vence As Date = fecha.AddDays(30)
                    Dim abono As Decimal = 0
                    If Not IsNothing(MovimientoActual) Then
                        ' An entry already tied to an invoice preloads the picker with that
                        ' invoice, installment, due date and value.
                        If Not String.IsNullOrWhiteSpace(MovimientoActual.NumeroFactura) Then
                            docCruce = MovimientoActual.NumeroFactura
                            cuota = MovimientoActual.Cuota
                            vence = MovimientoActual.FechaVencimiento
                            abono = MovimientoActual.Valor
                        End If
                    End If
                    If Not existeError Then
                        ' Any Detalla other than "C" gets the payable title.
                        Dim titulo As String = "Seleccionar Cuenta por " & IIf(cuenta.Detalla = "C", "COBRAR", "PAGAR")
                        Dim popUpComp = New frmCuentaCPSeleccionar
                        popUpComp.TipoCP = cuenta.Detalla
                        popUpComp.Tercero = tercero.Identificacion
                        popUpComp.Establecimiento = tercero.Establecimiento
                        popUpComp.Oficina = gmCodigoOficina
                        popUpComp.Nombredocumento = docCruce
                        popUpComp.Cuota = cuota
                        popUpComp.FechaVence = vence
                        popUpComp.Abono = abono
                        ' The flag on the sending text control is set only for the span of the
                        ' modal call.
                        CType(sender, PeldenixTexto).cancelaFocus = True
                        Dim resultado = PeldenixVentana.Mostrar(popUpComp, titulo, Me)
                        CType(sender, PeldenixTexto).cancelaFocus = False
                        ' Cancelling the picker leaves CuentaCPActual and the fields as they were.
                        If Not IsNothing(resultado) Then
                            CuentaCPActual = CType(resultado, CuentasCP)
                            txbDocumento.ValordelControl = CuentaCPActual.NumDoc
                            txbValor.ValordelControl = CuentaCPActual.Abono
                        End If

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' On leaving the field, any typed text is replaced by the number of the selected
    ''' receivable/payable.
    ''' </summary>
    Private Sub TxbDocumento_SaleControl(sender As Object, e As EventArgs)
        If Not IsNothing(CuentaCPActual) Then
            txbDocumento.ValordelControl = CuentaCPActual.NumDoc
        End If
    End Sub

    Private Sub MenuAbonoCxC_Click(sender As Object, e As RoutedEventArgs)
        AbrirMenuAbonos("C")
    End Sub

    Private Sub MenuAbonoCxP_Click(sender As Object, e As RoutedEventArgs)
        AbrirMenuAbonos("P")
    End Sub

    ''' <summary>
    ''' Opens the payment popup for the header's third party and office. For each returned account
    ''' with a positive payment, it adds an entry numbered from NumItem onward, then rebinds the
    ''' grid and clears the entry form.
    ''' </summary>
    Private Sub AbrirMenuAbonos(tipo As String)
        If ValidarDocumento() Then
            ' ValidarDocumento only returns True when a third party is selected, so tercero is set
            ' here.
            Dim tercero As ClientesEstabConsulta = txbTerceroDocumento.ItemSeleccionado
            Dim oficina As String = txbOficina.ValordelControl
            Dim titulo As String = "Abonos a Cuentas por " & IIf(tipo = "C", "COBRAR", "PAGAR")
            Dim popUpComp = New frmCuentaCPAbono
            popUpComp.TipoCP = tipo
            popUpComp.Tercero = tercero.Identificacion
            popUpComp.Establecimiento = tercero.Establecimiento
            popUpComp.Oficina = oficina
            'Abrimos Modal para seleccionar Documnetos a Abonar
            Dim resultado = PeldenixVentana.Mostrar(popUpComp, titulo, Me)

            'Agregamos el Resultado del Abono al Documento
            If Not IsNothing(resultado) Then
                Dim Cuentas As List(Of CuentasCP) = resultado
                For Each cuenta As CuentasCP In Cuentas
                    If cuenta.Abono > 0 Then
                        Dim mov As New Movimiento
                        mov.Item = NumItem
                        mov.Cuenta = cuenta.Cuenta
                        mov.Tercero = cuenta.Tercero
                        mov.TerceroEstablecimiento = cuenta.Estab
                        mov.TerceroEstablecimientoNombre = cuenta.NombreEstab
                        mov.CentroCosto = txbCentrodeCostoDocumento.ValordelControl
                        mov.NumeroFactura = cuenta.NumDoc
                        mov.EsAbonoCancela = True
                        ' Paying the full final balance marks the document as cancelled. Otherwise
                        ' the remainder is shown; for example, balance 1,000 and payment 400 give
                        ' "Saldo: $600.00".
                        If cuenta.Abono = cuenta.SaldoFinal Then
                            mov.Detalle = "Cancela Documento: " & cuenta.NumDoc
                        Else
                            mov.Detalle = "Abona a Documento: " & cuenta.NumDoc & ", Saldo: " & (cuenta.SaldoFinal - cuenta.Abono).ToString("$#,##0.00")
                        End If
                        mov.Cuota = cuenta.Cuota
                        mov.FechaVencimiento = cuenta.FechaVence
                        mov.Valor = cuenta.Abono
                        ' Receivable payments are credits and payable payments are debits. Any
                        ' other Detalla leaves NaturalezaDC unset, so the entry counts in neither
                        ' total.
                        If cuenta.Detalla = "C" Then
                            mov.NaturalezaDC = "C"
                        Else
                            If cuenta.Detalla = "P" Then
                                mov.NaturalezaDC = "D"
                            End If
                        End If
                        DocumentoActual.Movimientos.Add(mov)
                        ' NumItem advances per added entry. CalcularNumeroItemMov afterwards
                        ' resets it to the entry count plus one.
                        NumItem += 1
                    End If
                Next
                gridMovimientos.Datos = Nothing
                gridMovimientos.Datos = DocumentoActual.Movimientos
                CalcularDiferencia()
                CalcularNumeroItemMov()
                ' Clearing the entry form also drops any receivable/payable chosen in it and
                ' reruns the totals and the item number.
                LimpiarFormularioMovimientos()
            End If
        End If
    End Sub
End Class
