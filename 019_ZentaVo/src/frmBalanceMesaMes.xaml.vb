' Shows a trial balance for a single month, or for January to December, of the working date's
' year, as a WPF user control. On first load it fetches offices and then the chart of accounts on
' background tasks, fills in defaults, selects the working month's tab and runs GetBalance. Later
' queries come from the Consultar button or a change of month tab, whose Tag holds the month
' number, with 0 meaning the whole year. GetBalance stores the rows in ListaBalancedePrueba, which
' the grid, the filter checkboxes, the totals and the report all read. The cargoForm flag is set
' when loading ends; it stops loading from running twice and keeps filtering from running too
' early.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Imports DevExpress.Xpf.Core
Imports DevExpress.XtraPrinting

Imports VelraRo
Imports VelraRo.Seguridad
Imports ZalvaBex

Imports ElreNor
Imports ElreNor.ApiContabilidad

Imports MelnoLia
Imports MelnoLia.ReportControllerContabilidad

Imports AlbeNor


Public Class frmBalanceMesaMes
    Implements IObserver

    ''' <summary>
    ''' Rows from the last successful query. The totals labels and the printed report read this
    ''' list, so it must stay in step with what the grid shows.
    ''' </summary>
    Public Property ListaBalancedePrueba() As New List(Of BalancesPrueba)
    ''' <summary>The level and movements choice the XAML binds cbxNivel and chbIncluirMovimientos to.</summary>
    Public Property Nivel As Object
    Public Property IncluirMovimientos As Boolean
    ''' <summary>
    ''' Starts as True. On load, a False value makes the office box read-only.
    ''' </summary>
    <PermisoSistema(2280)> Private ModificarOficina As Boolean = True
    ''' <summary>
    ''' Set to True only at the end of the first successful load. Until then it blocks FiltrarDatos,
    ''' and after that it stops UserControl_Loaded from running its setup again.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Chart of accounts loaded from the API. It feeds both range boxes and supplies the lowest and
    ''' highest codes used as range defaults.
    ''' </summary>
    Private ListaCuentas As New List(Of PlanDeCuentas)

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' EsdeMovimiento is defined as a hidden column so the filter string and the bold-row condition
    ''' can still refer to it by field name. The debit and credit columns get their own background
    ''' colours.
    ''' </summary>
    Private Sub CrearGrillaBalancePrueba()
        gridBalancedePrueba.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = NameOf(BalancesPrueba.Cuenta), .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = NameOf(BalancesPrueba.EsdeMovimiento), .Titulo = "Es de Movimiento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Visible = False},
            New ColumnaGrilla With {.Dato = NameOf(BalancesPrueba.NomCuenta), .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = NameOf(BalancesPrueba.SA), .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = NameOf(BalancesPrueba.DB), .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")},
            New ColumnaGrilla With {.Dato = NameOf(BalancesPrueba.CR), .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")},
            New ColumnaGrilla With {.Dato = NameOf(BalancesPrueba.SF), .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
            }

    End Sub

    ''' <summary>
    ''' Any row whose EsdeMovimiento is True is drawn bold at size 14 across the whole row.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        gridBalancedePrueba.FormatoCondiciones.Add(New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = NameOf(BalancesPrueba.EsdeMovimiento), .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = True, .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontSize = 14, .FontWeight = FontWeights.Bold}})
    End Sub

    ''' <summary>
    ''' When the user leaves the From box empty, it is filled with the lowest account code so the
    ''' range stays open at the bottom.
    ''' </summary>
    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo)
        End If
    End Sub

    ''' <summary>
    ''' An empty To box gets the highest code, and focus then moves to Consultar so the user can run
    ''' the query straight away.
    ''' </summary>
    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo)
        End If
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    ''' <summary>
    ''' An empty office falls back to the office the session entered with. Any exception here is
    ''' swallowed, leaving the box as it was.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        Try
            If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
                txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the four footer labels from ListaBalancedePrueba. An empty list gives "$0.00" in each
    ''' label.
    ''' </summary>
    Private Sub CalcularSaldos()
        If Not IsNothing(ListaBalancedePrueba) Then
            ' Only rows with Nivel 1 are summed. For example, two level-1 rows with SA 100 and 50
            ' show "$150.00", whatever their deeper-level rows hold.
            Dim lSaldoAnterior = ListaBalancedePrueba.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.SA)
            Dim lDebitos = ListaBalancedePrueba.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.DB)
            Dim lCreditos = ListaBalancedePrueba.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.CR)
            Dim lSaldoFinal = ListaBalancedePrueba.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.SF)

            ' The format adds thousand separators and two decimals, so 1234.5 becomes "$1,234.50".
            lbSaldoAnterior.Text = lSaldoAnterior.ToString("$#,##0.00")
            lbDebitos.Text = lDebitos.ToString("$#,##0.00")
            lbCreditos.Text = lCreditos.ToString("$#,##0.00")
            lbSaldoFinal.Text = lSaldoFinal.ToString("$#,##0.00")
        End If
    End Sub

    Private Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        GetBalance()
        btnConsultar.Focus()
    End Sub

    Private Sub Limpiar()
        ' Level 6 is the highest value in cbxNivel's ValoresCombo and matches the default set on
        ' load.
        cbxNivel.ValordelControl = 6
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing
        gridBalancedePrueba.Datos = Nothing
        ' Setting a fresh empty list, rather than Nothing, lets CalcularSaldos show zero totals.
        ' It also makes the report button do nothing until a new query runs.
        ListaBalancedePrueba = New List(Of BalancesPrueba)
        CalcularSaldos()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridBalancedePrueba.ExportarExcel("BalancedePruebaMesaMes", Nothing)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Moves the larger, demi-bold font to the newly selected tab, then queries the balance for
    ''' that tab's month.
    ''' </summary>
    Private Sub TabMeses_SelectionChanged(sender As Object, e As TabControlSelectionChangedEventArgs)
        Dim tab = CType(sender, DXTabControl)
        Dim tabitem = tab.GetTabItem(tab.SelectedIndex)
        ' OldSelectedIndex is -1 when no tab was selected before, so there is no earlier tab to
        ' restore to normal size.
        If e.OldSelectedIndex <> -1 Then
            Dim old = tab.GetTabItem(e.OldSelectedIndex)
            old.FontSize = 12
            old.FontWeight = FontWeights.Normal
        End If
        tabitem.FontSize = 15
        tabitem.FontWeight = FontWeights.DemiBold
        GetBalance()
    End Sub

    ''' <summary>
    ''' Opens the auxiliary movements for the account picked in the grid, over the date span of the
    ''' current tab.
    ''' </summary>
    Private Sub GridBalancedePrueba_SeleccionaItem(sender As Object, e As EventArgs)
        Dim tabitem = tabMeses.Items(tabMeses.SelectedIndex)
        Dim meses = CType(CType(tabitem, DXTabItem).Tag, Integer)
        Dim DesdeMes As Integer
        Dim HastaMes As Integer
        ' Tag 0 covers January to December. Any other Tag covers only that month.
        If meses = 0 Then
            DesdeMes = 1
            HastaMes = 12
        Else
            DesdeMes = meses
            HastaMes = meses
        End If
        Dim cuentaseleccionada = CType(gridBalancedePrueba.ItemSeleccionado, BalancesPrueba)
        If Not IsNothing(cuentaseleccionada) Then
            Dim Cuenta As String = cuentaseleccionada.Cuenta
            Dim Oficina As String = txbOficina.ValordelControl
            Dim FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, DesdeMes, 1)
            ' Taking the first of the month, adding one month and subtracting a day gives the
            ' month's last day. For month 2 that is 28 or 29 February, depending on the year.
            Dim FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, HastaMes, 1).AddMonths(1).AddDays(-1)
            ' The two calls differ only in the two boolean arguments near the end, which are
            ' swapped according to whether the row is a movement account.
            If cuentaseleccionada.EsdeMovimiento Then
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me,
                                                                    Cuenta,
                                                                    FechaDesde,
                                                                    FechaHasta,
                                                                    Oficina, 0, Nothing, 0, 0, 0, Nothing, 0, False, 0, True)
            Else
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me,
                                                                    Cuenta,
                                                                    FechaDesde,
                                                                    FechaHasta,
                                                                    Oficina, 0, Nothing, 0, 0, 0, Nothing, 0, True, 0, False)
            End If
        End If
    End Sub

    Private Sub ChbDeMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub
    Private Sub ChbNoMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    ''' <summary>
    ''' Builds a grid filter from the two checkboxes. With both checked it becomes
    ''' "([EsdeMovimiento] = True) OR ([EsdeMovimiento] = False)", so every row is shown.
    ''' </summary>
    Private Sub FiltrarDatos()
        If cargoForm Then
            Dim filtro = ""
            If chbDeMovimiento.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
                filtro += $"([{NameOf(BalancesPrueba.EsdeMovimiento)}] = True)"
            End If
            If chbNoMovimiento.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtro) Then filtro += " OR "
                filtro += $"([{NameOf(BalancesPrueba.EsdeMovimiento)}] = False)"
            End If
            ' With neither box checked, the filter "(False)" hides every row rather than leaving
            ' the grid unfiltered.
            If String.IsNullOrWhiteSpace(filtro) Then filtro = "(False)"
            gridBalancedePrueba.grid.FilterString = filtro.Trim
        End If
    End Sub

    ''' <summary>
    ''' The API call runs on a background task so the UI thread stays free. If it fails, an error is
    ''' shown and the previous office list is kept.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' The result is True either way, so callers only await completion and never branch on it.
        Return True
    End Function

    ''' <summary>
    ''' Public because UpdateFromObservable also calls it. On success it replaces ListaCuentas and
    ''' both range lists together; on failure they keep their previous contents.
    ''' </summary>
    Public Async Function CargarListaCuentas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            ListaCuentas = resultado.Item2
            txbCuentaDesde.ListaDatos = ListaCuentas
            txbCuentaHasta.ListaDatos = ListaCuentas
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Async Sub, so callers cannot await it. It returns at its first await, and the grid, filter
    ''' and totals are updated later on the UI thread.
    ''' </summary>
    Private Async Sub GetBalance()
        Try
            Dim tabitem = CType(tabMeses.Items(tabMeses.SelectedIndex), DXTabItem)
            Dim meses = CInt(tabitem.Tag)
            Dim DesdeMes As Integer = 0
            Dim HastaMes As Integer = 0
            If meses = 0 Then
                DesdeMes = 1
                HastaMes = 12
            Else
                DesdeMes = meses
                HastaMes = meses
            End If
            ' All control values are read on the UI thread before Task.Run, because WPF controls
            ' cannot be touched from the background thread. The level comes from
            ' cbxNivel.SelectedValue, not from the Nivel property.
            Dim Nivel As Object = cbxNivel.SelectedValue
            Dim Oficina As String = txbOficina.ValordelControl
            Dim CuentaDesde As String = txbCuentaDesde.ValordelControl
            Dim CuentaHasta As String = txbCuentaHasta.ValordelControl
            ' The month range picked above is passed straight to the API as month numbers. An
            ' empty account range or office is passed on as read from the controls.
            Dim resultado = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaStandar(CuentaDesde, CuentaHasta, DesdeMes, HastaMes, Nivel, Oficina))
            If resultado.Item1.Resultado = ApiEstado.Ok Then
                ListaBalancedePrueba = resultado.Item2
                gridBalancedePrueba.Datos = ListaBalancedePrueba
                ' The filter is applied again because new Datos replace the grid content. During
                ' the first load, cargoForm is normally already True by now, since the load code
                ' runs on while this call awaits.
                FiltrarDatos()
                CalcularSaldos()
                btnConsultar.IsEnabled = True
                ' Export and print are enabled only when the query returned rows.
                If Not IsNothing(ListaBalancedePrueba) AndAlso ListaBalancedePrueba.Count > 0 Then
                    btnExportar.IsEnabled = True
                    btnInforme.IsEnabled = True
                End If
            Else
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Generando el Balance de Prueba Mes a Mes", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error Generando el Balance de Prueba Mes a Mes", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds and previews the printed trial balance from the rows already in ListaBalancedePrueba,
    ''' without querying again.
    ''' </summary>
    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        Dim tabitem = CType(tabMeses.Items(tabMeses.SelectedIndex), DXTabItem)
        Dim meses = CInt(tabitem.Tag)
        Dim DesdeMes As Integer = 0
        Dim HastaMes As Integer = 0
        If meses = 0 Then
            DesdeMes = 1
            HastaMes = 12
        Else
            DesdeMes = meses
            HastaMes = meses
        End If
        ' With no rows loaded, the button does nothing.
        If Not IsNothing(ListaBalancedePrueba) AndAlso ListaBalancedePrueba.Count > 0 Then
            Dim oficinaSeleccionada = CType(txbOficina.ItemSeleccionado, Oficina)
            Dim NombreOficina As String = ""
            ' The heading joins the office code and name with two spaces. It stays empty when no
            ' office item is selected.
            If Not IsNothing(oficinaSeleccionada) Then NombreOficina = oficinaSeleccionada.Codigo & "  " & oficinaSeleccionada.Nombre
            Dim CuentaDesde As String = txbCuentaDesde.ValordelControl
            Dim CuentaHasta As String = txbCuentaHasta.ValordelControl
            ' The dates are sent as short date strings in the current culture, using the same
            ' first-day and last-day rule as the drill-down.
            Dim FechaDesde As String = New Date(Parametros.FechaTrabajo.Year, DesdeMes, 1).ToShortDateString()
            Dim FechaHasta As String = New Date(Parametros.FechaTrabajo.Year, HastaMes, 1).AddMonths(1).AddDays(-1).ToShortDateString()
            ' The loading overlay covers the report build, which runs on a background task, and is
            ' removed before the preview opens.
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim reporte = Await Task.Run(Function() ReportControllerContabilidad.GetRptBalancePrueba(NombreOficina, CuentaDesde, CuentaHasta, FechaDesde, FechaHasta, ListaBalancedePrueba, "Estandar", Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' WPF can raise Loaded more than once, for example when the control is put back into the
    ''' visual tree, so the cargoForm check makes the setup run only once.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            If Not cargoForm Then
                Me.DataContext = Me
                CargarImagenesFormulario()
                CrearGrillaBalancePrueba()
                cbxNivel.ValordelControl = 6
                PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
                ' Offices are loaded before the entry office code is assigned, and accounts before
                ' the range defaults, so each value refers to a list that is already filled.
                Await CargarOficinas()
                txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
                PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
                Await CargarListaCuentas()
                PeldenixCargando.RemoveCargando(Me)
                Observable.Attach(Me)
                CrearCondicionesGrilla()
                txbOficina.SoloLectura = Not ModificarOficina
                cbxNivel.Enfocar()
                ' The range defaults are set only when ListaCuentas has accounts.
                If ListaCuentas.Count > 0 Then
                    txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo)
                    txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo)
                End If
                ' The working date's month, 1 to 12, is used directly as the tab index.
                tabMeses.SelectedIndex = Parametros.FechaTrabajo.Month
                GetBalance()
                cargoForm = True
            End If
        Catch ex As Exception
            ' The overlay is removed here too, so a failure partway through loading does not leave
            ' it covering the form. In that case cargoForm stays False.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando el formulario", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Called after Observable.Attach in the load code. It reloads only the list named by the event
    ''' type and ignores any other event.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

End Class
