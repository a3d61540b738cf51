' A WPF user control that queries per-third-party balances of accounts (opening balance, debits,
' credits and final balance) and shows them in a grid with totals. The Loaded handler picks one of
' two modes. If OpcionesConsulta is Nothing, it loads offices, accounts and third parties into the
' filter controls and waits for Consultar. If a caller has set it, the filters are hidden and the
' query runs at once with the caller's values. Each successful query stores its rows in
' ListaTerceroConsultaSaldosCuenta, which feeds the grid, the totals labels, the Excel export, the
' report and the drill-down into movements.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Implements IObserver so that change notifications for third parties, accounts or offices reload
''' the matching lookup list; it is attached only at the end of Loaded.
''' </summary>
Public Class frmTerceroConsultaSaldosCuenta
    Implements IObserver

#Region "Propiedades y variables"

    ''' <summary>
    ''' Must be assigned before the control loads, because Loaded chooses the mode only once. When
    ''' set, Consultar and the grid drill-down take office, dates and account from it instead of
    ''' from the filter controls.
    ''' </summary>
    Public Property OpcionesConsulta As OpcionesConsultaAuxiliares

    ''' <summary>
    ''' Rows of the last successful query; Nothing until a query succeeds, and left unchanged when a
    ''' query fails.
    ''' </summary>
    Private ListaTerceroConsultaSaldosCuenta As List(Of SaldosTerceros)

    ''' <summary>
    ''' When False, the end of Loaded makes the office field read-only and puts focus on the start
    ''' month instead.
    ''' </summary>
    <PermisoSistema(2280)>
    Private ModificarOficina As Boolean = True
    ''' <summary>
    ''' Set only in Loaded, from the menu tag "TercerosEstab". It adds account-name and
    ''' establishment columns, hides the upper third-party bound so a single third party is queried,
    ''' and is passed through to the balances API and the report.
    ''' </summary>
    Private EsTerceroEstablecimiento As Boolean '---- Modulo de Presupuestos Flujo de Caja ----

    ''' <summary>
    ''' WPF can raise Loaded again each time the control re-enters the visual tree, so this flag
    ''' keeps the loading and observer attachment to the first time.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Chart of accounts from the last successful load; empty until then. It supplies the default
    ''' lowest and highest codes when the account bounds are left blank.
    ''' </summary>
    Private ListaCuentas As New List(Of PlanDeCuentas)

    ''' <summary>
    ''' Third parties from the last successful load; supplies the default lowest and highest
    ''' identifications for the blank NIT bounds.
    ''' </summary>
    Private ListaTerceros As New List(Of BelneLio.Cliente)

#End Region

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

#Region "Métodos Públicos"



#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Icons are relative pack URIs into the AlbeNor assembly's resources, so they resolve only
    ''' while that assembly is referenced.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must name a SaldosTerceros property. In the establishment variant, NomCuenta goes
    ''' right after Cuenta and the two establishment columns right after Tercero, so the grid reads
    ''' account, third party, establishment, then the four money columns.
    ''' </summary>
    Private Sub CrearGrillaSaldoTercerosCuenta()
        Dim dceColumna As New ListaColumnaGrilla
        dceColumna.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        If EsTerceroEstablecimiento Then
            dceColumna.Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        End If
        dceColumna.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        If EsTerceroEstablecimiento Then
            dceColumna.Add(New ColumnaGrilla With {.Dato = "Establecimiento", .Titulo = "Estab", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            dceColumna.Add(New ColumnaGrilla With {.Dato = "EstablecimientoNombre", .Titulo = "Nombre Estab", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        End If
        dceColumna.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        dceColumna.Add(New ColumnaGrilla With {.Dato = "SA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        dceColumna.Add(New ColumnaGrilla With {.Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        dceColumna.Add(New ColumnaGrilla With {.Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        dceColumna.Add(New ColumnaGrilla With {.Dato = "SF", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        grillaSaldosTercerosCuenta.Columnas = dceColumna
    End Sub

    Private Sub CbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim mesDesde = cbxMesDesde.SelectedValue
        Dim mesHasta = cbxMesHasta.SelectedValue

        ' Keeps the month range ordered: with desde 5 and hasta 3, hasta is moved up to 5. An
        ' equal or later hasta is left alone.
        If mesHasta >= mesDesde Then Return
        cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
    End Sub

    Private Sub CbxMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim mesDesde = cbxMesDesde.SelectedValue
        Dim mesHasta = cbxMesHasta.SelectedValue

        ' Same rule as the start-month handler, so the range stays ordered whichever combo loses
        ' focus. A hasta earlier than desde is raised to desde rather than rejected.
        If mesHasta >= mesDesde Then Return
        cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
    End Sub

    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        ' A blank start account means "from the first one", so the lowest code in ListaCuentas is
        ' filled in.
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo)
        End If
        ' If the upper account field is hidden, there are no more filters to fill, so focus jumps
        ' to Consultar.
        If txbCuentaHasta.Visibility = Visibility.Collapsed Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        ' A blank end account is filled with the highest code, so leaving both account bounds
        ' blank covers the whole chart.
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo)
        End If
        ' The NIT fields are hidden in the all-third-parties mode, so after the account range the
        ' next step is Consultar.
        If txbNitDesde.Visibility = Visibility.Collapsed Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    Private Sub TxbNitDesde_SaleControl(sender As Object, e As EventArgs)
        ' A blank lower NIT is filled with the lowest identification in ListaTerceros.
        If String.IsNullOrWhiteSpace(txbNitDesde.ValordelControl) Then
            txbNitDesde.ValordelControl = ListaTerceros.Min(Function(t) t.Identificacion)
        End If
    End Sub

    Private Sub TxbNitHasta_SaleControl(sender As Object, e As EventArgs)
        ' A blank upper NIT is filled with the highest identification, making the range cover
        ' every loaded third party.
        If String.IsNullOrWhiteSpace(txbNitHasta.ValordelControl) Then
            txbNitHasta.ValordelControl = ListaTerceros.Max(Function(t) t.Identificacion)
        End If
    End Sub

    Private Sub txbNitDesde_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key <> Input.Key.Return Then Return
        ' Only the establishment variant jumps to Consultar here, because there the lower NIT is
        ' the only third-party filter. Otherwise Enter moves on to the upper bound.
        If EsTerceroEstablecimiento Then Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub txbNitHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key <> Input.Key.Return Then Return
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub RbnTercerosdeRango_Checked(sender As Object, e As RoutedEventArgs)
        ' The null check skips the handler if Checked is raised while the XAML is still being
        ' built and the named fields are not yet set. Export and report are disabled because the
        ' rows on screen no longer match the chosen mode.
        If rbnTercerosdeRango.IsChecked AndAlso Not IsNothing(txbCuentaHasta) Then
            txbNitDesde.Visibility = Visibility.Collapsed
            txbNitHasta.Visibility = Visibility.Collapsed
            btnInforme.IsEnabled = False
            btnExportar.IsEnabled = False
        End If
    End Sub

    Private Sub RbnRangodeTercerosdeCuentas_Checked(sender As Object, e As RoutedEventArgs)
        ' Shows both NIT bounds for the range-of-third-parties mode and disables export and report
        ' until a new query succeeds.
        If rbnRangodeTercerosdeCuentas.IsChecked AndAlso Not IsNothing(txbCuentaHasta) Then
            txbNitDesde.Visibility = Visibility.Visible
            txbNitHasta.Visibility = Visibility.Visible
            btnInforme.IsEnabled = False
            btnExportar.IsEnabled = False
        End If
    End Sub

    Private Sub CalcularSaldos()
        ' Before any query the labels are left as they are. An empty result gives zero totals,
        ' shown as "$0.00".
        If IsNothing(ListaTerceroConsultaSaldosCuenta) Then Return
        Dim saldoAnterior = ListaTerceroConsultaSaldosCuenta.Sum(Function(d) d.SA)
        Dim debitos = ListaTerceroConsultaSaldosCuenta.Sum(Function(d) d.DB)
        Dim creditos = ListaTerceroConsultaSaldosCuenta.Sum(Function(d) d.CR)
        Dim SaldoFinal = ListaTerceroConsultaSaldosCuenta.Sum(Function(d) d.SF)
        ' The fixed "$" and pattern give, for example, 1234.5 as "$1,234.50", with separators
        ' taken from the current culture.
        lbSaldoAnterior.Text = saldoAnterior.ToString("$#,##0.00")
        lbDebitos.Text = debitos.ToString("$#,##0.00")
        lbCreditos.Text = creditos.ToString("$#,##0.00")
        lbSaldoFinal.Text = SaldoFinal.ToString("$#,##0.00")
    End Sub

    Private Sub GrillaSaldosTercerosCuenta_SeleccionaItem(sender As Object, e As EventArgs)
        Dim saldoCuenta As SaldosTerceros = grillaSaldosTercerosCuenta.ItemSeleccionado
        If IsNothing(saldoCuenta) Then Return

        Dim oficina As Integer
        Dim fechaDesde As Date
        Dim fechaHasta As Date
        ' In filter mode, the dates span the first day of the start month to the last day of the
        ' end month in the working year. For an end month of 2, the code adds one month to day 1
        ' of month 2 and subtracts one day, which lands on the last day of February, leap years
        ' included.
        If IsNothing(OpcionesConsulta) Then
            oficina = txbOficina.ValordelControl
            fechaDesde = New Date(Parametros.FechaTrabajo.Year, cbxMesDesde.SelectedValue, 1)
            fechaHasta = New Date(Parametros.FechaTrabajo.Year, cbxMesHasta.SelectedValue, 1).AddMonths(1).AddDays(-1)
        Else
            oficina = OpcionesConsulta.Oficina
            fechaDesde = OpcionesConsulta.FechaDesde
            fechaHasta = OpcionesConsulta.FechaHasta
        End If

        ' Opens the movement detail for the selected row's account and third party. CLng needs the
        ' account code to be numeric.
        frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CLng(saldoCuenta.Cuenta), fechaDesde, fechaHasta, oficina, saldoCuenta.Tercero, Nothing, 0, 0, 0, Nothing, 0, True, 0, True)
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        grillaSaldosTercerosCuenta.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Resets to the session defaults: login office and working month for both bounds. It blanks
    ''' the account and NIT bounds, grid and totals, and disables export and report.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        cbxMesDesde.SelectedValue = Parametros.FechaTrabajo.Month
        cbxMesHasta.SelectedValue = Parametros.FechaTrabajo.Month

        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing

        txbNitDesde.ValordelControl = Nothing
        txbNitHasta.ValordelControl = Nothing
        grillaSaldosTercerosCuenta.Datos = Nothing

        lbSaldoAnterior.Text = Nothing
        lbDebitos.Text = Nothing
        lbCreditos.Text = Nothing
        lbSaldoFinal.Text = Nothing

        btnExportar.IsEnabled = False
        btnInforme.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Funciones y procesos Observador"

    ''' <summary>
    ''' Async Sub, so the notifier does not wait for the reload. Each event type reloads only its
    ''' own list; other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

#End Region

#Region "Funciones y Procesos Asincronos"

    Private Async Function CargarOficinas() As Task(Of Boolean)
        ' Returns True whether or not the load succeeds. On failure, a message is shown and the
        ' office list keeps its previous data.
        Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If resultado.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Hand)
            Return True
        End If
        txbOficina.ListaDatos = resultado.Item2
        Return True
    End Function

    ''' <summary>
    ''' The list is replaced only when the API answers OK. Both account fields and ListaCuentas then
    ''' share the same list, so the blank-bound defaults match what the user can pick.
    ''' </summary>
    Public Async Function CargarListaCuentas() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() APIContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If result.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Hand)
            Return True
        End If
        txbCuentaDesde.ListaDatos = result.Item2
        txbCuentaHasta.ListaDatos = result.Item2
        ListaCuentas = result.Item2
        Return True
    End Function

    Public Async Function CargarTerceros() As Task(Of Boolean)
        ' Same pattern as the account load: on failure the message is shown and ListaTerceros and
        ' both NIT lists keep their previous contents.
        Dim result = Await Task.Run(Function() APIGeneral.GetTercero(0, Nothing, Nothing))
        If result.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Hand)
            Return True
        End If
        ListaTerceros = result.Item2
        txbNitDesde.ListaDatos = ListaTerceros
        txbNitHasta.ListaDatos = ListaTerceros
        Return True
    End Function

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        ' Disabled during the query so a second click cannot start another one while the first is
        ' awaited. The end of the handler re-enables it whether the query ran or validation
        ' failed.
        btnConsultar.IsEnabled = False
        ' In the all-third-parties mode only the account range is required. In the other mode both
        ' NIT bounds are also required, except in the establishment variant, where the lower NIT
        ' alone is enough.
        If rbnTercerosdeRango.IsChecked Then
            If Not String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) And Not String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
                Await Consultar()
            Else
                PeldenixMensaje.Mostrar("Debe indicar el rango de Cuentas", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        Else
            If Not String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) And Not String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
                If Not String.IsNullOrWhiteSpace(txbNitDesde.ValordelControl) And Not String.IsNullOrWhiteSpace(txbNitHasta.ValordelControl) Then
                    Await Consultar()
                ElseIf EsTerceroEstablecimiento And Not String.IsNullOrWhiteSpace(txbNitDesde.ValordelControl) Then 'Modulo de Presupuestos Flujo de Caja 18/11/2019
                    Await Consultar()
                Else
                    PeldenixMensaje.Mostrar("Debe indicar el rango de Terceros", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Hand)
                End If
            Else
                PeldenixMensaje.Mostrar("Debe indicar el rango de Cuentas", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        End If
        btnConsultar.IsEnabled = True
        btnConsultar.Focus()
    End Sub

    Private Async Function Consultar() As Task(Of Boolean)
        Dim cuentaDesde As String = ""
        Dim cuentaHasta As String = ""
        Dim MesDesde As Integer = 0
        Dim MesHasta As Integer = 0
        Dim idClienteDesde As Long = 0
        Dim idClienteHasta As Long = 0
        Dim oficina As Integer = 0

        ' In embedded mode the query is narrowed to the caller's single account, with the same
        ' account as both bounds. The months come from the caller's dates and the third-party
        ' range is opened wide.
        If IsNothing(OpcionesConsulta) Then
            oficina = txbOficina.ValordelControl
            MesDesde = cbxMesDesde.ValordelControl
            MesHasta = cbxMesHasta.ValordelControl
            cuentaDesde = txbCuentaDesde.ValordelControl
            cuentaHasta = txbCuentaHasta.ValordelControl
            idClienteDesde = txbNitDesde.ValordelControl
            idClienteHasta = txbNitHasta.ValordelControl
            ' In the establishment variant the upper NIT is hidden, so the lower NIT is used as
            ' both bounds and exactly one third party is queried.
            If EsTerceroEstablecimiento Then idClienteHasta = txbNitDesde.ValordelControl
        Else
            oficina = OpcionesConsulta.Oficina
            MesDesde = OpcionesConsulta.FechaDesde.Month
            MesHasta = OpcionesConsulta.FechaHasta.Month
            cuentaDesde = OpcionesConsulta.CuentaActual.Codigo
            cuentaHasta = OpcionesConsulta.CuentaActual.Codigo
            idClienteDesde = 0
            ' Upper bound wide enough that no third party is filtered out in embedded mode.
            idClienteHasta = 999999999999
        End If
        PeldenixCargando.SetCargando(Me, "Consultando...")
        ' Runs on a worker thread behind the loading overlay, so the UI stays responsive. The
        ' overlay is removed before the result is checked, so it is cleared on both the error and
        ' the success path.
        Dim taskCargar = Task.Run(Function() APIContabilidad.GetSaldosTercerosCuenta(cuentaDesde, cuentaHasta, MesDesde, MesHasta, idClienteDesde, idClienteHasta, oficina, EsTerceroEstablecimiento))
        Dim resultado = Await taskCargar
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Hand)
            Return True
        End If
        ListaTerceroConsultaSaldosCuenta = resultado.Item2
        grillaSaldosTercerosCuenta.Datos = ListaTerceroConsultaSaldosCuenta
        CalcularSaldos()

        ' Export and report are enabled only when there are rows, so an empty result cannot
        ' produce an empty file or report.
        If ListaTerceroConsultaSaldosCuenta.Count > 0 Then
            btnExportar.IsEnabled = True
            btnInforme.IsEnabled = True
        Else
            btnExportar.IsEnabled = False
            btnInforme.IsEnabled = False
        End If
        Return True
    End Function

    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing is printed for an empty result. The report is built on a worker thread from the
        ' same rows the grid shows, then previewed.
        If ListaTerceroConsultaSaldosCuenta.Count <= 0 Then Return
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim infSaldos As DevExpress.XtraReports.UI.XtraReport
        infSaldos = Await Task.Run(Function() ReportControllerContabilidad.GetRptSaldoTerceroPorCuenta(ListaTerceroConsultaSaldosCuenta, EsTerceroEstablecimiento, Parametros.GetReportSesion))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(infSaldos, Nothing, True)
    End Sub

#End Region

#Region "Eventos UserControl"

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        cargoForm = True


        ' Both NIT fields are configured before any data loads, so they are ready when
        ' CargarTerceros assigns their lists.
        Helpers.ConfigurarControlTercero(txbNitDesde)
        Helpers.ConfigurarControlTercero(txbNitHasta)
        CargarImagenesFormulario()
        CrearGrillaSaldoTercerosCuenta()

        '--- Modulo de Presupuestos Flujo de Caja 18/11/2019
        If IsNothing(OpcionesConsulta) Then
            Dim tagMenu = Helpers.GetTagPeldenixMenu(Me)
            If tagMenu.Parametro = "TercerosEstab" Then
                EsTerceroEstablecimiento = True
            End If

            pnlTitulo.Visibility = Visibility.Collapsed

            ' Both month combos share the parameter month list and start on the working month.
            cbxMesDesde.ItemsSource = Parametros.ListaMeses
            cbxMesHasta.ItemsSource = Parametros.ListaMeses
            cbxMesDesde.ValordelControl = Parametros.FechaTrabajo.Month
            cbxMesHasta.ValordelControl = Parametros.FechaTrabajo.Month

            '--- Modulo de Presupuestos Flujo de Caja 18/11/2019
            If EsTerceroEstablecimiento = True Then '-------------------------Modulo Presupuestos------------------
                rbnRangodeTercerosdeCuentas.IsChecked = True
                pnlOpcionTerceros.Visibility = Visibility.Collapsed
                pnlTitulo.Visibility = Visibility.Collapsed
                txbNitHasta.Visibility = Visibility.Collapsed
                ' The grid was first built above while the flag was still False, so it is rebuilt
                ' here to add the establishment columns.
                CrearGrillaSaldoTercerosCuenta()
                grillaSaldosTercerosCuenta.Titulo = "Saldos de Cuentas por Tercero"
            End If

            ' The three loads run one after another under a single overlay whose text changes at
            ' each step; it is removed only after the third-party load.
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            ' Set after the office list is loaded, so the login office's code has a matching item
            ' to select.
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            '---- Cargando Lista de Cuentas de Movimiento ----
            PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
            Await CargarListaCuentas()

            '---- Cargando Lista de Terceros ----
            PeldenixCargando.SetText("Cargando Listado de Terceros...", Me)
            Await CargarTerceros()
            PeldenixCargando.RemoveCargando(Me)
            txbOficina.Enfocar()
        Else
            ' LLamada desde otro modulo
            pnlOpcionTerceros.Visibility = Visibility.Collapsed
            pnlFiltros.Visibility = Visibility.Collapsed
            btnLimpiar.Visibility = Visibility.Collapsed
            btnConsultar.Visibility = Visibility.Collapsed
            pnlTitulo.Visibility = Visibility.Visible
            Dim titulo = "Saldos por terceros" & OpcionesConsulta.NombreDescriptivo
            lbTitulo.Text = titulo
            grillaSaldosTercerosCuenta.Titulo = "Saldos de Terceros"
            ' Embedded mode has no Consultar button, so the query runs immediately with the
            ' caller's options.
            Await Consultar()
        End If

        If ModificarOficina Then
            txbOficina.Enfocar()
        Else
            txbOficina.SoloLectura = Not ModificarOficina
            cbxMesDesde.Enfocar()
        End If

        ' Attached last, so change notifications cannot trigger reloads while the initial loads
        ' are still running.
        Observable.Attach(Me)
    End Sub

#End Region

End Class
