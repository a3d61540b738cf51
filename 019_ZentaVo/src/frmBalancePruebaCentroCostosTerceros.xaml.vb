' Shows a trial balance grouped by cost center and account, with a per-account breakdown by third
' party, for a month range of the working year. The Loaded handler builds both grids, loads the
' office, account and cost-center lookups in sequence, and only then subscribes to catalog refresh
' events. Consultar makes two server calls: one returns the balance rows and the other returns the
' third-party rows, and each balance row then receives the third-party rows that share its account
' and cost center. Focusing a balance row fills the lower grid and the total labels. Selecting a
' third-party row opens its auxiliary movements, while export and report work from the last query
' result.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports Newtonsoft.Json
Imports System.Data
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports MelnoLia
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraReports.UI
Imports AlbeNor
Imports DevExpress.Xpf.Core.ConditionalFormatting
''' <summary>
''' Implements IObserver so that office, account and cost-center refresh events reload the matching
''' lookup lists; the form attaches itself only at the end of the first Loaded run.
''' </summary>
Public Class frmBalancePruebaCentroCostosTerceros
    Implements IObserver
#Region "Variables"
    ''' <summary>
    ''' Result of the last successful query, with each item carrying its matching third-party rows
    ''' in Terceros; the main grid, the report and the export all read from this list.
    ''' </summary>
    Public Property ListaBalancePruebaCentroCostoTerceros As New List(Of BalancesPrueba)
    ''' <summary>
    ''' Third-party rows of the balance row currently focused; CalcularSaldos sums only this list,
    ''' so the totals always describe one account and cost center.
    ''' </summary>
    Public Property ListTercero As New List(Of BalancesPrueba)
    Public Property ListaMovimientosAuxiliares As New List(Of Movimiento)
    ''' <summary>
    ''' Captured from Parametros when the form is constructed; Limpiar and the office box's leave
    ''' handler fall back to this code.
    ''' </summary>
    ReadOnly CodOficina = Parametros.OficinaIngreso.Codigo
    ''' <summary>
    ''' Month number of the working date, used as the default for both ends of the month range.
    ''' </summary>
    ReadOnly MesTrabajo = Parametros.FechaTrabajo.Month

    ''' <summary>
    ''' Loaded makes the office box read-only when this is False; it starts as True.
    ''' </summary>
    <PermisoSistema(2280)>
    Dim ModificarOficina As Boolean = True
    ''' <summary>
    ''' Set at the end of the first Loaded run so that a later Loaded event does not rebuild the
    ''' grids, reload the lookups, attach the observer again or add a second conditional format.
    ''' </summary>
    Dim cargoForm As Boolean

    ''' <summary>
    ''' Full chart of accounts and full cost-center list; the smallest and largest codes become the
    ''' default range bounds when the user leaves a range box blank.
    ''' </summary>
    Private ListaCuentas As New List(Of PlanDeCuentas)
    Private ListaCentrosdeCosto As New List(Of CentroCosto)
