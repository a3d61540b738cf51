' Handles manual bank reconciliation on a form that keeps four lists: unmatched and matched rows
' for the bank side and for the account side, each shown in its own grid. Conciliar moves the
' selected unmatched rows into the matched lists under one shared match number, and the undo
' handler moves selected matched rows back without a number. EncuentraNumeroFaltante picks the
' next match number from the bank matched list, and the result is shown as the next
' reconciliation. After each move the grids are rebound, the data is saved to disk, and the sums
' and button states are recalculated. SetConciliacion and GetConciliacion copy the current
' reconciliation into the form and back again.
#Region "Imports"

Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading
Imports Newtonsoft.Json
Imports PeldenixApiConciliacionBancaria
Imports ZentaVo
Imports MelnoLia
Imports AlbeNor
Imports AlbeNor.Helpers
Imports VelraRo.PeldenixLink
Imports ElreNor
Imports BelneLio
Imports AlbeNor.Helpers.ClaseMensajes

#End Region

Partial Public Class frmCrearConciliacionBancaria
    Inherits System.Windows.Controls.UserControl

    Private Sub btnConciliar_Click(sender As Object, e As RoutedEventArgs)
        _NumConcilia += 1
        Dim ConciliadasBancos = ListaNoConciliadasBancos.Where(Function(x) x.Seleccionado).ToList
        Dim ConciliadasCuentas = ListaNoConciliadasCuentas.Where(Function(x) x.Seleccionado).ToList

        ' True whenever at least one row is selected on either side.
        Dim TieneValor = ConciliadasBancos.Count > 0 OrElse ConciliadasCuentas.Count > 0
        Try
            ' Selected rows get a match number whenever any row is selected.
            ' The free number is looked up in the bank list.
            If TieneValor Then
                ' The number is computed before any row is added, so it is the lowest number not
                ' yet used by the bank matched rows, and both sides of this match share it.
                _NumConcilia = EncuentraNumeroFaltante(ListaConciliadasBancos)
                For Each item In ConciliadasBancos
                    item.NumeroConciliacion = _NumConcilia
                Next
                For Each item In ConciliadasCuentas
                    item.NumeroConciliacion = _NumConcilia
                Next
                ' This value is replaced after the rows move, so the number shown on screen comes
                ' from the recount below and not from this step.
                _NumConcilia += 1
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("ERROR Cambiando Numero de Conciliacion")
        End Try
        ' This filtering runs outside the Try, so selected rows still leave the unmatched lists
        ' even when numbering has failed. It has to run before the flags are cleared below,
        ' because it uses them to decide which rows stay.
        ListaNoConciliadasBancos = ListaNoConciliadasBancos.Where(Function(x) x.Seleccionado = False).ToList
        ListaNoConciliadasCuentas = ListaNoConciliadasCuentas.Where(Function(x) x.Seleccionado = False).ToList
        gridNoConciliadasBancos.Datos = ListaNoConciliadasBancos
        gridNoConciliadasCuentas.Datos = ListaNoConciliadasCuentas

        'Ponemos los seleccionados en false para que no queden marcados al pasar a las listas conciliadas.
        For Each item In ConciliadasCuentas
            item.Seleccionado = False
        Next

        For Each item In ConciliadasBancos
            item.Seleccionado = False
        Next

        ' The moved rows keep the match number set above. Sorting by that number puts rows from
        ' the same match next to each other in the matched grids.
        ListaConciliadasCuentas.AddRange(ConciliadasCuentas)
        ListaConciliadasBancos.AddRange(ConciliadasBancos)
        ListaConciliadasBancos = ListaConciliadasBancos.OrderBy(Function(x) x.NumeroConciliacion).ToList()
        ListaConciliadasCuentas = ListaConciliadasCuentas.OrderBy(Function(x) x.NumeroConciliacion).ToList()
        ' OrderBy and ToList build new lists, so each grid must be given the new list before
        ' RefrescarDatos, or it would keep showing the old one.
        gridConcilidasBancos.Datos = ListaConciliadasBancos
        gridConcilidasCuentas.Datos = ListaConciliadasCuentas
        gridConcilidasBancos.RefrescarDatos()
        gridConcilidasCuentas.RefrescarDatos()
        gridNoConciliadasBancos.RefrescarDatos()
        gridNoConciliadasCuentas.RefrescarDatos()

        ' The bank matched list now includes the new rows, so this gives the number the next match
        ' will use.
        _NumConcilia = EncuentraNumeroFaltante(ListaConciliadasBancos)
        txtSigConciliacion.Text = $" Siguiente Conciliación: {_NumConcilia} "

        'SALVAR DATOS EN EL DISCO
        SalvarDatosConciliacionADisco()
        CalcularSumas()

        HabilitarAutoConcilia()
        AgregarSumasTotalesNoCociliadas()
    End Sub

    Private Sub btnDesc_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim EnumNoConciliadaBanco As IEnumerable(Of ListaConciliacionBancaria)
            Dim AListaConciliadaBanco As List(Of ListaConciliacionBancaria) = ListaConciliadasBancos.Where(Function(x) x.Seleccionado = True).ToList()
            Dim AListaConciliadaCuenta As List(Of ListaConciliacionBancaria) = ListaConciliadasCuentas.Where(Function(x) x.Seleccionado = True).ToList()

            ' Except uses the type's own equality to drop the selected rows, and ToList replaces
            ' each matched list with the remaining rows.
            EnumNoConciliadaBanco = ListaConciliadasBancos.Except(AListaConciliadaBanco)
            ListaConciliadasBancos = EnumNoConciliadaBanco.ToList()
            EnumNoConciliadaBanco = ListaConciliadasCuentas.Except(AListaConciliadaCuenta)
            ListaConciliadasCuentas = EnumNoConciliadaBanco.ToList()

            ' Clearing NumeroConciliacion keeps rows that are moved back out of later number
            ' searches. Clearing the flag stops them from being carried along by the next
            ' Conciliar.
            For Each item In AListaConciliadaCuenta
                item.NumeroConciliacion = Nothing
                item.Seleccionado = False
            Next

            For Each item In AListaConciliadaBanco
                item.NumeroConciliacion = Nothing
                item.Seleccionado = False
            Next

            gridConcilidasBancos.Datos = ListaConciliadasBancos
            gridConcilidasCuentas.Datos = ListaConciliadasCuentas
            gridConcilidasBancos.RefrescarDatos()
            gridConcilidasCuentas.RefrescarDatos()

            ListaNoConciliadasBancos.AddRange(AListaConciliadaBanco)
            ListaNoConciliadasCuentas.AddRange(AListaConciliadaCuenta)
            ' Sorting by SecuencialIngreso puts the returned rows back in their entry order among
            ' the unmatched rows.
            ListaNoConciliadasBancos = ListaNoConciliadasBancos.OrderBy(Function(y) y.SecuencialIngreso()).ToList()
            ListaNoConciliadasCuentas = ListaNoConciliadasCuentas.OrderBy(Function(y) y.SecuencialIngreso()).ToList()

            gridNoConciliadasBancos.Datos = ListaNoConciliadasBancos
            gridNoConciliadasCuentas.Datos = ListaNoConciliadasCuentas
            gridNoConciliadasBancos.RefrescarDatos()
            gridNoConciliadasCuentas.RefrescarDatos()
            ' The button stays off until a double click marks a match again.
            btnDesc.IsEnabled = False

            SalvarDatosConciliacionADisco()
            CalcularSumas()

            HabilitarAutoConcilia()
            AgregarSumasTotalesNoCociliadas()
            _NumConcilia = EncuentraNumeroFaltante(ListaConciliadasBancos)
            txtSigConciliacion.Text = $" Siguiente Conciliación: {_NumConcilia} "

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error Desconciliando Cuentas", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the lowest positive number not used by the list's matched rows. Rows without a
    ''' number are ignored. An empty list gives 1.
    ''' </summary>
    Public Function EncuentraNumeroFaltante(ListaNumeros As List(Of ListaConciliacionBancaria)) As Integer
        Dim Numeros As New List(Of Integer)
        Dim PorBuscar As Integer = 1

        Try

            For Each item In ListaNumeros
                If item.NumeroConciliacion.HasValue Then
                    Numeros.Add(item.NumeroConciliacion.Value)
                End If
            Next

            ' A single number n gives 1 when n is above 1, and n+1 otherwise: {3} gives 1 and {1}
            ' gives 2.
            If Numeros.Count < 2 And Numeros.Count > 0 Then
                If PorBuscar < Numeros(0) Then
                    Return PorBuscar
                Else
                    Return Numeros(0) + 1
                End If
            End If

            If Numeros.Count = 0 Then
                Return 1
            End If

            ' After the sort, the candidate moves up by one for each entry, and the first
            ' candidate below the current entry is a gap. For example, {1,2,4}: 1 and 2 match,
            ' then 3 is below 4, so 3 is returned.
            Numeros.Sort(Function(P1, P2) P1.CompareTo(P2))
            For I = 0 To Numeros.Count - 1
                If PorBuscar < Numeros(I) Then
                    Return PorBuscar
                End If

                PorBuscar += 1
            Next

        Catch ex As Exception
        End Try

        ' When no gap is found, the result is one past the largest number, so {1,2,3} gives 4.
        Return Numeros(Numeros.Count - 1) + 1
    End Function

    Private Sub gridConcilidasCuentas_DobleClick(sender As Object, e As DevExpress.Xpf.Grid.RowDoubleClickEventArgs)
        Try
            ' For each selected account row, every matched row on both sides with the same match
            ' number flips its mark, and all other rows are unmarked. When several rows are
            ' selected, each pass clears the marks set by the one before it.
            For Each item In gridConcilidasCuentas.GetItemsSeleccionados()
                Dim NumeroConciliado As Integer? = CType(item.Row, ListaConciliacionBancaria).NumeroConciliacion

                For Each y In ListaConciliadasBancos
                    ' A row or selection with no number makes this comparison Nothing, which the
                    ' If treats as False, so that row is unmarked.
                    Dim IgualP As Boolean? = y.NumeroConciliacion = NumeroConciliado
                    If IgualP Then
                        y.Seleccionado = Not y.Seleccionado
                    Else
                        y.Seleccionado = False
                    End If
                Next
                For Each z In ListaConciliadasCuentas
                    Dim IgualP As Boolean? = z.NumeroConciliacion = NumeroConciliado
                    If IgualP Then
                        z.Seleccionado = Not z.Seleccionado
                    Else
                        z.Seleccionado = False
                    End If
                Next
            Next
            gridConcilidasBancos.Datos = ListaConciliadasBancos
            gridConcilidasCuentas.Datos = ListaConciliadasCuentas

            gridConcilidasBancos.RefrescarDatos()
            gridConcilidasCuentas.RefrescarDatos()
            ' The undo button first gets its inactive look. It becomes red and enabled only if
            ' some account matched row is still marked, and bank rows are not checked.
            btnDesc.Background = Brushes.White
            pknNOConciliar.Foreground = Brushes.Red
            lbNOConciliar.Foreground = Brushes.Red
            btnDesc.IsEnabled = False

            If ListaConciliadasCuentas.Where(Function(x) x.Seleccionado = True).Count > 0 Then
                btnDesc.Background = Brushes.Red
                pknNOConciliar.Foreground = Brushes.White
                lbNOConciliar.Foreground = Brushes.White
                btnDesc.IsEnabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txbObservaciones_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Pressing Enter in the observations box moves focus to the save button.
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub


    Private Sub TxbObservaciones_SaleControl(sender As Object, e As EventArgs)
        ' A blank observation does not trigger a save when the box loses focus.
        If Not String.IsNullOrWhiteSpace(txbObservaciones.ValordelControl) Then
            SalvarDatosConciliacionADisco()
        End If
    End Sub

    Private Sub SetConciliacion()
        ' Without an account the form is left editable and empty, as for a new reconciliation.
        If String.IsNullOrWhiteSpace(ConciliacionActual.Cuenta) Then Exit Sub

        ' Month and account are locked once a reconciliation is loaded, so the saved data keeps
        ' the key it was loaded with.
        cbxCodigoMes.IsEnabled = False
        txbCodigoCuenta.IsEnabled = False

        cbxCodigoMes.ValordelControl = ConciliacionActual.Mes
        txbCodigoCuenta.ValordelControl = ConciliacionActual.Cuenta
        txbDetalle.ValordelControl = ConciliacionActual.Detalle
        txbObservaciones.ValordelControl = ConciliacionActual.Comentario
        ' The form's four lists are taken straight from the reconciliation, and the grids are
        ' bound to them before the next number is computed.
        ListaNoConciliadasCuentas = ConciliacionActual.ListaNoConciliaCuenta
        ListaNoConciliadasBancos = ConciliacionActual.ListaNoConciliaBancos
        ListaConciliadasCuentas = ConciliacionActual.ListaConciliaCuenta
        ListaConciliadasBancos = ConciliacionActual.ListaConciliaBancos
        gridNoConciliadasCuentas.Datos = ListaNoConciliadasCuentas
        gridNoConciliadasBancos.Datos = ListaNoConciliadasBancos
        gridConcilidasCuentas.Datos = ListaConciliadasCuentas
        gridConcilidasBancos.Datos = ListaConciliadasBancos

        _NumConcilia = EncuentraNumeroFaltante(ListaConciliadasBancos)
        txtSigConciliacion.Text = $" Siguiente Conciliación: {_NumConcilia} "
    End Sub

    Private Sub GetConciliacion()
        ' The company and year come from the session parameters, not from the form.
        ConciliacionActual.Empresa = Parametros.EmpresaIngreso.Codigo
        ConciliacionActual.Año = Parametros.FechaTrabajo.Year
        ConciliacionActual.Cuenta = txbCodigoCuenta.ValordelControl
        ConciliacionActual.Mes = cbxCodigoMes.ValordelControl
        ConciliacionActual.Detalle = txbDetalle.ValordelControl
        ConciliacionActual.Comentario = txbObservaciones.ValordelControl

        ' The state is "T" only when both unmatched lists are empty; otherwise it is "P".
        If ListaNoConciliadasBancos.Count = 0 And ListaNoConciliadasCuentas.Count = 0 Then
            ConciliacionActual.Estado = "T"
        Else
            ConciliacionActual.Estado = "P"
        End If

        ConciliacionActual.ListaNoConciliaCuenta = ListaNoConciliadasCuentas
        ConciliacionActual.ListaNoConciliaBancos = ListaNoConciliadasBancos
        ConciliacionActual.ListaConciliaCuenta = ListaConciliadasCuentas
        ConciliacionActual.ListaConciliaBancos = ListaConciliadasBancos
    End Sub

    Private Sub AlertSave(mode As String, Optional mensaje As String = Nothing)
        ' "HIDE" only collapses the panel. Any other mode shows the panel with every indicator
        ' hidden first. "OK", "ERROR" and "LOADING" then reveal one indicator and set the label,
        ' and an unknown mode leaves the label unchanged.
        If mode = "HIDE" Then
            pnlGuardando.Visibility = Visibility.Collapsed
            Exit Sub
        End If

        pnlGuardando.Visibility = Visibility.Visible
        iconOk.Visibility = Visibility.Collapsed
        iconError.Visibility = Visibility.Collapsed
        proSave.Visibility = Visibility.Collapsed

        Select Case mode
            Case "OK"
                iconOk.Visibility = Visibility.Visible
                lbInfoSave.Text = "Guardado Correcto"
            Case "ERROR"
                iconError.Visibility = Visibility.Visible
                lbInfoSave.Text = "Error al Guardar"
            Case "LOADING"
                proSave.Visibility = Visibility.Visible
                lbInfoSave.Text = "Guardando..."
        End Select

        ' The tooltip gets the optional message, so calling without one clears any earlier text.
        lbInfoSave.ToolTip = mensaje
    End Sub

    Private Sub TimerGuardoArchivo_Tick(sender As Object, e As EventArgs)
        ' Each timer tick saves the reconciliation to disk.
        SalvarDatosConciliacionADisco()
    End Sub

    Private Sub HabilitarBotones()
        ' Printing needs both unmatched lists to have rows, or both matched lists to have rows.
        btnImprimir.IsEnabled = (ListaNoConciliadasCuentas.Count > 0 And ListaNoConciliadasBancos.Count > 0) Or (ListaConciliadasCuentas.Count > 0 And ListaConciliadasBancos.Count > 0)
        ' The audit button needs a loaded audit list with at least one entry.
        btnAuditoria.IsEnabled = AuditoriaConciliacion IsNot Nothing AndAlso AuditoriaConciliacion.Count > 0
    End Sub

    Private Sub HabilitarAutoConcilia()
        ' Auto reconciliation needs unmatched rows on both the bank side and the account side.
        btnAuto.IsEnabled = ListaNoConciliadasCuentas.Count > 0 And ListaNoConciliadasBancos.Count > 0
    End Sub

End Class
