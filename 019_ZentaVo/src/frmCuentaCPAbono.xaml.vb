' Shows the open receivable or payable documents of one third party and lets the user set a
' payment (Abono) on each one, then closes and hands the list back. The caller sets the public
' properties before the form loads. CargarDocumentos fetches the documents with those properties
' as filters and binds them to the grid. Changing the third party, establishment or ledger account
' loads the documents again. Payments are entered row by row in the grid or by spreading one total
' over the rows. TotalAbonos keeps a running sum of the payments, and the CargardoDocumentos flag
' stops a second load from starting while one is running.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor

''' <summary>
''' The public properties are the filters that CargarDocumentos passes to GetCuentasCPBasico, so
''' they must be set before the form is shown.
''' </summary>
Public Class frmCuentaCPAbono
    ''' <summary>
    ''' Tipo de la cuenta por pagar: C para Por cobrar y P para Por pagar
    ''' </summary>
    ''' <returns>String ("C","P")</returns>
    Public Property TipoCP As String
    ''' <summary>
    ''' Tercero de la cuenta por pagar
    ''' </summary>
    ''' <returns>String</returns>
    Public Property Tercero As String
    ''' <summary>
    ''' Establecimiento del tercero
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Property Establecimiento As Integer
    ''' <summary>
    ''' Oficina de ingreso donde se cargan los documentos
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Property Oficina As Integer
    ''' <summary>
    ''' Cuenta contable por la que se generan las ctas por pagar
    ''' </summary>
    Public Property CuentaContable As String
    ''' <summary>
    ''' Indica que se puede cambiar el tercero en el formulario
    ''' </summary>
    Public Property CambiarTercero As Boolean = True
    ''' <summary>
    ''' Bound to the grid and replaced on each successful load; this same list is returned when the
    ''' form is accepted.
    ''' </summary>
    Private ListaCuentasCP As List(Of CuentasCP)
    ''' <summary>
    ''' Running sum of Abono over ListaCuentasCP: row edits and the space key add only the
    ''' difference, while a load or a distributed total recalculates it.
    ''' </summary>
    Private TotalAbonos As Decimal
    ''' <summary>
    ''' True while CargarDocumentos runs, so the leave and change handlers skip starting another
    ''' load.
    ''' </summary>
    Private CargardoDocumentos As Boolean = False