#End Region
#Region "Metodos"
    ''' <summary>
    ''' Loads each button icon from the resources of the AlbeNor assembly through relative pack
    ''' URIs.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must match a BalancesPrueba property name. EsdeMovimiento is kept as a hidden
    ''' column because the rule in CrearCondicionesGrilla reads that field. BtnExportar calls this
    ''' again to restore the on-screen layout after exporting.
    ''' </summary>
    Private Sub CrearGrillaBalanceEstandar()
        grillaBalancePruebaCentroCostos.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                .Dato = "CentroCosto",
                .Titulo = "C. Costo",
                .TipoDato = TipoDatoGrilla.texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "EsdeMovimiento",
                .Titulo = "Es de Movimiento",
                .TipoDato = TipoDatoGrilla.texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Visible = False
            },
            New ColumnaGrilla With {
                .Dato = "Cuenta",
                .Titulo = "Cuenta",
                .TipoDato = TipoDatoGrilla.texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "NomCuenta",
                .Titulo = "Nombre",
                .TipoDato = TipoDatoGrilla.texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            },
            New ColumnaGrilla With {
                .Dato = "SA",
                .Titulo = "Saldo Anterior",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "DB",
                .Titulo = "Débitos",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")
            },
            New ColumnaGrilla With {
                .Dato = "CR",
                .Titulo = "Créditos",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")
            },
            New ColumnaGrilla With {
                .Dato = "SF",
                .Titulo = "Saldo Final",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            }
         }
    End Sub

    ''' <summary>
    ''' Layout of the lower grid. It omits account and cost center because
    ''' GrillaBalancePruebaCentroCostos_EnfocaItem puts both in the grid title.
    ''' </summary>
    Private Sub CrearGrillaTercerosdelaCuenta()
        grillaTercerosdelaCuenta.Columnas = New ListaColumnaGrilla From {
         New ColumnaGrilla With {
                 .Dato = "Tercero",
                 .Titulo = "Tercero",
                 .TipoDato = TipoDatoGrilla.Numero,
                 .FormatoDato = "N0",
                 .AlineacionHeader = HorizontalAlignment.Center
             },
             New ColumnaGrilla With {
                 .Dato = "NomTercero",
                 .Titulo = "Nombre Tercero",
                 .TipoDato = TipoDatoGrilla.texto,
                 .AlineacionHeader = HorizontalAlignment.Center,
                 .AutoAncho = True
            },
            New ColumnaGrilla With {
                .Dato = "SA",
                .Titulo = "Saldo Anterior",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "DB",
                .Titulo = "Débitos",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")
            },
            New ColumnaGrilla With {
                .Dato = "CR",
                .Titulo = "Créditos",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")
            },
            New ColumnaGrilla With {
                .Dato = "SF",
                .Titulo = "Saldo Final",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            }
        }
    End Sub

    ''' <summary>
    ''' Sums the four balance columns over ListTercero. The custom format puts a literal dollar sign
    ''' in front and uses the current culture's separators; for example, SA values of 1000 and 234.5
    ''' show as "$1,234.50" with English separators, and a negative total gets a leading minus.
    ''' </summary>
    Private Sub CalcularSaldos()
        Dim TotalSA = ListTercero.Sum(Function(d) d.SA)
        Dim TotalDB = ListTercero.Sum(Function(d) d.DB)
        Dim TotalCR = ListTercero.Sum(Function(d) d.CR)
        Dim TotalSF = ListTercero.Sum(Function(d) d.SF)

        lbSaldoAnterior.Text = TotalSA.ToString("$#,##0.00")
        lbDebitos.Text = TotalDB.ToString("$#,##0.00")
        lbCreditos.Text = TotalCR.ToString("$#,##0.00")
        lbSaldoFinal.Text = TotalSF.ToString("$#,##0.00")
    End Sub

    ''' <summary>
    ''' Restores the default filters and clears both grids and the totals. The report button is
    ''' disabled until a new query returns rows.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = CodOficina
        cbxMesDesde.ValordelControl = MesTrabajo
        cbxMesHasta.ValordelControl = MesTrabajo
        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing
        txbCentroCostoDesde.ValordelControl = Nothing
        txbCentroCostoHasta.ValordelControl = Nothing
        ListaBalancePruebaCentroCostoTerceros = New List(Of BalancesPrueba)
        grillaBalancePruebaCentroCostos.Datos = Nothing
        grillaTercerosdelaCuenta.Datos = Nothing

        lbSaldoAnterior.Text = Nothing
        lbDebitos.Text = Nothing
        lbCreditos.Text = Nothing
        lbSaldoFinal.Text = Nothing
        btnInforme.IsEnabled = False
    End Sub
