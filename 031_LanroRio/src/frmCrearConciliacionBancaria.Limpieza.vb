' Resets and drives a bank reconciliation screen that pairs ledger entries with bank lines, held
' in four lists (reconciled and unreconciled, for each side), each bound to its own grid. Limpiar
' returns the form to its starting state: numbering restarts at 1, entry controls are emptied,
' action buttons are disabled and the lists are replaced. BuscarConciliacionesCombinadas walks the
' unreconciled ledger entries, asks ConciliacionCombinada for groups of unreconciled bank lines,
' marks the ledger entry and its group with the current number and then calls the reconcile
' handler. F7 and the reconcile button share one handler.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports MaterialDesignThemes.Wpf
Imports PeldenixApiConciliacionBancaria
Imports BelneLio
Imports AlbeNor

Partial Public Class frmCrearConciliacionBancaria
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Swaps in new empty lists rather than clearing the old ones, and sets each grid's Datos to
    ''' Nothing so no grid keeps showing rows from the previous reconciliation.
    ''' </summary>
    Private Sub limpiarListas()
        ListaConciliadasCuentas = New List(Of ListaConciliacionBancaria)
        ListaConciliadasBancos = New List(Of ListaConciliacionBancaria)
        ListaNoConciliadasCuentas = New List(Of ListaConciliacionBancaria)
        ListaNoConciliadasBancos = New List(Of ListaConciliacionBancaria)

        gridConcilidasCuentas.Datos = Nothing
        gridConcilidasBancos.Datos = Nothing
        gridNoConciliadasCuentas.Datos = Nothing
        gridNoConciliadasBancos.Datos = Nothing
    End Sub

    Private Sub Limpiar()
        ' Numbering restarts at 1, and the label below shows " Siguiente Conciliación: 1 ".
        _NumConcilia = 1
        txtSigConciliacion.Text = $" Siguiente Conciliación: {_NumConcilia} "
        cbxCodigoMes.ValordelControl = Nothing
        txbCodigoCuenta.ValordelControl = Nothing
        txbDetalle.ValordelControl = Nothing
        txbObservaciones.ValordelControl = Nothing
        ConciliacionActual = New ConciliacionBancaria
        AuditoriaConciliacion = New List(Of ConciliacionAuditoria)

        ' Every action button is disabled and only month and account entry are enabled.
        btnConciliar.IsEnabled = False
        btnDesc.IsEnabled = False
        btnAuto.IsEnabled = False
        btnImprimir.IsEnabled = False
        btnAuditoria.IsEnabled = False
        cbxCodigoMes.IsEnabled = True
        txbCodigoCuenta.IsEnabled = True
        lbTotalEntraNoSelecBanco.Text = "$0.00"
        lbTotalSaleNoSelecBanco.Text = "$0.00"
        lbTotalEntraNoSelecAux.Text = "$0.00"
        lbTotalSaleNoSelecAux.Text = "$0.00"
        lbNameConciliacion.Text = "Conciliación Bancaria PELDENIX SQL"
        cbxCodigoMes.Enfocar()
        ' The lists are emptied last, after the fields and totals have been reset.
        limpiarListas()
        AlertSave("HIDE", Nothing)
    End Sub
    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        CargarListaConciliacionImprimir()
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' The current reconciliation is replaced here, and Limpiar replaces it again after the
        ' file step.
        ConciliacionActual = New ConciliacionBancaria
        EliminarArchivoJson()
        Limpiar()
    End Sub

    Private Sub txbDetalle_SaleControl(sender As Object, e As EventArgs)
        ' A blank or whitespace-only detail never triggers a save to disk.
        If Not String.IsNullOrWhiteSpace(txbDetalle.ValordelControl) Then
            SalvarDatosConciliacionADisco()
        End If
    End Sub

    Private Sub btnRecargar_Click(sender As Object, e As RoutedEventArgs)
        CargarMovimientosAuxiliar()
    End Sub

    Private Sub LimpiarListaNoConciliadas()
        For Each fila In ListaNoConciliadasBancos
            fila.Seleccionado = False
            fila.NumeroConciliacion = Nothing
        Next
        For Each fila In ListaNoConciliadasCuentas
            fila.Seleccionado = False
            fila.NumeroConciliacion = Nothing
        Next
    End Sub

    Public Function BuscarConciliacionesCombinadas() As List(Of ConciliacionCombinadaResult)
        ' The loop walks ListaNoConciliadasCuentas (ledger entries) and
        ' searches ListaNoConciliadasBancos (bank lines) for combinations.
        Dim bancosNoConciliados As List(Of ListaConciliacionBancaria) = ListaNoConciliadasBancos
        Dim cuentasNoConciliadas As List(Of ListaConciliacionBancaria) = ListaNoConciliadasCuentas
        Dim apnTolerancia As Decimal = 0.0D
        Dim MaxNumerosCombinaciones As Integer = 2
        Dim CociliacinesCombiandas As New List(Of ConciliacionCombinadaResult)
        Dim Combinada As New ConciliacionCombinada
        ' For each ledger entry, only the first returned group with two or more bank lines is
        ' used; the GoTo then moves on to the next entry.
        For Each movimientoCuenta In cuentasNoConciliadas
            ' Reads the field again on each pass, so the search uses whatever bank list the field
            ' holds at that moment rather than the list captured before the loop.
            bancosNoConciliados = ListaNoConciliadasBancos
            Dim grupos As List(Of List(Of ListaConciliacionBancaria)) = Combinada.EncontrarCombinaciones(bancosNoConciliados, movimientoCuenta, apnTolerancia, MaxNumerosCombinaciones)
            For Each grupo In grupos
                ' A group of one line or fewer ends the scan of this entry's groups, so single
                ' matches are never recorded here.
                If grupo.Count <= 1 Then
                    Exit For
                End If
                ' DiferenciaMonto is the gap between the bank group and the entry: lines of 300
                ' and 200 against an entry of 500 give |500 - 500| = 0.
                CociliacinesCombiandas.Add(New ConciliacionCombinadaResult With {.MovimientoContable = movimientoCuenta, .MovimientosBancarios = grupo, .DiferenciaMonto = Math.Abs(grupo.Sum(Function(m) m.ValorEntra) - movimientoCuenta.ValorEntra)})
                ' The entry is found again by its pair of internal codes and marked with the
                ' current _NumConcilia, as is every bank line in the group.
                Dim entidadConciliadaCuenta = cuentasNoConciliadas.FirstOrDefault(Function(m) m.CodigoInternoAuxiliar = movimientoCuenta.CodigoInternoAuxiliar And m.CodigoInternobanco = movimientoCuenta.CodigoInternobanco)
                entidadConciliadaCuenta.Seleccionado = True
                entidadConciliadaCuenta.NumeroConciliacion = _NumConcilia
                For Each fila In grupo
                    Dim entidadConciliada = bancosNoConciliados.First(Function(m) m.CodigoInternoAuxiliar = fila.CodigoInternoAuxiliar And m.CodigoInternobanco = fila.CodigoInternobanco)
                    entidadConciliada.Seleccionado = True
                    entidadConciliada.NumeroConciliacion = _NumConcilia
                Next
                ' Called with Nothing arguments once the entry and its group are marked.
                btnConciliar_Click(Nothing, Nothing)
                GoTo next1
            Next
next1:
        Next

        Return CociliacinesCombiandas
    End Function

    Private Sub drpParametros_Click(sender As Object, e As RoutedEventArgs)
        ' IsVisible is also False when an ancestor is hidden, so in that case this click makes the
        ' panel Visible.
        If pnlInformacionConciliacion.IsVisible = False Then
            pnlInformacionConciliacion.Visibility = Visibility.Visible
            Return
        End If
        pnlInformacionConciliacion.Visibility = Visibility.Collapsed
    End Sub

    Private Sub btnAuditoria_Click(sender As Object, e As RoutedEventArgs)

        ' Limpiar always assigns a new list, so after a reset the window opens, possibly with no
        ' rows.
        If AuditoriaConciliacion IsNot Nothing Then
            Dim vcAudit As New frmConciliacionAuditoria
            vcAudit.ListaAuditoria = AuditoriaConciliacion
            PeldenixVentana.Mostrar(vcAudit, "Auditar Conciliación", Me, 450, 800, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        End If
    End Sub

    Private Sub btnTraerNoConciliadosMesAnt_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub UserControl_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F7 Then
            btnConciliar_Click(Nothing, Nothing)
            ' Marks the key as handled so F7 does not keep routing to other handlers.
            e.Handled = True
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


End Class
