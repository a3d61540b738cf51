' Runs the balances grid of the portfolio status screen. It shows the total of the listed balances
' and filters rows by overdue status from two check boxes. When the receivables or payables
' permission allows, it opens the account movement detail for a selected row. It can also open a
' management pop-up for the selected row or close the window.
Imports VelraRo
Imports AlbeNor
Imports ElreNor
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports MaterialDesignThemes.Wpf

Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl
    Implements IObserver


    ''' <summary>
    ''' Sums Saldo over the grid's rows into the total label. For example, balances of 1200.50 and
    ''' -200 show "$1,000.50". A null list leaves the label as it was, and an empty list shows
    ''' "$0.00".
    ''' </summary>
    Private Sub Calcular()
        Dim lista As List(Of SaldosDetalles) = gridEstadoCartera.Datos
        If IsNothing(lista) Then Exit Sub

        Dim total As Decimal = 0
        If lista.Count > 0 Then total = lista.Sum(Function(a) a.Saldo)
        lbTotalSaldos.Text = total.ToString("$#,##0.00")

    End Sub

    Private Sub GridEstadoCartera_DisplayText(sender As Object, e As DevExpress.Xpf.Grid.CustomColumnDisplayTextEventArgs)
    End Sub

    ''' <summary>
    ''' Does something only when TipoCP is exactly "cobrar" or "pagar" and the matching permission
    ''' is on. Any other type, or no selected row, does nothing.
    ''' </summary>
    Private Sub GridEstadoCartera_SeleccionaItem(sender As Object, e As EventArgs)
        Dim mostrar As Boolean = False
        If TipoCP = "cobrar" Then
            If PermiteVerMovimientosCuentasCobrar Then
                Dim saldo As SaldosDetalles = gridEstadoCartera.ItemSeleccionado
                If IsNothing(saldo) Then Exit Sub
                Dim cuenta As String = saldo.Cuenta
                Dim oficina As String = txbOficina.ValordelControl
                ' A blank office is passed as "0".
                If String.IsNullOrWhiteSpace(oficina) Then oficina = "0"
                ' The movement range starts on January 1 of the working date's year and ends on
                ' the row's cut date.
                Dim fechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                Dim fechaHasta As Date = saldo.FechaCorte
                ' A cut date with a year before 1960 counts as unset, so the working date is used
                ' instead.
                If fechaHasta.Year < 1960 Then fechaHasta = Parametros.FechaTrabajo
                Dim tercero As Long = saldo.Tercero
                ' The payables branch below replaces an unset cut date the same way.
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, cuenta, fechaDesde, fechaHasta, oficina, tercero,,,,, saldo.NumDoc, saldo.Cuota, True, , True)
            End If
        ElseIf TipoCP = "pagar" Then
            If PermiteVerMovimientosCuentasPagar Then
                Dim saldo As SaldosDetalles = gridEstadoCartera.ItemSeleccionado
                If IsNothing(saldo) Then Exit Sub
                Dim cuenta As String = saldo.Cuenta
                Dim oficina As String = txbOficina.ValordelControl
                If String.IsNullOrWhiteSpace(oficina) Then oficina = "0"
                Dim fechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, 1, 1)
                Dim fechaHasta As Date = saldo.FechaCorte
                If fechaHasta.Year < 1960 Then fechaHasta = Parametros.FechaTrabajo
                Dim tercero As Long = saldo.Tercero
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, cuenta, fechaDesde, fechaHasta, oficina, tercero,,,,, saldo.NumDoc, saldo.Cuota, True, , True)
            End If
        End If
    End Sub

    Private Sub SamitIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    Private Sub FiltrarLista()
        ' Selection changes raised before cargoForm is set, at the start of the first Loaded,
        ' do nothing.
        If Not cargoForm Then Exit Sub

        ' With both boxes checked, the filter is "([DiasMora] > 0) OR ([DiasMora] <= 0)", which
        ' keeps every row.
        Dim filtro As String = ""
        If chbVencidas.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
            filtro += "([DiasMora] > 0)"
        End If
        If chbNoVencidas.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
            filtro += "([DiasMora] <= 0)"
        End If
        ' With neither box checked, "(False)" hides every row instead of clearing the filter.
        If String.IsNullOrWhiteSpace(filtro) Then filtro = "(False)"
        gridEstadoCartera.grid.FilterString = filtro.Trim

    End Sub

    Private Sub btnGestion_Click(sender As Object, e As RoutedEventArgs)
        Dim cliente As SaldosDetalles = gridEstadoCartera.ItemSeleccionado
        If IsNothing(cliente) Then Exit Sub

        ' The pop-up receives the selected row and the whole ListaSaldos list.
        Dim f As New frmPopUpGestionCartera With {
            .ClienteGestion = cliente,
            .ListadoSaldos = ListaSaldos}

        PeldenixVentana.Mostrar(f, "GESTIÓN DE CARTERA SAMIT SQL", Me, 550, 650)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the window that hosts this control through PeldenixVentana.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