#End Region
#Region "Eventos"
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub CbxNivel_SaleControl(sender As Object, e As EventArgs)
        ' A level left blank falls back to "4".
        If String.IsNullOrWhiteSpace(cbxNivel.SelectedValue) Then
            cbxNivel.SelectedValue = "4"
        End If
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.ValordelControl = CodOficina
        End If
    End Sub

    ''' <summary>
    ''' Only the upper month is ever adjusted. If the range is from 5 to 3, the upper month becomes
    ''' 5; a range from 3 to 5 is left as it is.
    ''' </summary>
    Private Sub CbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim ValorDesde = cbxMesDesde.SelectedValue
        Dim ValorHasta = cbxMesHasta.SelectedValue

        If ValorHasta >= ValorDesde Then
        Else
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' Same rule as CbxMesDesde_SaleControl, applied when the user leaves the upper month.
    ''' </summary>
    Private Sub CbxMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim ValorDesde = cbxMesDesde.SelectedValue
        Dim ValorHasta = cbxMesHasta.SelectedValue

        If ValorHasta >= ValorDesde Then
        Else
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' A blank lower account becomes the smallest Codigo in the loaded chart, so an empty box means
    ''' the range starts at the first account.
    ''' </summary>
    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo)
        End If
    End Sub

    ''' <summary>
    ''' A blank upper account becomes the largest Codigo, which closes the range at the last
    ''' account.
    ''' </summary>
    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo)
        End If
    End Sub

    ''' <summary>
    ''' A blank lower cost center becomes the smallest loaded Codigo.
    ''' </summary>
    Private Sub TxbCentroCostoDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCentroCostoDesde.ValordelControl) Then
            txbCentroCostoDesde.ValordelControl = ListaCentrosdeCosto.Min(Function(c) c.Codigo)
        End If
    End Sub

    ''' <summary>
    ''' A blank upper cost center becomes the largest loaded Codigo. As the last filter, it then
    ''' sends focus to Consultar.
    ''' </summary>
    Private Sub TxbCentroCostoHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCentroCostoHasta.ValordelControl) Then
            txbCentroCostoHasta.ValordelControl = ListaCentrosdeCosto.Max(Function(c) c.Codigo)
        End If
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    ''' <summary>
    ''' Flattens the result into one list in which each balance row is followed by its third-party
    ''' rows. For example, balances A (with third parties t1 and t2) and B (with none) export as A,
    ''' t1, t2, B. Tercero is set to 0 on each balance row itself, not on a copy, so the Tercero
    ''' column reads 0 on those rows.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Exportando Balance")
        Try
            Dim balance As New BalancesPrueba
            Dim balanceTer = New List(Of BalancesPrueba)
            For Each balance In ListaBalancePruebaCentroCostoTerceros
                balance.Tercero = 0
                balanceTer.Add(balance)
                If balance.Terceros.Count > 0 Then
                    For Each bal In balance.Terceros
                        balanceTer.Add(bal)
                    Next
                End If
            Next
            ' Exports with the CrearGrillaExportar layout, which adds the Tercero columns, instead
            ' of the columns currently shown.
            grillaBalancePruebaCentroCostos.ExportarPlantillaExcel(CrearGrillaExportar(), balanceTer, "", Nothing)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"{ex.Message}", "Error al Exportar", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' Runs after the Try block, so the standard columns, the grid data and the removal of the
        ' loading overlay happen whether or not the export failed.
        CrearGrillaBalanceEstandar()
        grillaBalancePruebaCentroCostos.Datos = ListaBalancePruebaCentroCostoTerceros
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' Does nothing unless the last query returned rows. It builds the report from the full result
    ''' list together with the session data from Parametros.
    ''' </summary>
    Private Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        If ListaBalancePruebaCentroCostoTerceros.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
            Dim rpt As XtraReport = ReportControllerContabilidad.GetRptBalanceCentroCostosTerceros(ListaBalancePruebaCentroCostoTerceros, Parametros.GetReportSesion())
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Binds the focused balance row's Terceros to the lower grid and titles that grid with its
    ''' account and cost center. The same list is stored in ListTercero before the totals are
    ''' recomputed, because CalcularSaldos reads the field.
    ''' </summary>
    Private Sub GrillaBalancePruebaCentroCostos_EnfocaItem(sender As Object, e As EventArgs)
        Dim Balances = CType(grillaBalancePruebaCentroCostos.ItemSeleccionado, BalancesPrueba)
        If (IsNothing(Balances)) Then Return
        Dim Cuenta = Balances.Cuenta
        Dim CentroCosto = Balances.CentroCosto
        grillaTercerosdelaCuenta.Datos = Balances.Terceros
        grillaTercerosdelaCuenta.Titulo = "Saldo de Terceros. Cuenta: " & Cuenta & ", Centro de Costos: " & CentroCosto
        ListTercero = Balances.Terceros
        CalcularSaldos()
    End Sub

    Private Sub GrillaTercerosdelaCuenta_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Terceros = CType(grillaTercerosdelaCuenta.ItemSeleccionado, BalancesPrueba)
        If (IsNothing(Terceros)) Then Return
        Dim Cuenta = Terceros.Cuenta
        Dim Oficina = txbOficina.ValordelControl
        ' The month range becomes dates within the working year. The start is day 1 of the lower
        ' month. The end is day 1 of the upper month plus one month minus one day; for an upper
        ' month of 2, that is the last day of February, the 28th or 29th depending on the year.
        Dim FechaIni = New Date(Parametros.FechaTrabajo.Year, cbxMesDesde.SelectedValue, 1)
        Dim FechaFin = New Date(Parametros.FechaTrabajo.Year, cbxMesHasta.SelectedValue, 1).AddMonths(1).AddDays(-1)
        ' Opens the auxiliaries filtered by the third party's account and cost center, with the
        ' office taken from the filter box rather than from the row.
        frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, Terceros.Cuenta, FechaIni, FechaFin, Oficina, Terceros.Tercero, Nothing, Terceros.CentroCosto, 0, 0, Nothing, 0, True, 0, True)
    End Sub

