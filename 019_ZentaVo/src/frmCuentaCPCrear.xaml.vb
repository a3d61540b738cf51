' Builds a batch of instalment entries (CuentasCP) from the entered account, cost centre, third
' party, document, amount and due date, shows them in a grid with their count and total, and hands
' the list back when accepted. On load it fetches third parties, accounts filtered by TipoCP and
' cost centres in background tasks, fills the lookup fields, then resets the inputs. Adding
' validates every field and then rebuilds ListaCuentasCP with one entry per instalment.
' LimpiarGrilla, AgregaCuentasCP and CalcularTotales all share that list and keep the grid and
' totals in step with it.
Imports System.Windows
Imports ElreNor
Imports BelneLio
Imports AlbeNor
Public Class frmCuentaCPCrear
    Public Property TipoCP As String
    Public Property Tercero As String
    Public Property CentroCosto As Integer
    Public Property Nombredocumento As String
    Public Property FechaVence As Date
    ''' <summary>
    ''' Entries shown in the grid and returned on accept; LimpiarGrilla replaces it with a new list
    ''' instead of clearing it.
    ''' </summary>
    Private ListaCuentasCP As New List(Of CuentasCP)
    ''' <summary>
    ''' Resets only the document, instalment, date, interval, amount and description fields, using
    ''' Nombredocumento and FechaVence as defaults; account, cost centre and third party keep their
    ''' values.
    ''' </summary>
    Private Sub LimpiarForm()

        txbDocumento.ValordelControl = Nombredocumento
        txbCuotas.ValordelControl = 1
        txbFechaVence.ValordelControl = FechaVence
        txbPazoCuota.ValordelControl = 30
        txbMonto.ValordelControl = 0
        txbDescripcion.ValordelControl = ""

        LimpiarGrilla()
    End Sub
    ''' <summary>
    ''' For example, three entries of 100 each show a count of 3 and a total formatted as "$300.00".
    ''' </summary>
    Private Sub CalcularTotales()
        lbCant.Text = ListaCuentasCP.Count
        lbTotal.Text = ListaCuentasCP.Sum(Function(c) c.Abono).ToString("$#,##0.00")
    End Sub
    ''' <summary>
    ''' Datos is set to Nothing and then to the new empty list, and the same pair of steps is used
    ''' after adding entries.
    ''' </summary>
    Private Sub LimpiarGrilla()
        ListaCuentasCP = New List(Of CuentasCP)()
        gridCuentasCP.Datos = Nothing
        gridCuentasCP.Datos = ListaCuentasCP
        CalcularTotales()
    End Sub
    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Closes with the list only if at least one entry has Abono above zero; otherwise the click
    ''' does nothing and shows no message.
    ''' </summary>
    Private Sub BtnAceptar_Click(sender As Object, e As Windows.RoutedEventArgs)
        If ListaCuentasCP.Where(Function(c) c.Abono > 0).Count > 0 Then
            PeldenixVentana.Cerrar(ListaCuentasCP, Me)
        End If
    End Sub
    ''' <summary>
    ''' TryParse leaves a number at 0 when the text does not parse, so that field then fails its
    ''' check. Every check runs and marks its own field. Focus ends on the last failing field in
    ''' check order, with the third party checked last.
    ''' </summary>
    Private Sub AgregaCuentasCP()
        Dim cuotas As Integer = 0
        Dim pazocuota As Integer = 0
        Dim montocuota As Decimal = 0
        Dim nrocuenta As Long = 0
        Dim CC As Integer = 0
        Dim idtercero As Long = 0

        Dim numerodoc = txbDocumento.ValordelControl
        Integer.TryParse(txbCuotas.ValordelControl, cuotas)
        Dim vence As Date = txbFechaVence.ValordelControl
        Integer.TryParse(txbPazoCuota.ValordelControl, pazocuota)
        Decimal.TryParse(txbMonto.ValordelControl, montocuota)
        Dim observ = txbDescripcion.ValordelControl
        Long.TryParse(txbCuenta.ValordelControl, nrocuenta)
        Integer.TryParse(txbCentrodeCosto.ValordelControl, CC)
        Long.TryParse(txbTercero.ValordelControl, idtercero)
        Dim esValido As Boolean = True

        If Not String.IsNullOrWhiteSpace(observ) Then
        Else
            esValido = False
            txbDescripcion.TieneErrorControl = True
            txbDescripcion.Enfocar()
        End If

        If montocuota > 0 Then
        Else
            esValido = False
            txbMonto.TieneErrorControl = True
            txbMonto.Enfocar()
        End If

        If pazocuota > 0 Then
        Else
            esValido = False
            txbPazoCuota.TieneErrorControl = True
            txbPazoCuota.Enfocar()
        End If

        ' A year of 1990 or earlier fails, so an unset Date (year 1) is rejected.
        If vence.Year > 1990 Then
        Else
            esValido = False
            txbFechaVence.TieneErrorControl = True
            txbFechaVence.Enfocar()
        End If

        If cuotas > 0 Then
        Else
            esValido = False
            txbCuotas.TieneErrorControl = True
            txbCuotas.Enfocar()
        End If

        If Not String.IsNullOrWhiteSpace(numerodoc) Then
        Else
            esValido = False
            txbDocumento.TieneErrorControl = True
            txbDocumento.Enfocar()
        End If

        If CC > 0 Then
        Else
            esValido = False
            txbCentrodeCosto.TieneErrorControl = True
            txbCentrodeCosto.Enfocar()
        End If

        If nrocuenta > 0 Then
        Else
            esValido = False
            txbCuenta.TieneErrorControl = True
            txbCuenta.Enfocar()
        End If

        If idtercero > 0 Then
        Else
            esValido = False
            txbTercero.TieneErrorControl = True
            txbTercero.Enfocar()
        End If
        If esValido Then
            ' Adding replaces earlier entries rather than appending. Example: 3 instalments of 100
            ' with the first due on 15 March and an interval of 30 give due dates of 15 March, 15
            ' April and 15 May, and a total of $300.00. An interval of 10 gives 15 March, 25 March
            ' and 4 April.
            LimpiarGrilla()
            Dim primerVence As Date = vence
            ' Each instalment carries the full amount entered; the amount is not divided among the
            ' instalments.
            For i As Integer = 1 To cuotas
                Dim cuenta As New CuentasCP With {
                    .Cuenta = nrocuenta,
                    .CentroCosto = CC,
                    .NumDoc = numerodoc,
                    .Tercero = idtercero,
                    .Cuota = i,
                    .FechaVence = vence,
                    .Observaciones = observ,
                    .Abono = montocuota,
                    .Detalla = TipoCP
                }
                ' An interval of exactly 30 is taken as one calendar month, so due dates keep
                ' their day of month; any other value adds plain days. AddMonths clamps to the
                ' month's end, so 31 Jan gives 28 or 29 Feb; months are counted from the first
                ' due date, so later instalments keep its day where the month allows.
                If pazocuota = 30 Then
                    vence = primerVence.AddMonths(i)
                Else
                    vence = vence.AddDays(pazocuota)
                End If
                ListaCuentasCP.Add(cuenta)
            Next
            gridCuentasCP.Datos = Nothing
            gridCuentasCP.Datos = ListaCuentasCP
            CalcularTotales()
            txbDocumento.ValordelControl = Nombredocumento
            txbCuotas.ValordelControl = 1
            ' After the loop, vence is one interval past the last instalment (15 June in the
            ' example above), so the next batch defaults to the following date.
            txbFechaVence.ValordelControl = vence
            txbPazoCuota.ValordelControl = 30
            txbMonto.ValordelControl = 0
            txbDescripcion.ValordelControl = ""
            Helpers.EnfocarControlAsync(btnAceptar)
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' TipoCP sets the button colour only for "C" or "P", and it is also passed to the account
        ' query.
        If TipoCP = "C" Then
            btnAgregar.Background = Media.Brushes.Green
            btnAgregar.BorderBrush = Media.Brushes.Green
        ElseIf TipoCP = "P" Then
            btnAgregar.Background = Media.Brushes.OrangeRed
            btnAgregar.BorderBrush = Media.Brushes.OrangeRed
        End If


        PeldenixCargando.SetCargando(Me, "Cargando Terceros...")

        ' The three loads run one after another off the UI thread, and the loading text is updated
        ' between them; Item2 of each result becomes a lookup list.
        Dim listaterceros = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        PeldenixCargando.SetText("Cargando Cuentas...", Me)
        Dim listacuentas = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, TipoCP, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        PeldenixCargando.SetText("Cargando Centros Costo...", Me)
        Dim listacentros = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))

        PeldenixCargando.RemoveCargando(Me)
        txbTercero.ListaDatos = listaterceros.Item2
        ' Tercero and CentroCosto preselect their lookups before LimpiarForm fills the remaining
        ' fields.
        txbTercero.ValordelControl = Tercero
        txbCuenta.ListaDatos = listacuentas.Item2
        txbCentrodeCosto.ListaDatos = listacentros.Item2
        txbCentrodeCosto.ValordelControl = CentroCosto
        LimpiarForm()
        txbCuenta.Enfocar()
    End Sub
    Private Sub BtnAgregar_Click(sender As Object, e As Windows.RoutedEventArgs)
        AgregaCuentasCP()
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        LimpiarForm()
    End Sub

    ''' <summary>
    ''' When focus moves to a read-only column, it is sent to Observaciones, so keyboard editing
    ''' stays in that column.
    ''' </summary>
    Private Sub GridCuentasCP_EnfocaColumna(sender As Object, e As DevExpress.Xpf.Grid.FocusedColumnChangedEventArgs)
        If Not e.NewColumn.AllowEditing Then
            gridCuentasCP.EnfocarColumna("Observaciones")
        End If
    End Sub

End Class