#Region "Eventos"

    ''' <summary>
    ''' Opens the auxiliary ledger for the row's account, third party and document number over the
    ''' whole calendar year of the working date (January 1 to December 31), at the entry office.
    ''' </summary>
    Private Sub gridCuentasCP_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        Dim itemSeleccionado As CuentasCP = gridCuentasCP.ItemSeleccionado
        If Not IsNothing(itemSeleccionado) Then
            Dim Cuenta As String = itemSeleccionado.Cuenta
            Dim OficinaIngreso As Integer = Parametros.OficinaIngreso.Codigo
            Dim Ini As New Date(Parametros.FechaTrabajo.Year, 1, 1)
            Dim fin As New Date(Parametros.FechaTrabajo.Year, 12, 31)
            Dim CuentaTercero As Long = itemSeleccionado.Tercero
            frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, Cuenta, Ini, fin, OficinaIngreso, CuentaTercero, Nothing, 0, 0, 0, itemSeleccionado.NumDoc, 0, True, 0, True)
        End If
    End Sub
    ''' <summary>
    ''' Always sends focus back to the Abono column, the only one this form expects the user to
    ''' edit.
    ''' </summary>
    Private Sub GridCuentasCP_EnfocaColumna(sender As Object, e As DevExpress.Xpf.Grid.FocusedColumnChangedEventArgs)
        If e.NewColumn.FieldName <> "Abono" Then
            gridCuentasCP.EnfocarColumna("Abono")
        End If
    End Sub
    ''' <summary>
    ''' A negative value is reset to 0, and a row with a negative balance always gets 0 and moves
    ''' focus to the next row. A payment above the balance is capped: with SaldoFinal 100, typing
    ''' 150 over 20 stores 100 and adds 80 to TotalAbonos.
    ''' </summary>
    Private Sub GridCuentasCP_EditarValorCelda(sender As Object, e As DevExpress.Xpf.Grid.CellValueChangedEventArgs)
        Dim cuentaCP As CuentasCP = e.Row
        Dim NewValue As Object = e.Value
        If NewValue < 0 Then
            cuentaCP.Abono = 0
            NewValue = 0
        End If
        If cuentaCP.SaldoFinal < 0 Then
            cuentaCP.Abono = 0
            gridCuentasCP.EnfocarSiguienteItem()
        Else
            If cuentaCP.Abono > cuentaCP.SaldoFinal Then
                NewValue = cuentaCP.SaldoFinal
                cuentaCP.Abono = NewValue
            End If
            ' Only the change is applied, so the total stays in step without summing the list
            ' again.
            If NewValue <> e.OldValue Then
                TotalAbonos += NewValue - e.OldValue
                ActualizarTotalAbonar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the next row, or to Accept on the last row. Space fills the row with its
    ''' whole balance and is marked handled so it does not also reach the cell.
    ''' </summary>
    Private Sub GridCuentasCP_PresionaTeclaAbajo(sender As Object, e As KeyEventArgs)
        Dim cuentaCP As CuentasCP = gridCuentasCP.ItemSeleccionado
        If cuentaCP Is Nothing Then
            Exit Sub
        End If
        If e.Key = Key.Enter Then
            EventoTeclaEnter()
        ElseIf e.Key = Key.Space Then
            EventoTeclaEspacio(cuentaCP)
            e.Handled = True
        End If
    End Sub
    Private Sub EventoTeclaEnter()
        Dim i As Integer = gridCuentasCP.GetItemEnfocadoIndex
        ' An index of Count - 1 or more means the focused row is the last one.
        If i >= ListaCuentasCP.Count - 1 Then
            Helpers.EnfocarControlAsync(btnAceptar)
        Else
            gridCuentasCP.EnfocarSiguienteItem()
        End If
    End Sub
    ''' <summary>
    ''' Pays the full balance: SaldoFinal 250 with Abono 40 becomes 250 and adds 210 to the total. A
    ''' negative balance gives 0.
    ''' </summary>
    Private Sub EventoTeclaEspacio(cuentaCP As CuentasCP)
        Dim OldAbono As Decimal = cuentaCP.Abono
        Dim NewAbono As Decimal = If(cuentaCP.SaldoFinal < 0, 0, cuentaCP.SaldoFinal)
        cuentaCP.Abono = NewAbono
        Dim i As Integer = gridCuentasCP.GetItemEnfocadoIndex
        RefrescarDatosGrid(i)
        TotalAbonos += NewAbono - OldAbono
        ActualizarTotalAbonar()
    End Sub
#End Region
#Region "Eventos Controles"
    ''' <summary>
    ''' The list object itself does not change, so the grid source is cleared and set again to show
    ''' the new values, then focus returns to the row and moves to the next one.
    ''' </summary>
    Private Sub RefrescarDatosGrid(index As Integer)
        gridCuentasCP.Datos = Nothing
        gridCuentasCP.Datos = ListaCuentasCP
        gridCuentasCP.SetItemEnfocado(index, 0)
        gridCuentasCP.EnfocarSiguienteItem()
    End Sub
    ''' <summary>
    ''' Writes the total to both the value box and the label, for example 1234.5 is shown as
    ''' $1,234.50.
    ''' </summary>
    Private Sub ActualizarTotalAbonar()
        txbValorTotal.ValordelControl = TotalAbonos
        lbTotalAbonos.Text = TotalAbonos.ToString("$#,##0.00")
        gridCuentasCP.Focusable = False
    End Sub
    ''' <summary>
    ''' Spreads the typed total over the rows in list order, greedily. Total 300 over balances 100,
    ''' -20 and 500 gives 100, 0 and 200. Each row is overwritten, and once the remainder reaches 0
    ''' the later rows get 0.
    ''' </summary>
    Private Sub TxbValorTotal_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbValorTotal.ValordelControl) Then
            Dim TotalAbonar As Decimal = 0
            If Decimal.TryParse(txbValorTotal.ValordelControl, TotalAbonar) Then
                TotalAbonos = 0
                For Each cuentaCP In ListaCuentasCP
                    If cuentaCP.SaldoFinal > TotalAbonar Then
                        If TotalAbonar >= 0 Then
                            cuentaCP.Abono = TotalAbonar
                            TotalAbonar = 0
                        End If
                    Else
                        If cuentaCP.SaldoFinal < 0 Then
                            cuentaCP.Abono = 0
                        Else
                            cuentaCP.Abono = cuentaCP.SaldoFinal
                            TotalAbonar -= cuentaCP.Abono
                        End If
                    End If
                    ' Any amount above the sum of the balances is not assigned, so with 1000 over
                    ' balances 100 and 200 the value box is rewritten to 300.
                    TotalAbonos += cuentaCP.Abono
                Next
                gridCuentasCP.Datos = Nothing
                gridCuentasCP.Datos = ListaCuentasCP
                ActualizarTotalAbonar()
                ' Focus goes to Accept only if something was assigned, otherwise back to the grid.
                If TotalAbonos > 0 Then
                    Helpers.EnfocarControlAsync(btnAceptar)
                Else
                    gridCuentasCP.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A blank establishment falls back to the current Establecimiento value.
    ''' </summary>
    Private Sub TxbEstablecimiento_SaleControl(sender As Object, e As EventArgs)
        Dim Establ As String = txbEstablecimiento.ValordelControl
        If String.IsNullOrWhiteSpace(Establ) Then
            txbEstablecimiento.ValordelControl = Establecimiento
        End If
    End Sub
    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing happens unless at least one row has a positive payment. The full list is
        ' returned, including the rows at 0.
        If ListaCuentasCP.Where(Function(c) c.Abono > 0).Count > 0 Then
            PeldenixVentana.Cerrar(ListaCuentasCP, Me)
        End If
    End Sub
    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Closing with Nothing lets the caller tell a cancel apart from an accept.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region
#Region "Eventos Carga formulario"
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Any TipoCP other than "C" gives the title for payables.
        gridCuentasCP.Titulo = "Listado de Cuentas por " & IIf(TipoCP = "C", "Cobrar", "Pagar")
        txbTercero.SoloLectura = Not CambiarTercero
        PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
        ' Documents load first, using the filters the caller set, before the third-party and
        ' account lists are filled.
        Await CargarDocumentos()
        PeldenixCargando.SetText("Cargando Tercero...", Me)
        Await CargarTerceros()
        PeldenixCargando.SetText("Cargando Cuentas Contables...", Me)
        Await CargarCuentasContables()
        PeldenixCargando.RemoveCargando(Me)
        txbValorTotal.Enfocar()
    End Sub
    Private Async Function CargarTerceros() As Task(Of Boolean)
        ' Returns True even when the call fails, so the result carries no status, and a failure
        ' only shows a message.
        Dim tercero = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If tercero.Item1.Resultado = ApiEstado.OK Then
            txbTercero.ListaDatos = tercero.Item2
            txbTercero.ValordelControl = Me.Tercero
        Else
            PeldenixMensaje.Mostrar(tercero.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarCuentasContables() As Task(Of Boolean)
        Dim cuentasC = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If cuentasC.Item1.Resultado = ApiEstado.OK Then
            txbCuentaContable.ListaDatos = cuentasC.Item2
        Else
            PeldenixMensaje.Mostrar(cuentasC.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarDocumentos() As Task(Of Boolean)
        ' The flag stays set across the await, so focus or value events raised during the load are
        ' ignored.
        CargardoDocumentos = True
        Dim docsCP = Await Task.Run(Function() ApiContabilidad.GetCuentasCPBasico(Tercero, Oficina, TipoCP, Establecimiento, CuentaContable))
        ' If the call fails, the error is shown and the previous list and grid stay as they were
        ' (an empty list if none was loaded yet).
        If docsCP.Item1.Resultado = ApiEstado.OK Then
            ListaCuentasCP = docsCP.Item2
            gridCuentasCP.Datos = ListaCuentasCP
            lbCant.Text = ListaCuentasCP.Count
            ' The total sums every balance, negative ones included.
            lbTotal.Text = ListaCuentasCP.Sum(Function(c) c.SaldoFinal).ToString("$#,##0.00")
            ' The running total starts from whatever payments the service already returns on each
            ' document.
            TotalAbonos = ListaCuentasCP.Sum(Function(c) c.Abono)
            lbTotalAbonos.Text = TotalAbonos.ToString("$#,##0.00")
        Else
            If ListaCuentasCP Is Nothing Then
                ListaCuentasCP = New List(Of CuentasCP)
            End If
            PeldenixMensaje.Mostrar(docsCP.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        CargardoDocumentos = False
        Return True
    End Function
#End Region

#Region "Cambiar Valor de los controles"
    Private Async Sub TxbEstablecimiento_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' Loads again only when a listed item is selected and its value differs from
        ' Establecimiento. The string is compared with an Integer and stored into it through VB
        ' conversion.
        If CargardoDocumentos Then Exit Sub
        Dim ValorEstable As String = txbEstablecimiento.ValordelControl
        If Not String.IsNullOrWhiteSpace(ValorEstable) Then
            If Not IsNothing(txbEstablecimiento.ItemSeleccionado) Then
                If ValorEstable = Me.Establecimiento Then
                    Exit Sub
                End If
                Me.Establecimiento = ValorEstable
                PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
                Await CargarDocumentos()
                PeldenixCargando.RemoveCargando(Me)
                txbEstablecimiento.Enfocar()
            End If
        End If
    End Sub
    Private Async Sub txbTercero_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' The establishment list is cleared and set to 0 before the new third party's list
        ' arrives. Tercero is updated even when the box is blank.
        txbEstablecimiento.ListaDatos = Nothing
        txbEstablecimiento.ValordelControl = 0
        Tercero = txbTercero.ValordelControl
        If String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            Exit Sub
        End If
        Dim Cliente As Long = Nothing
        ' Cliente stays 0 when the text is not numeric.
        Long.TryParse(txbTercero.ValordelControl, Cliente)
        Dim estableci = Await Task.Run(Function() ApiGeneral.GetEstablecimientosTercero(Cliente, 0, True))
        If estableci.Item1.Resultado = ApiEstado.OK Then
            txbEstablecimiento.ListaDatos = estableci.Item2
            ' Puts back the stored establishment. Documents are not reloaded here but when the
            ' third-party box loses focus.
            txbEstablecimiento.ValordelControl = Establecimiento
        End If
    End Sub
    ''' <summary>
    ''' Reloads with the Tercero value that txbTercero_CambioValor stored.
    ''' </summary>
    Private Async Sub txbTercero_SaleControl(sender As Object, e As EventArgs)
        If CargardoDocumentos Then Exit Sub
        PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
        Await CargarDocumentos()
        PeldenixCargando.RemoveCargando(Me)
    End Sub
    Private Async Sub txbCuentaContable_SaleControl(sender As Object, e As EventArgs)
        If CargardoDocumentos Then Exit Sub
        ' The account chosen in the box becomes the filter before the reload.
        CuentaContable = txbCuentaContable.ValordelControl
        PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
        Await CargarDocumentos()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

#End Region

End Class