#End Region

    Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Order matters here. The office list is awaited before the office code is assigned so that
    ''' the picker already has its data. Accounts and cost centers then load one after the other
    ''' under the same overlay, whose text changes at each step.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        CargarImagenesFormulario()
        CrearGrillaBalanceEstandar()
        CrearGrillaTercerosdelaCuenta()
        ' Both month combos share Parametros.ListaMeses and start at the working month.
        cbxMesDesde.ItemsSource = Parametros.ListaMeses
        cbxMesHasta.ItemsSource = Parametros.ListaMeses
        cbxMesDesde.ValordelControl = MesTrabajo
        cbxMesHasta.ValordelControl = MesTrabajo
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()

        txbOficina.ValordelControl = CodOficina
        PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
        Await CargarCuentas()
        PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
        Await CargarCentrosdeCosto()
        PeldenixCargando.RemoveCargando(Me)

        ' Attached only after the initial loads, so refresh events cannot reload a list while its
        ' first load is still pending.
        Observable.Attach(Me)
        txbOficina.SoloLectura = Not ModificarOficina
        cbxNivel.Enfocar()
        ' Added once per form, which the cargoForm guard ensures.
        CrearCondicionesGrilla()
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Reloads only the lookup named by the event; other event types are ignored.
    ''' </summary>
    Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentrosdeCosto()
        End Select
    End Sub

    ''' <summary>
    ''' Fetches the whole chart on a worker thread. On Ok, the chart replaces ListaCuentas and both
    ''' account pickers. On failure, a message is shown and the previous lists stay. The return
    ''' value is True either way, so callers cannot detect failure from it.
    ''' </summary>
    Public Async Function CargarCuentas() As Task(Of Boolean)
        Dim TraerCuentas = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If (TraerCuentas.Item1.Resultado = ApiEstado.Ok) Then
            ListaCuentas = TraerCuentas.Item2
            txbCuentaDesde.ListaDatos = TraerCuentas.Item2
            txbCuentaHasta.ListaDatos = TraerCuentas.Item2
        Else
            PeldenixMensaje.Mostrar(TraerCuentas.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as CargarCuentas, applied to cost centers. The list feeds the range defaults
    ''' and both cost-center pickers.
    ''' </summary>
    Public Async Function CargarCentrosdeCosto() As Task(Of Boolean)
        Dim TraerCentrosdeCosto = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))

        If (TraerCentrosdeCosto.Item1.Resultado = ApiEstado.Ok) Then
            ListaCentrosdeCosto = TraerCentrosdeCosto.Item2
            txbCentroCostoDesde.ListaDatos = TraerCentrosdeCosto.Item2
            txbCentroCostoHasta.ListaDatos = TraerCentrosdeCosto.Item2
        Else
            PeldenixMensaje.Mostrar(TraerCentrosdeCosto.Item1.DetalleTexto, "Error cargando centros de costo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Offices only feed the office picker, and on failure the previous list remains.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim TraerOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If (TraerOficinas.Item1.Resultado = ApiEstado.Ok) Then
            Me.txbOficina.ListaDatos = TraerOficinas.Item2
        Else
            PeldenixMensaje.Mostrar(TraerOficinas.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The button stays disabled across both awaited calls, so a second click cannot start an
    ''' overlapping query. It is re-enabled and focused at the end whether the query succeeded or
    ''' not.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        btnConsultar.IsEnabled = False
        Dim Nivel = cbxNivel.SelectedValue
        Dim Oficina = txbOficina.ValordelControl
        Dim Centrocostosd = txbCentroCostoDesde.ValordelControl
        Dim Centrocostosh = txbCentroCostoHasta.ValordelControl
        Dim CuentaD = 0
        Dim CuentaH = 0
        Dim MesED = cbxMesDesde.SelectedValue
        Dim MesEH = cbxMesHasta.SelectedValue
        ' TryParse leaves 0 when the text is blank or not an integer; for example, "abc" produces
        ' an account bound of 0.
        Integer.TryParse(txbCuentaDesde.ValordelControl, CuentaD)
        Integer.TryParse(txbCuentaHasta.ValordelControl, CuentaH)

        PeldenixCargando.SetCargando(Me, "Consultando...")
        ' The two calls run one after the other with identical filters; only the first call's
        ' status decides between showing the result and showing an error.
        Dim BalanceMov = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaPorCentroCostos(CuentaD, CuentaH, MesED, MesEH, Centrocostosd, Centrocostosh, Oficina))
        Dim InfAuxiliares = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaPorCentroCostosTercero(CuentaD, CuentaH, MesED, MesEH, Centrocostosd, Centrocostosh, Oficina))

        PeldenixCargando.RemoveCargando(Me)
        If (BalanceMov.Item1.Resultado = ApiEstado.Ok) Then
            Dim ListaBalances = BalanceMov.Item2
            Dim ListaTerceros = InfAuxiliares.Item2
            For Each Balances In ListaBalances
                ' Attaches the third-party rows whose Cuenta and CentroCosto both equal the
                ' balance's. For example, a balance for account 1105 in cost center 01 gets only
                ' the rows carrying 1105 and 01.
                Balances.Terceros = ListaTerceros.Where(Function(t) t.Cuenta = Balances.Cuenta And t.CentroCosto = Balances.CentroCosto).ToList
            Next
            ListaBalancePruebaCentroCostoTerceros = ListaBalances
            grillaBalancePruebaCentroCostos.Datos = ListaBalancePruebaCentroCostoTerceros
            ' The report button follows whether the query returned any rows.
            If ListaBalancePruebaCentroCostoTerceros.Count > 0 Then
                btnInforme.IsEnabled = True
            Else
                btnInforme.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(BalanceMov.Item1.DetalleTexto, "Error Generando el Balance", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        btnConsultar.IsEnabled = True
        btnConsultar.Focus()
    End Sub

    ''' <summary>
    ''' Shows every row whose EsdeMovimiento is True in bold 14-point type. ApplyToRow formats the
    ''' whole row rather than a single cell.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        grillaBalancePruebaCentroCostos.FormatoCondiciones.Add(New FormatCondition With {
            .ApplyToRow = True,
            .FieldName = "EsdeMovimiento",
            .ValueRule = ConditionRule.Equal,
            .Value1 = True,
            .Format = New Format With {
              .FontSize = 14,
              .FontWeight = Windows.FontWeights.Bold
            }
        })
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Export layout that drops the hidden EsdeMovimiento column and inserts Tercero and NomTercero
    ''' between the account and the amounts, so the flattened list from BtnExportar_Click carries
    ''' both levels. The result is returned by assigning to the function name.
    ''' </summary>
    Private Function CrearGrillaExportar() As ListaColumnaGrilla
        CrearGrillaExportar = New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                .Dato = "CentroCosto",
                .Titulo = "C. Costo",
                .TipoDato = TipoDatoGrilla.texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Cuenta",
                .Titulo = "Cuenta",
                .TipoDato = TipoDatoGrilla.texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left
            },
            New ColumnaGrilla With {
                .Dato = "NomCuenta",
                .Titulo = "Nombre Cuenta",
                .TipoDato = TipoDatoGrilla.texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .AutoAncho = True
            },
            New ColumnaGrilla With {
                .Dato = "Tercero",
                .Titulo = "Tercero",
                .TipoDato = TipoDatoGrilla.Numero,
                .FormatoDato = "N0",
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left
            },
            New ColumnaGrilla With {
                .Dato = "NomTercero",
                .Titulo = "Nombre Tercero",
                .TipoDato = TipoDatoGrilla.texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .AutoAncho = True
            },
            New ColumnaGrilla With {
                .Dato = "SA",
                .Titulo = "Saldo Anterior",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "DB",
                .Titulo = "Débitos",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")
            },
            New ColumnaGrilla With {
                .Dato = "CR",
                .Titulo = "Créditos",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right,
                .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")
            },
            New ColumnaGrilla With {
                .Dato = "SF",
                .Titulo = "Saldo Final",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            }
         }
    End Function
End Class
