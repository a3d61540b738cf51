' Runs the event logic of a screen that transfers inventory between warehouses. Picking an origin
' or destination office filters the warehouse and voucher lists for that side, and picking a
' voucher shows its next number. Line items come from the movement panel (pnlMovimiento) and are
' kept in DocumentoActualOrigen.Movimientos, which the panel, the grid and the totals all read.
' While that list holds any movement, the origin and destination selectors are disabled; they are
' enabled again when it becomes empty. For the panel's current product, balances are fetched per
' warehouse with GetSaldosProductos, and GetTraslado copies the header fields into TrasladoActual.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Partial Public Class frmTrasladoGenerar : Inherits UserControl : Implements IObserver

    ''' <summary>
    ''' Returns a new list of the warehouses whose Oficina equals the given code. When ListaBodegas
    ''' is Nothing it returns an empty list, not Nothing, so callers can assign the result to
    ''' ListaDatos without a check.
    ''' </summary>
    Private Function FiltrarBodegas(oficina As Integer) As List(Of ZalvaBex.Bodegas)
        Dim bodegasLista As New List(Of ZalvaBex.Bodegas)
        If Not IsNothing(ListaBodegas) Then bodegasLista = ListaBodegas.Where(Function(b) b.Oficina = oficina).ToList()
        Return bodegasLista
    End Function

    Private Sub txbOficinaOrigen_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' When no office item is selected, both origin lists keep their previous contents. Unlike
        ' the destination handler, this one does not clear the chosen warehouse or voucher.
        Dim oficinaSeleccionada As Oficina = txbOficinaOrigen.ItemSeleccionado
        If Not IsNothing(oficinaSeleccionada) Then
            Dim bodegas = FiltrarBodegas(oficinaSeleccionada.Codigo)
            ' When the office has no warehouses, the list is left empty.
            txbBodegaOrigen.ListaDatos = bodegas
            Dim comprobantes = ListaComprobantes.Where(Function(c) c.Oficina = oficinaSeleccionada.Codigo).ToList()
            txbDocumentoOrigen.ListaDatos = comprobantes
        End If
    End Sub

    Private Sub txbOficinaDestino_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

        ' The destination values are cleared before the lists are refiltered, so a warehouse or
        ' voucher from the previously chosen office does not stay selected.
        txbBodegaDestino.ValordelControl = Nothing
        txbDocumentoDestino.ValordelControl = Nothing
        Dim oficinaSeleccionada As Oficina = txbOficinaDestino.ItemSeleccionado
        If Not IsNothing(oficinaSeleccionada) Then
            txbBodegaDestino.IsEnabled = True
            txbDocumentoDestino.IsEnabled = True
            Dim bodegas = FiltrarBodegas(oficinaSeleccionada.Codigo)
            txbBodegaDestino.ListaDatos = bodegas
            Dim comprobantes = ListaComprobantes.Where(Function(c) c.Oficina = oficinaSeleccionada.Codigo).ToList()
            txbDocumentoDestino.ListaDatos = comprobantes
        Else
            ' Only the warehouse selector is disabled when the office is cleared; the voucher
            ' selector keeps its current enabled state.
            txbBodegaDestino.IsEnabled = False
        End If

    End Sub

    Private Sub txbOficinaDestino_SaleControl(sender As Object, e As EventArgs)
        ' If the user leaves the destination office empty or whitespace, it falls back to the
        ' session's login office code.
        If String.IsNullOrWhiteSpace(txbOficinaDestino.ValordelControl) Then
            txbOficinaDestino.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If
    End Sub

    Private Sub txbBodegaOrigen_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' The destination warehouse is cleared because its valid choices depend on the origin
        ' warehouse (see txbBodegaDestino_EntraControl). The origin warehouse is then copied into
        ' the movement panel's warehouse field.
        txbBodegaDestino.ValordelControl = Nothing
        pnlMovimiento.txbBodega.ValordelControl = txbBodegaOrigen.ValordelControl
    End Sub

    Private Sub txbBodegaDestino_EntraControl(sender As Object, e As EventArgs)
        ' This runs only when both offices are the same. On entering the control, the destination
        ' list is rebuilt as the origin office's warehouses minus the chosen origin warehouse. For
        ' example, with warehouses 10, 11 and 12 and origin 10, the destination list becomes 11
        ' and 12. When the offices differ, the list set by txbOficinaDestino_CambioValor stays as
        ' it is.
        If txbOficinaOrigen.ValordelControl = txbOficinaDestino.ValordelControl Then
            If Not String.IsNullOrWhiteSpace(txbBodegaOrigen.ValordelControl) Then
                ' The cast relies on ListaDatos still holding the List(Of Bodegas) assigned in
                ' txbOficinaOrigen_CambioValor.
                Dim bodegas = CType(txbBodegaOrigen.ListaDatos, List(Of ZalvaBex.Bodegas))
                txbBodegaDestino.ListaDatos = bodegas.Where(Function(b) b.Codigo <> txbBodegaOrigen.ValordelControl).ToList()
            End If
        End If
    End Sub

    Private Sub txbDocumentoOrigen_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' When the selection is cleared, only the displayed number is blanked;
        ' ComprobanteActualOrigen keeps the last voucher picked. The destination handler below
        ' behaves the same way.
        Dim comprobante As Comprobante = txbDocumentoOrigen.ItemSeleccionado
        If Not IsNothing(comprobante) Then
            txbDocOrigen.ValordelControl = comprobante.NumeroSiguiente
            ComprobanteActualOrigen = comprobante
        Else
            txbDocOrigen.ValordelControl = ""
        End If

    End Sub

    Private Sub txbDocumentoDestino_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim comprobante As Comprobante = txbDocumentoDestino.ItemSeleccionado
        If Not IsNothing(comprobante) Then
            txbDocDestino.ValordelControl = comprobante.NumeroSiguiente
            comprobanteActualDestino = comprobante
        Else
            txbDocDestino.ValordelControl = ""
        End If
    End Sub


    Private Sub MenuEditar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim movimiento As ZalvaBex.MovimientoInventario = gridMovimientos.ItemSeleccionado
        EditarMovimiento(movimiento)
    End Sub

    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim movimiento As ZalvaBex.MovimientoInventario = gridMovimientos.ItemSeleccionado
        QuitarMovimiento(movimiento)
    End Sub

    ''' <summary>
    ''' After confirmation, removes the movement by its Secuencial and renumbers Item from 1 in list
    ''' order. It then recomputes the next item number and the totals, unlocks the selectors if the
    ''' list is now empty, and rebinds the grid. For example, removing item 2 of items 1, 2, 3
    ''' leaves items 1 and 2, and the next NumItem becomes 3.
    ''' </summary>
    Private Sub QuitarMovimiento(movimiento As ZalvaBex.MovimientoInventario)
        If Not IsNothing(movimiento) Then
            If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el movimiento seleccionado?", "Confirmacion",
                MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                ' The index is read before removal so that focus can move to the row above the
                ' removed one.
                Dim itemQuitar As Integer = DocumentoActualOrigen.Movimientos.IndexOf(movimiento)
                ' This must run before CalcularNumeroItemMov. While the panel is still marked as
                ' editing the removed movement, NumItem would not be reset for a new item.
                If pnlMovimiento.MovimientoActual.Secuencial = movimiento.Secuencial Then pnlMovimiento.EditandoMovimiento = False
                DocumentoActualOrigen.Movimientos.Remove(DocumentoActualOrigen.Movimientos.First(Function(m) m.Secuencial = movimiento.Secuencial))
                Dim numSec As Integer = 1
                For Each mov In DocumentoActualOrigen.Movimientos
                    mov.Item = numSec
                    numSec += 1
                Next
                CalcularNumeroItemMov()
                HabilitarCamposOrigenDestino()
                ' Setting Datos to Nothing first makes the reassignment of the same collection an
                ' actual change of value for the grid.
                gridMovimientos.Datos = Nothing
                gridMovimientos.Datos = DocumentoActualOrigen.Movimientos
                gridMovimientos.SetItemEnfocado(itemQuitar - 1, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing is added unless ValidarDocumento passes. An edited movement replaces the entry with
    ''' the same Secuencial in place. A new movement is marked DC "C" and given the origin office,
    ''' and it is appended; only "C" movements count in CalcularTotales.
    ''' </summary>
    Private Sub pnlMovimiento_AgregarItem(sender As Object, e As AgregandoItemArgs)
        If ValidarDocumento() Then
            Dim movimiento = CType(e.ItemObjeto, ZalvaBex.MovimientoInventario)
            If e.EditandoItem = True Then
                ' If no entry has that Secuencial, movOriginal is Nothing, IndexOf gives -1, and
                ' the movement is appended instead of replacing one.
                Dim movOriginal As ZalvaBex.MovimientoInventario = DocumentoActualOrigen.Movimientos.FirstOrDefault(Function(m) m.Secuencial = movimiento.Secuencial)
                If DocumentoActualOrigen.Movimientos.Count > 0 Then
                    Dim indexDet As Integer = DocumentoActualOrigen.Movimientos.IndexOf(movOriginal)
                    If indexDet >= 0 Then
                        DocumentoActualOrigen.Movimientos(indexDet) = movimiento
                    Else
                        DocumentoActualOrigen.Movimientos.Add(movimiento)
                    End If
                Else
                    DocumentoActualOrigen.Movimientos.Add(movimiento)
                End If
            Else
                movimiento.DC = "C"
                movimiento.Oficina = txbOficinaOrigen.ValordelControl
                ' A Bodega of 0 from the panel means no warehouse was set, so the origin warehouse
                ' code is used.
                If movimiento.Bodega = 0 Then movimiento.Bodega = txbBodegaOrigen.ValordelControl
                DocumentoActualOrigen.Movimientos.Add(movimiento)
            End If

            ' The balance fields are cleared after each accepted item, because they describe the
            ' product just entered.
            LimpiarValoresEnBodegas()
            HabilitarCamposOrigenDestino()
            btnGuardar.IsEnabled = PuedeCrear
            gridMovimientos.Datos = Nothing
            gridMovimientos.Datos = DocumentoActualOrigen.Movimientos
            pnlMovimiento.pnlBodega.Visibility = Visibility.Visible
        End If
    End Sub

    Private Sub HabilitarCamposOrigenDestino()
        ' The origin office selector is not affected here; only the origin warehouse and voucher
        ' and the three destination selectors are toggled.
        If DocumentoActualOrigen.Movimientos.Count > 0 Then
            txbBodegaOrigen.IsEnabled = False
            txbDocumentoOrigen.IsEnabled = False
            txbOficinaDestino.IsEnabled = False
            txbBodegaDestino.IsEnabled = False
            txbDocumentoDestino.IsEnabled = False
        Else
            txbBodegaOrigen.IsEnabled = True
            txbDocumentoOrigen.IsEnabled = True
            txbOficinaDestino.IsEnabled = True
            txbBodegaDestino.IsEnabled = True
            txbDocumentoDestino.IsEnabled = True
        End If

    End Sub


    Private Sub CalcularTotales()
        ' Totals cover only movements with DC "C". With a comma-grouping culture, 1234.5 is
        ' formatted as "$1,234.5", since up to four decimals are shown and trailing zeros are
        ' dropped.
        Dim TotalCantidad = DocumentoActualOrigen.Movimientos.Where(Function(c) c.DC = "C").Sum(Function(c) c.CantidadPresentacion)
        Dim TotalAjuste = DocumentoActualOrigen.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(m) m.Ajuste)
        Dim TotalValor = DocumentoActualOrigen.Movimientos.Where(Function(m) m.DC = "C").Sum(Function(m) m.ValorTotal)

        lbCantidad.Text = TotalCantidad
        lbValorAjuste.Text = TotalAjuste.ToString("$#,##0.####")
        lbValorTotal.Text = TotalValor.ToString("$#,##0.####")
    End Sub

    Private Sub CalcularNumeroItemMov()
        ' While the panel is editing an existing movement, its item number is left alone.
        ' Otherwise the next number is the count plus one; for example, 2 movements give NumItem
        ' 3. Totals are recalculated in either case.
        If Not pnlMovimiento.EditandoMovimiento Then
            Dim num_itemMov As Integer = DocumentoActualOrigen.Movimientos.Count + 1
            pnlMovimiento.NumItem = num_itemMov
        End If
        CalcularTotales()
    End Sub

    Private Sub pnlMovimiento_SolicitaReclacularNumItem(sender As Object, e As EventArgs)
        CalcularNumeroItemMov()
    End Sub

    ''' <summary>
    ''' Resets the four origin and four destination balance fields to zero, clears the panel's
    ''' warehouse error, and copies the origin warehouse into the panel.
    ''' </summary>
    Private Sub LimpiarValoresEnBodegas()
        txbExistenciaOrigen.ValordelControl = 0D
        txbCostoOrigen.ValordelControl = 0D
        txbAjusteOrigen.ValordelControl = 0D
        txbTotalOrigen.ValordelControl = 0D
        txbExistenciaDestino.ValordelControl = 0D
        txbCostoDestino.ValordelControl = 0D
        txbAjusteDestino.ValordelControl = 0D
        txbTotalDestino.ValordelControl = 0D
        pnlMovimiento.txbBodega.TieneErrorControl = False
        pnlMovimiento.txbBodega.ValordelControl = txbBodegaOrigen.ValordelControl

        pnlMovimiento.txbCantidad.ValorMinimo = -1
        pnlMovimiento.txbCantidad.ValorMaximo = -1
        pnlMovimiento.txbPrecioUnitario.ValorMinimo = -1
        pnlMovimiento.txbPrecioUnitario.ValorMaximo = -1
        pnlMovimiento.txbTotal.ValorMinimo = -1
        pnlMovimiento.txbTotal.ValorMaximo = -1
    End Sub

    Private Sub LimpiarFormulario()
        ' Fresh transfer, document and movement objects replace the old ones, so no movement from
        ' the previous transfer remains. The origin office selection is kept.
        TrasladoActual = New Traslados
        DocumentoActualOrigen = New ZalvaBex.DocumentoInventario
        DocumentoActualDestino = New ZalvaBex.DocumentoInventario
        MovimientoActual = New ZalvaBex.MovimientoInventario
        ComprobanteActualOrigen = Nothing
        comprobanteActualDestino = Nothing

        dtpFechaDocumento.ValordelControl = Parametros.FechaTrabajo

        txbDescripcion.ValordelControl = Nothing

        txbBodegaOrigen.IsEnabled = True
        txbBodegaOrigen.ValordelControl = Nothing
        txbDocumentoOrigen.IsEnabled = True
        txbDocumentoOrigen.ValordelControl = Nothing
        txbDocOrigen.ValordelControl = Nothing

        txbOficinaDestino.IsEnabled = True
        txbOficinaDestino.ValordelControl = Nothing
        txbDocDestino.ValordelControl = Nothing
        ' Destination warehouse and voucher stay disabled until a destination office is chosen,
        ' which enables them in txbOficinaDestino_CambioValor.
        txbBodegaDestino.IsEnabled = False
        txbBodegaDestino.ValordelControl = Nothing
        txbDocumentoDestino.IsEnabled = False
        txbDocumentoDestino.ValordelControl = Nothing

        gridMovimientos.Datos = Nothing

        ' The panel is pointed at the new document's Movimientos so that it and this form share
        ' one list; without this it would keep the discarded document's list.
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActualOrigen.Movimientos
        lbCantidad.Text = "0"
        lbValorAjuste.Text = "$0.00"
        lbValorTotal.Text = "$0.00"

        pnlMovimiento.LimpiarFormularioMovimiento(True, True)

        pnlMovimiento.IsEnabled = True
        btnGuardar.IsEnabled = PuedeCrear
        btnImprimir.IsEnabled = False
        btnAnular.IsEnabled = False
        txbDescripcion.IsEnabled = True
        EditandoTraslado = False
        ' These run last, after the origin warehouse is cleared, so the panel's warehouse is also
        ' emptied. With an empty list, NumItem becomes 1 unless the panel is still editing.
        LimpiarValoresEnBodegas()
        CalcularNumeroItemMov()
        txbDescripcion.Enfocar()
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub CargarValoresEnBodegas()
        'llenar restantes de traslado
        Dim producto = pnlMovimiento.ControlDocumento.DatosProducto
