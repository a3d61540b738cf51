' Provides a receivable-balances report screen: it sets up a grid of balance rows with a highlight
' rule for overdue items, loads offices, third parties and accounts from the APIs, checks the
' report criteria and keeps the total label in step with the grid's data. UserControl_Loaded runs
' the one-time setup in a fixed order and then sets cargoForm, which FiltrarLista needs before it
' touches the grid. The observer hookup lets later change events reload the same three lists
' through the loaders used at start-up. Filtering and grouping act on the grid only, and the total
' is computed from its Datos list.
Imports ElreNor
Imports AlbeNor
Imports DevExpress.Xpf.Grid
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Core.ConditionalFormatting

Public Class frmInformeCarteraCobrador : Implements VelraRo.IObserver

    ''' <summary>
    ''' Cleared by Limpiar; regrouping only acts while this list holds items.
    ''' </summary>
    Private ListaSaldos As New List(Of SaldosDetalles)
    ''' <summary>
    ''' False until UserControl_Loaded finishes, so the setup runs once and no filter is applied
    ''' before the grid is ready.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Chart of accounts from the last successful load, kept in the order the API returned it; the
    ''' range defaults use its first and last entries.
    ''' </summary>
    Dim ListaCuentas As New List(Of PlanDeCuentas)

    ''' <summary>
    ''' Icons are loaded as pack URIs from the AlbeNor assembly's resources, so the paths must match
    ''' files in that assembly.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub


    ''' <summary>
    ''' Column order defines the grid layout: collector, establishment, third party, account,
    ''' document, installment, dates, days overdue and balance, with the balance formatted as
    ''' currency.
    ''' </summary>
    Private Sub CrearColumnasGrilla()

        Dim ListaColumnas = New ListaColumnaGrilla
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Cobrador", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Estab.", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Tercero", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Nombre del Tercero", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Cuenta", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Nombre de la Cuenta", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Documento", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Cuota", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Fecha", .TipoDato = AlbeNor.TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Vence", .TipoDato = AlbeNor.TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Días de Mora", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Valor Saldo", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridCuentasCobrar.Columnas = ListaColumnas

    End Sub

    ''' <summary>
    ''' Whole rows whose DiasMora is above zero are shown bold on a light coral background, so any
    ''' overdue item stands out whatever the filter shows.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()

        Dim Condicion As FormatCondition = New FormatCondition With
        {
            .ApplyToRow = True,
            .Expression = "[DiasMora] > 0",
            .Format = New Format With {.FontWeight = Windows.FontWeights.Bold, .Background = Brushes.LightCoral}
        }

        gridCuentasCobrar.FormatoCondiciones.Add(Condicion)

    End Sub


    ''' <summary>
    ''' The three balance-date radio buttons are cleared by hand so only one stays on; this one
    ''' hides both the cutoff month and the date box and clears the date's error mark.
    ''' </summary>
    Private Sub ChbSaldoActual_Checked(sender As Object, e As RoutedEventArgs)

        rbnCualquierFecha.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Hidden
        txbFecha.TieneErrorControl = False
        txbFecha.Visibility = Visibility.Hidden

    End Sub

    ''' <summary>
    ''' Shows only the cutoff-month list, clears its error mark and moves focus to it, because
    ''' Consultar requires a month in this mode.
    ''' </summary>
    Private Sub ChbAunCorte_Checked(sender As Object, e As RoutedEventArgs)

        rbnSaldoActual.IsChecked = False
        rbnCualquierFecha.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Visible
        txbFecha.Visibility = Visibility.Hidden
        cbxMesCorte.TieneErrorControl = False
        cbxMesCorte.Enfocar()

    End Sub

    ''' <summary>
    ''' Shows only the date box and focuses it, because Consultar requires a date in this mode.
    ''' </summary>
    Private Sub ChbCualquierFecha_Checked(sender As Object, e As RoutedEventArgs)

        rbnSaldoActual.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Hidden
        txbFecha.Visibility = Visibility.Visible
        txbFecha.Enfocar()

    End Sub


    ''' <summary>
    ''' When the start account is left blank, it takes the first account code in ListaCuentas; with
    ''' an empty list it stays blank, and Consultar then flags it.
    ''' </summary>
    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            If ListaCuentas.Count > 0 Then
                txbCuentaDesde.ValordelControl = ListaCuentas(0).Codigo
            End If
        End If

    End Sub

    ''' <summary>
    ''' A blank end account takes the last code in ListaCuentas, so two blank fields cover the whole
    ''' loaded list, from its first code to its last.
    ''' </summary>
    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            If ListaCuentas.Count > 0 Then
                txbCuentaHasta.ValordelControl = ListaCuentas(ListaCuentas.Count - 1).Codigo
            End If
        End If
    End Sub


    ''' <summary>
    ''' Grouping is rebuilt from scratch: existing groups are cleared, then rows are grouped by
    ''' account and sorted by third party, or the reverse, and every group is expanded.
    ''' </summary>
    Private Sub rbtAgruparCuenta_Checked(sender As Object, e As RoutedEventArgs)

        If ListaSaldos.Count > 0 Then
            gridCuentasCobrar.grid.ClearGrouping()

            If rbtAgruparCuenta.IsChecked Then
                gridCuentasCobrar.AgregarAgrupamiento("Cuenta")
                gridCuentasCobrar.grid.SortBy("Tercero")
            Else
                gridCuentasCobrar.AgregarAgrupamiento("Tercero")
                gridCuentasCobrar.grid.SortBy("Cuenta")
            End If
            gridCuentasCobrar.grid.ExpandAllGroups()

        End If

    End Sub


    ''' <summary>
    ''' Builds a grid filter from the two overdue checkboxes joined by OR. With both checked it
    ''' becomes "([DiasMora] &gt; 0) OR ([DiasMora] &lt;= 0)" and every row shows; with neither it
    ''' is "(False)" and no row shows.
    ''' </summary>
    Private Sub FiltrarLista()

        If cargoForm Then
            Dim Filtro As String = ""

            If chbVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then
                    Filtro += " OR "
                End If
                Filtro += "([DiasMora] > 0)"
            End If

            If chbNoVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then
                    Filtro += " OR "
                End If
                Filtro += "([DiasMora] <= 0)"
            End If

            If String.IsNullOrWhiteSpace(Filtro) Then
                Filtro = "(False)"
            End If

            gridCuentasCobrar.grid.FilterString = Filtro.Trim()
        End If

    End Sub

    ''' <summary>
    ''' Shared handler for the overdue checkboxes, so each change reapplies the filter at once.
    ''' </summary>
    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Returns the screen to its start state: current-balance mode, office 1, a zero total, an
    ''' empty grid, blank account and third-party ranges and the report button disabled.
    ''' </summary>
    Private Sub Limpiar()

        rbnSaldoActual.IsChecked = True
        txbOficina.ValordelControl = 1
        lbTotalSaldos.Text = "$0.00"

        ListaSaldos = New List(Of SaldosDetalles)
        gridCuentasCobrar.Datos = Nothing

        txbCuentaDesde.ValordelControl = ""
        txbCuentaHasta.ValordelControl = ""

        txbNitDesde.ValordelControl = ""
        txbNitHasta.ValordelControl = ""

        btnInforme.IsEnabled = False

        txbOficina.Enfocar()

    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Sums Saldo over every item in the grid's Datos list, whatever rows the filter hides, so
    ''' 100.50 and 1134 give "$1,234.50". When Datos is Nothing the label keeps its old text.
    ''' </summary>
    Private Sub Calcular()

        Dim ListaDatos As List(Of SaldosDetalles) = gridCuentasCobrar.Datos
        If Not IsNothing(ListaDatos) Then
            Dim Total As Decimal = 0
            If ListaDatos.Count > 0 Then
                Total = ListaDatos.Sum(Function(a) a.Saldo)
            End If
            lbTotalSaldos.Text = Total.ToString("$#,##0.00")
        End If

    End Sub

    ''' <summary>
    ''' Reads every criterion from the controls, marks each missing required field with an error
    ''' flag and, only when none is missing, refreshes the filter and the total. It returns True
    ''' whether or not validation passed.
    ''' </summary>
    Private Function Consultar() As Boolean

        Dim HayError As Boolean = False

        Dim Oficina = 0, CuentaDesde As String = "", CuentaHasta As String = "", NitDesde As String = "", NitHasta As String = ""
        Dim Vencidas As String = ""
        Dim MesCorte As Integer = 0, Fecha As String = ""
        Dim DetallePorAnio As Boolean = False
        Dim ListadoFinal As Boolean = False
        ' The month and date error marks are cleared first so only the current check's problems
        ' remain.
        cbxMesCorte.TieneErrorControl = False
        txbFecha.TieneErrorControl = False
        Dim SaldoActual = rbnSaldoActual.IsChecked.Value
        Dim AunCorte = rbnAunCorte.IsChecked.Value
        Dim CualquierFecha = rbnCualquierFecha.IsChecked.Value
        Dim IncluirDescripcion = chbIncluirDescripcion.IsChecked.Value
        Dim seCalculaMora = chbCalculaMora.IsChecked.Value
        Dim esCobradorTercero = rbtCobradorTercero.IsChecked.Value
        NitDesde = txbNitDesde.ValordelControl
        NitHasta = txbNitHasta.ValordelControl
        CuentaDesde = txbCuentaDesde.ValordelControl
        CuentaHasta = txbCuentaHasta.ValordelControl
        Dim CobradorDesde As Integer = txbCobradorDesde.ValordelControl
        Dim CobradorHasta As Integer = txbCobradorHasta.ValordelControl

        ' A blank office leaves Oficina at 0.
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            Oficina = CInt(txbOficina.ValordelControl)
        End If

        ' Both account bounds are required; unlike the third-party range they get no default here.
        If String.IsNullOrWhiteSpace(CuentaDesde) Then
            txbCuentaDesde.TieneErrorControl = True
            HayError = True
        End If
        If String.IsNullOrWhiteSpace(CuentaHasta) Then
            txbCuentaHasta.TieneErrorControl = True
            HayError = True
        End If

        ' Blank third-party bounds become "1" and "999999999999", an open range, so leaving them
        ' empty means no limit.
        If String.IsNullOrWhiteSpace(NitDesde) Then
            NitDesde = "1"
        End If
        If String.IsNullOrWhiteSpace(NitHasta) Then
            NitHasta = "999999999999"
        End If


        ' A cutoff month is read only in that mode and must be picked from the list.
        If AunCorte Then

            If IsNothing(cbxMesCorte.SelectedItem) Then
                cbxMesCorte.TieneErrorControl = True
                HayError = True
            Else
                MesCorte = CInt(cbxMesCorte.ValordelControl)
            End If

        End If

        ' The typed value is parsed with CDate and turned back into a short date string, so it
        ' follows the current culture's date format.
        If CualquierFecha Then

            If String.IsNullOrWhiteSpace(txbFecha.ValordelControl) Then
                txbFecha.TieneErrorControl = True
                HayError = True
            Else
                Fecha = CDate(txbFecha.ValordelControl).ToShortDateString()
            End If

        End If

        If Not HayError Then

            PeldenixCargando.SetCargando(Me, "Consultando Datos...")


            PeldenixCargando.RemoveCargando(Me)
            ' The filter is applied before the total is computed.
            FiltrarLista()

            Calcular()

        End If

        Return True

    End Function

    Private Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub btnInforme_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    ''' <summary>
    ''' Sends the grid's content to Excel through the grid control's own export call.
    ''' </summary>
    Private Sub gridCuentasCobrar_PresionaBotonExportar(sender As Object, e As System.ComponentModel.CancelEventArgs)
        gridCuentasCobrar.ExportarExcel("", Nothing)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The API call runs on a worker thread through Task.Run, and the code after Await goes on with
    ''' the result. On success the stored list is replaced even when empty, but the two account
    ''' pickers get it only when it has items; on failure the API's message is shown. It always
    ''' returns True.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)

        Dim Datos = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, "C", True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If Datos.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            ListaCuentas = Datos.Item2
            If ListaCuentas.Count > 0 Then
                txbCuentaDesde.ListaDatos = ListaCuentas
                txbCuentaHasta.ListaDatos = ListaCuentas
            End If
        Else
            PeldenixMensaje.Mostrar(Datos.Item1.DetalleTexto, "Error Consultando Cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads every third party into both ends of the NIT range picker, or shows the API's error
    ''' text. It always returns True.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)

        Dim Datos = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0L, Nothing, Nothing))

        If Datos.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            Dim Terceros As List(Of BelneLio.Cliente) = Datos.Item2
            txbNitDesde.ListaDatos = Terceros
            txbNitHasta.ListaDatos = Terceros
        Else
            PeldenixMensaje.Mostrar(Datos.Item1.DetalleTexto, "Error Consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Offices load before the login office code is set in the office box, so the value can match a
    ''' loaded entry. Terceros and accounts follow under the same loading overlay, and the observer
    ''' is attached only once the lists exist. cargoForm is set last, after the default grouping and
    ''' collector options are set.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then

            CargarImagenesBotones()
            CrearColumnasGrilla()
            CrearCondicionesGrilla()

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas")
            Await CargarOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            PeldenixCargando.SetText("Cargando Terceros", Me)
            Await CargarTerceros()

            PeldenixCargando.SetText("Cargando Cuentas", Me)
            Await CargarCuentas()

            PeldenixCargando.RemoveCargando(Me)

            VelraRo.Observable.Attach(Me)

            txbOficina.Enfocar()

            rbtAgruparCuenta.IsChecked = True
            rbtCobradorTercero.IsChecked = True
            cargoForm = True
        End If
    End Sub

#Region "Actualización Observable"

    ''' <summary>
    ''' Reloads only the list named by the event; other event types are ignored. As an Async Sub,
    ''' the caller does not wait for the reload to finish.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable

        Select Case tipoEvento
            Case VelraRo.TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case VelraRo.TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case VelraRo.TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Fills the office picker from the API, or shows its error text, and returns True in both
    ''' cases.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim Datos = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, Nothing))

        If Datos.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            txbOficina.ListaDatos = Datos.Item2
        Else
            PeldenixMensaje.Mostrar(Datos.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

End Class
