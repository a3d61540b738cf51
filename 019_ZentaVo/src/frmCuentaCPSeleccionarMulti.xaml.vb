' Lets the user pick several accounts of one third party and set an amount to apply to each. On
' load it fills the third-party picker. Leaving that picker with a positive id loads that party's
' accounts for the current Oficina and TipoCP. Cell edits keep each row's Abono consistent with
' its selection and Monto. Finishing closes the window with the selected rows, and cancelling
' closes it with Nothing.
Imports System.Windows
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Public Class frmCuentaCPSeleccionarMulti
  Public Property SoloLectura As Boolean = False
  Public Property TipoCP As String
  Public Property Oficina As Integer
  Dim ListaCuentasCP As List(Of CuentasCP)

  Private Sub GridCuentasCP_SeleccionaItemDobleClick(sender As Object, e As EventArgs)
  End Sub

  Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
    PeldenixVentana.Cerrar(Nothing, Me)
  End Sub

  Private Sub TxbTercero_SaleControl(sender As Object, e As EventArgs)
    Dim Tercero As Long = 0
    ' Text that is not a number leaves Tercero at 0, so no accounts are loaded.
    Long.TryParse(txbTercero.ValordelControl, Tercero)
    If Tercero > 0 Then CargarCP(Tercero)
  End Sub

  ''' <summary>
  ''' Corrects the row after an edit. Monto 100 with Abono 150 becomes Abono 100. Selecting a row
  ''' whose Abono is 0 fills in the full Monto, and unselecting resets Abono to 0. A row with Monto
  ''' of zero or less cannot stay selected.
  ''' </summary>
  Private Sub GridCuentasCP_EditarValorCelda(sender As Object, e As CellValueChangedEventArgs)
    Dim cuenta As CuentasCP = e.Row
    Dim value = e.Value

    If cuenta.Abono > cuenta.Monto Then
      value = cuenta.Monto
      cuenta.Abono = value
    End If
    If cuenta.Seleccionada Then
      If cuenta.Monto <= 0 Then cuenta.Seleccionada = False
      If cuenta.Abono = 0 Then cuenta.Abono = cuenta.Monto

    Else
      cuenta.Abono = 0
    End If
    If cuenta.Abono < 0 Then cuenta.Abono = 0
  End Sub

    Private Sub GridCuentasCP_EnfocaColumna(sender As Object, e As FocusedColumnChangedEventArgs)
        ' Any column other than Seleccionada or Abono sends focus back to Abono.
        If e.NewColumn.Name <> "Seleccionada" And e.NewColumn.Name <> "Abono" Then
            gridCuentasCP.EnfocarColumna("Abono")
        End If
    End Sub

    Private Sub BtnTerminar_Click(sender As Object, e As RoutedEventArgs)
    ' If nothing was loaded, an empty list is returned instead of Nothing.
    Dim listaResultante = If(ListaCuentasCP, New List(Of CuentasCP)).Where(Function(a) a.Seleccionada).ToList
    PeldenixVentana.Cerrar(listaResultante, Me)
  End Sub

  Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
    PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
    Await CargarTerceros()
    PeldenixCargando.RemoveCargando(Me)
  End Sub
  Private Async Function CargarTerceros() As Task(Of Boolean)
    ' If the response is not Ok, the picker keeps its previous data.
    Dim Task As Task(Of (Api As ApiResponse, Lista As List(Of BelneLio.Cliente))) = Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing))
    Dim resultado = Await Task
    If resultado.Api.Resultado = ApiEstado.Ok Then
      txbTercero.ListaDatos = resultado.Lista
    End If
    gridCuentasCP.Focus()
    Return True
  End Function

  Private Async Sub CargarCP(Tercero As Long)
    PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
    Dim Task As Task(Of (Api As ApiResponse, listas As List(Of CuentasCP))) = Task.Run(Function() ApiContabilidad.GetCuentasCPBasico(Tercero, Oficina, TipoCP, 0))
    Dim resultado = Await Task
    PeldenixCargando.RemoveCargando(Me)
    If resultado.Api.Resultado = ApiEstado.Ok Then
      ListaCuentasCP = resultado.listas
      gridCuentasCP.Datos = ListaCuentasCP.Where(Function(a) a.SaldoFinal <> 0).ToList

      ' The count and debt total use every loaded account, including those hidden from the grid.
      lbCantidad.Text = ListaCuentasCP.Count
      lbTotalDeudas.Text = ListaCuentasCP.Sum(Function(c) c.Monto).ToString("$#,##0.00")
    End If
    gridCuentasCP.Focus()
  End Sub

End Class