#Region "Existencia Origen"
        Dim codBodegaOrigen = txbBodegaOrigen.ValordelControl
        Dim codBodegaDestino = txbBodegaDestino.ValordelControl
        If Not IsNothing(producto) Then
            ' The warehouse code is converted from the control's text with CType, so it must be
            ' numeric.
            If Not String.IsNullOrWhiteSpace(codBodegaOrigen) Then
                Dim saldo = ZalvaBex.ApiFacturacion.GetSaldosProductos(producto.Codigo, producto.Codigo, False, False,
                                                                  CType(codBodegaOrigen, Integer),
                                                                  CType(codBodegaOrigen, Integer),
                                                                  Parametros.FechaTrabajo.Day, Parametros.FechaTrabajo.Month,
                                                                  0, 0, 0, Nothing, Nothing, 0, "T", Nothing, Nothing, Nothing, False)
                If saldo.Item2.Count > 0 Then
                    With saldo.Item2.First
                        txbExistenciaOrigen.ValordelControl = .Cantidad
                        If .Valor > 0 And .Cantidad > 0 Then
                            txbCostoOrigen.ValordelControl = .Valor / .Cantidad
                        Else
                            txbCostoOrigen.ValordelControl = 0
                        End If
                        txbAjusteOrigen.ValordelControl = .Ajuste
                        txbTotalOrigen.ValordelControl = .Valor
                    End With
                Else
                    ' With no origin balance, all balance fields are cleared, the user is told,
                    ' and the product is blanked and refocused so another product can be chosen.
                    LimpiarValoresEnBodegas()
                    PeldenixMensaje.Mostrar("No hay existencia del producto en la Bodega Origen", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
                    pnlMovimiento.txbProducto.ValordelControl = Nothing
                    pnlMovimiento.txbProducto.Enfocar()
                End If
            End If
#End Region

#Region "Existencia Destino"
            ' The destination query still runs after an origin failure, because it is outside the
            ' origin branch.
            If Not String.IsNullOrWhiteSpace(codBodegaDestino) Then
                Dim saldo = ZalvaBex.ApiFacturacion.GetSaldosProductos(producto.Codigo, producto.Codigo, False, False,
                                                                                  CType(codBodegaDestino, Integer),
                                                                                  CType(codBodegaDestino, Integer),
                                                                                  Parametros.FechaTrabajo.Day, Parametros.FechaTrabajo.Month,
                                                                                  0, 0, 0, Nothing, Nothing, 0, "T", Nothing, Nothing, Nothing, False)
                ' With no balance in the destination, the destination fields are set to zero.
                If saldo.Item2.Count > 0 Then
                    With saldo.Item2.First
                        txbExistenciaDestino.ValordelControl = .Cantidad
                        If .Valor > 0 And .Cantidad > 0 Then
                            txbCostoDestino.ValordelControl = .Valor / .Cantidad
                        Else
                            txbCostoDestino.ValordelControl = 0
                        End If
                        txbAjusteDestino.ValordelControl = .Ajuste
                        txbTotalDestino.ValordelControl = .Valor
                    End With
                Else
                    txbExistenciaDestino.ValordelControl = 0D
                    txbCostoDestino.ValordelControl = 0D
                    txbAjusteDestino.ValordelControl = 0D
                    txbTotalDestino.ValordelControl = 0D
                End If
            End If
        End If
#End Region
    End Sub

    ''' <summary>
    ''' Each of the five fields is checked, so every empty one is flagged in a single pass instead
    ''' of stopping at the first. Flags are only set here, never reset, and the origin office is not
    ''' among the checks.
    ''' </summary>
    Private Function ValidarDocumento() As Boolean
        Dim valido As Boolean = True
        If String.IsNullOrWhiteSpace(txbBodegaOrigen.ValordelControl) Then
            valido = False
            txbBodegaOrigen.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbDocumentoOrigen.ValordelControl) Then
            valido = False
            txbDocumentoOrigen.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbOficinaDestino.ValordelControl) Then
            valido = False
            txbOficinaDestino.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbBodegaDestino.ValordelControl) Then
            valido = False
            txbBodegaDestino.TieneErrorControl = True
        End If
        If String.IsNullOrWhiteSpace(txbDocumentoDestino.ValordelControl) Then
            valido = False
            txbDocumentoDestino.TieneErrorControl = True
        End If
        Return valido
    End Function

    Private Sub pnlMovimiento_MostrarOtrosDatos(sender As Object, e As EventArgs)
        ' The panel raises this event to have the balances of its current product loaded into the
        ' origin and destination fields.
        CargarValoresEnBodegas()
    End Sub

    ''' <summary>
    ''' Fills the header of the existing TrasladoActual in place and returns that same instance. The
    ''' system date comes from the local clock. The state is "E" when the current transfer type
    ''' requires confirmation, otherwise "A".
    ''' </summary>
    Private Function GetTraslado() As Traslados
        TrasladoActual.Tipo = TrasladoTipoActual.Tipo
        TrasladoActual.FechaTraslado = dtpFechaDocumento.ValordelControl

        TrasladoActual.OficinaOrigen = txbOficinaOrigen.ValordelControl
        TrasladoActual.UsuarioOrigen = Parametros.UsuarioIngreso.Login
        TrasladoActual.FechaSistema = Date.Now

        TrasladoActual.OficinaDestino = txbOficinaDestino.ValordelControl

        If TrasladoTipoActual.Confirma Then
            TrasladoActual.Estado = "E"
        Else
            TrasladoActual.Estado = "A"
        End If
        Return TrasladoActual
    End Function
End Class
