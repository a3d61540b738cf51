' Shows a comparative balance sheet: for a chosen office, level, cut-off month and comparison
' month/year, it fetches rows from the accounting API, shows them in a grid with per-column totals
' panels, and can export the grid or preview a printed report. On first load it fills the month
' pickers, builds the grid columns, then loads offices and the chart of accounts before
' registering as an observer, so later refresh notifications reload those same lists. A query
' rebuilds the columns, binds the new rows, then computes the summary labels from the stored list.
' The report path validates the controls again and fetches its own data through a separate API
' call.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Public Class frmBalanceComparativo
    Implements IObserver

#Region " Propiedades "

    ''' <summary>
    ''' Rows from the last successful query; read by CalcularSaldos and checked by
    ''' ConsultarImprimir. It starts as an empty list, so the report path does nothing before the
    ''' first query.
    ''' </summary>
    Public Property ListaBalanceComparativo As New List(Of BalanceGeneralComp)
    ''' <summary>
    ''' Set only at the end of the first load, so later Loaded events (for example when the control
    ''' is shown again) skip the whole initialisation.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Title of the cut-off balance column; rewritten by CrearGrillaBalanceComparativo.
    ''' </summary>
    Private FechaCorte As String
    Private FechaComparacion As String
#End Region

#Region " Eventos Formulario "

    ''' <summary>
    ''' Evento que se ejecuta la primera vez que se carga el formulario
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' Only the first Loaded event runs this block; the flag is set after every await below has
        ' finished.
        If Me.cargoForm = False Then

            cbxMesCorte.ItemsSource = Parametros.ListaMeses
            cbxMesComparar.ItemsSource = Parametros.ListaMeses

            ' Month pickers must be set before CrearGrillaBalanceComparativo, which indexes
            ' ListaMeses with month - 1 (month 1 gives index 0) to build the column titles.
            cbxMesCorte.ValordelControl = Parametros.FechaTrabajo.Month
            cbxMesComparar.ValordelControl = Parametros.FechaTrabajo.Month
            txbAño.ValordelControl = Parametros.FechaTrabajo.Year

            CargarImagenesFormulario()
            CrearGrillaBalanceComparativo()

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()

            ' Assigned after CargarOficinas so the office code can be matched against the loaded
            ' list.
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
            Await CargarCuentas()

            txbCuentaUtilidad.ValordelControl = Parametros.EmpresaIngreso.CuentaUtilidad
            txbCuentaPerdida.ValordelControl = Parametros.EmpresaIngreso.CuentaPerdida

            PeldenixCargando.RemoveCargando(Me)

            ' Registered only after the initial lists are loaded, so refresh notifications cannot
            ' overlap the first load.
            Observable.Attach(Me)
            cbxNivel.Enfocar()
            cargoForm = True

        End If

    End Sub

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

#End Region
#Region " Eventos Controles "

#Region " Botones "

    ''' <summary>
    ''' Evento del botón Limpiar
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        Limpiar()

    End Sub

    ''' <summary>
    ''' Evento del botón Exportar
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)

        grillaBalanceComparativo.ExportarExcel("", Nothing)

    End Sub

    ''' <summary>
    ''' Evento del botón Salir
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

#End Region
#Region " Controles Varios "


    ''' <summary>
    ''' When the level picker is left empty, it falls back to level "3" so a query always sends a
    ''' level.
    ''' </summary>
    Private Sub CbxNivel_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(CStr(cbxNivel.SelectedValue)) Then
            cbxNivel.SelectedValue = "3" 'Nivel por defecto
        End If

    End Sub

    ''' <summary>
    ''' An emptied office box reverts to the login office instead of staying blank.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If

    End Sub

    Private Sub TxbAño_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbAño.ValordelControl) Then
            txbAño.ValordelControl = Parametros.FechaTrabajo.Year
        End If

    End Sub

    ''' <summary>
    ''' Leaving the loss account box moves focus straight to the query button.
    ''' </summary>
    Private Sub TxbCuentaPerdida_SaleControl(sender As Object, e As EventArgs)

        Helpers.EnfocarControlAsync(btnConsultar)

    End Sub

#End Region

#End Region

#Region " Métodos Privados "

    ''' <summary>
    ''' Carga las imágenes de los botones e iconos
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaBalanceComparativo()

        ' Both picker values are 1-based months; subtracting 1 turns them into indexes into
        ' ListaMeses.
        Dim MesBase As String = Parametros.ListaMeses(cbxMesCorte.ValordelControl - 1).Nombre
        Dim MesComparativo = Parametros.ListaMeses(cbxMesComparar.ValordelControl - 1).Nombre

        Dim cAño = txbAño.ValordelControl

        ' Only the comparison date uses the year typed in txbAño; the cut-off date always takes
        ' the year of Parametros.FechaTrabajo. Both strings are the grid's balance column titles;
        ' the report preview builds its own from the controls read when it is requested.
        FechaCorte = String.Format("{0} - {1}", MesBase, Parametros.FechaTrabajo.Year)
        FechaComparacion = String.Format("{0} - {1}", MesComparativo, cAño)

        ' The comparison balance (Saldo1) comes before the cut-off balance (Saldo0). Each balance
        ' is followed by its own participation percentage, then the variation columns close the
        ' row.
        Dim Lista As New ListaColumnaGrilla
        Lista.Add(New ColumnaGrilla With {
                .Dato = "CodCta",
                .Titulo = "Cuenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            })
        Lista.Add(New ColumnaGrilla With {
                .Dato = "Corriente",
                .Titulo = "Cte",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center
            })
        Lista.Add(New ColumnaGrilla With {
                .Dato = "NomCta",
                .Titulo = "Nombre",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            })
        Lista.Add(New ColumnaGrilla With {
                .Dato = "Saldo1",
                .Titulo = FechaComparacion,
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            })

        Lista.Add(New ColumnaGrilla With {
                .Dato = "Porc1",
                .Titulo = "% Part",
                .TipoDato = TipoDatoGrilla.Numero,
                .FormatoDato = "0.00",
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            })

        Lista.Add(New ColumnaGrilla With {
                .Dato = "Saldo0",
                .Titulo = FechaCorte,
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            })

        Lista.Add(New ColumnaGrilla With {
                .Dato = "Porc0",
                .Titulo = "% Part",
                .TipoDato = TipoDatoGrilla.Numero,
                .FormatoDato = "0.00",
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
           })

        Lista.Add(New ColumnaGrilla With {
                .Dato = "Variacion",
                .Titulo = "Variación",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            })

        Lista.Add(New ColumnaGrilla With {
                .Dato = "PorVar",
                .Titulo = "% Variación",
                .TipoDato = TipoDatoGrilla.Numero,
                .FormatoDato = "0.00",
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            })

        ' Replacing the whole column set each time keeps the two balance titles in step with the
        ' months of the current query.
        grillaBalanceComparativo.Columnas = Lista

    End Sub

    ''' <summary>
    ''' Limpia los controles del formulario y limpia los datos de las grillas
    ''' </summary>
    Private Sub Limpiar()

        ' Resets office and both months, but leaves level, year and the profit/loss accounts as
        ' they were.
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        cbxMesComparar.SelectedValue = Parametros.FechaTrabajo.Month
        cbxMesCorte.SelectedValue = Parametros.FechaTrabajo.Month

        lbMesComparar.Text = Nothing
        lbMesCorte.Text = Nothing

        lbActivosComparar.Text = Nothing
        lbActivosCorte.Text = Nothing

        lbPasivosComparar.Text = Nothing
        lbPasivosCorte.Text = Nothing

        lbPatrimonioComparar.Text = Nothing
        lbPatrimonioCorte.Text = Nothing

        lbResultadoComparar.Text = Nothing
        lbResultadoCorte.Text = Nothing

        grillaBalanceComparativo.Datos = Nothing

        ' Export and report stay disabled until the next successful query enables them again.
        btnExportar.IsEnabled = False
        btnInforme.IsEnabled = False

    End Sub

    ''' <summary>
    ''' Builds the assets, liabilities, equity and result labels for both periods. Saldo0 gives the
    ''' cut-off totals and Saldo1 gives the comparison totals.
    ''' </summary>
    Private Sub CalcularSaldos()

        ' c.Item2 from a query replaces the list, so it may be Nothing; in that case the labels
        ' are left untouched.
        If Not IsNothing(ListaBalanceComparativo) Then

            Dim cAño = txbAño.ValordelControl

            Dim MesComparativo = Parametros.ListaMeses(cbxMesComparar.SelectedValue - 1).Nombre
            Dim MesCorte = Parametros.ListaMeses(cbxMesCorte.SelectedValue - 1).Nombre

            ' Assets are the level 0 rows with Sec 1, and liabilities are the level 0 rows with
            ' Sec 3. Equity uses level 1 rows with Sec 5. When no row matches, Sum returns 0.
            Dim ActivoCorte = ListaBalanceComparativo.Where(Function(d) d.Nivel = 0 And d.Sec = 1).Sum(Function(S) S.Saldo0)
            Dim PasivoCorte = ListaBalanceComparativo.Where(Function(d) d.Nivel = 0 And d.Sec = 3).Sum(Function(S) S.Saldo0)
            Dim PatrimonioCorte = ListaBalanceComparativo.Where(Function(d) d.Nivel = 1 And d.Sec = 5).Sum(Function(S) S.Saldo0)

            Dim ActivoComparar = ListaBalanceComparativo.Where(Function(d) d.Nivel = 0 And d.Sec = 1).Sum(Function(S) S.Saldo1)
            Dim PasivoComparar = ListaBalanceComparativo.Where(Function(d) d.Nivel = 0 And d.Sec = 3).Sum(Function(S) S.Saldo1)
            Dim PatrimonioComparar = ListaBalanceComparativo.Where(Function(d) d.Nivel = 1 And d.Sec = 5).Sum(Function(S) S.Saldo1)

            'Para la ecuación del balance
            If ActivoCorte < 0 Then ActivoCorte *= -1
            ' Sign conventions differ by account type, so every total is turned positive before
            ' the equation. Example: assets 1000, liabilities -600 and equity -300 become 1000,
            ' 600 and 300.
            If PasivoCorte < 0 Then PasivoCorte *= -1
            If PatrimonioCorte < 0 Then PatrimonioCorte *= -1

            If ActivoComparar < 0 Then ActivoComparar *= -1
            If PasivoComparar < 0 Then PasivoComparar *= -1
            If PatrimonioComparar < 0 Then PatrimonioComparar *= -1

            ' The result is whatever the balance equation leaves over: with the example above,
            ' 1000 - 600 - 300 = 100, shown as "$100.00".
            Dim ResultadoCorte = ActivoCorte - PasivoCorte - PatrimonioCorte
            Dim ResultadoComparar = ActivoComparar - PasivoComparar - PatrimonioComparar

            lbMesComparar.Text = MesComparativo & " - " & cAño
            lbMesCorte.Text = MesCorte & " - " & Parametros.FechaTrabajo.Year

            ' The format gives a dollar sign, thousands separators and two decimals, so 1234.5 is
            ' shown as "$1,234.50".
            lbActivosComparar.Text = ActivoComparar.ToString("$#,##0.00")
            lbActivosCorte.Text = ActivoCorte.ToString("$#,##0.00")

            lbPasivosComparar.Text = PasivoComparar.ToString("$#,##0.00")
            lbPasivosCorte.Text = PasivoCorte.ToString("$#,##0.00")

            lbPatrimonioComparar.Text = PatrimonioComparar.ToString("$#,##0.00")
            lbPatrimonioCorte.Text = PatrimonioCorte.ToString("$#,##0.00")

            lbResultadoComparar.Text = ResultadoComparar.ToString("$#,##0.00")
            lbResultadoCorte.Text = ResultadoCorte.ToString("$#,##0.00")

        End If

    End Sub

    ''' <summary>
    ''' Carga la lista de Oficinas
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)

        ' Runs the API call on a worker thread so the UI stays responsive; the result is applied
        ' back here after the await.
        Dim resp = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))

        If resp.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True whether the load worked or not; a failure is reported only through the
        ' message box.
        Return True

    End Function

    Public Async Function CargarCuentas() As Task(Of Boolean)

        ' The full chart of accounts, with no filters applied.
        Dim resp = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If resp.Item1.Resultado = ApiEstado.OK Then

            ' One list serves both the profit and loss account pickers.
            txbCuentaUtilidad.ListaDatos = resp.Item2
            txbCuentaPerdida.ListaDatos = resp.Item2

        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Ejecuta la obtención del balance comparativo
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)

        ' Disabled for the duration of the request so a second click cannot start an overlapping
        ' query.
        btnConsultar.IsEnabled = False

        Dim c As (Item1 As ApiResponse, Item2 As List(Of BalanceGeneralComp)) = Nothing

        ' Control values are read here on the UI thread, because WPF controls cannot be accessed
        ' from the worker thread that runs the API call.
        Dim cNivel = cbxNivel.SelectedValue
        Dim cOficina = txbOficina.ValordelControl
        Dim cMesCorte = cbxMesCorte.SelectedValue
        Dim cMesComparar = cbxMesComparar.SelectedValue
        Dim cAño = txbAño.ValordelControl

        PeldenixCargando.SetCargando(Me, "Consultando...")

        ' obtiene la información de la API
        c = Await Task.Run(Function() ApiContabilidad.GetBalanceGeneralComparativo(cMesCorte, cOficina, cNivel, cMesComparar, cAño))

        PeldenixCargando.RemoveCargando(Me)

        If c.Item1.Resultado = ApiEstado.OK Then

            ' Columns are rebuilt before the data is bound, so the balance headers show the months
            ' of this query.
            CrearGrillaBalanceComparativo()

            ' Stored in the field before CalcularSaldos runs, because that method reads the field
            ' rather than a parameter.
            ListaBalanceComparativo = c.Item2

            grillaBalanceComparativo.Datos = ListaBalanceComparativo

            CalcularSaldos()

            btnInforme.IsEnabled = True
            btnExportar.IsEnabled = True

        Else

            ' On failure the previous grid and labels stay as they were.
            PeldenixMensaje.Mostrar(c.Item1.DetalleTexto(), "Error Generando el Balance Comparativo", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        ' Re-enabled on both outcomes, with focus returned so the user can query again straight
        ' away.
        btnConsultar.IsEnabled = True
        btnConsultar.Focus()

    End Sub
#End Region
#Region " Impresión "

    ''' <summary>
    ''' Previsualiza y obtiene los datos del reporte
    ''' </summary>
    Private Async Function ConsultarImprimir() As Task(Of Boolean)

        ' Works only when a query has produced rows; otherwise the click does nothing.
        If ListaBalanceComparativo.Count > 0 Then

            Dim RptHayError As Boolean = False
            ' The properties of a VB anonymous type without Key are writable. Passing one to
            ' TryParse ByRef copies the parsed value back into it, and a failed parse leaves 0.
            Dim paramsCons = New With {.Nivel = 0, .Oficina = 0, .Mes = 0, .MesCompara = 0, .AñoCompara = 0}

            Dim esNumero1 = Integer.TryParse(CStr(cbxNivel.SelectedValue), paramsCons.Nivel)
            Dim esNumero2 = Integer.TryParse(txbOficina.ValordelControl, paramsCons.Oficina)
            Dim esNumero3 = Integer.TryParse(CStr(cbxMesCorte.SelectedValue), paramsCons.Mes)
            Dim esNumero4 = Integer.TryParse(CStr(cbxMesComparar.SelectedValue), paramsCons.MesCompara)
            Dim esNumero5 = Integer.TryParse(CStr(txbAño.ValordelControl), paramsCons.AñoCompara)

            ' Comparing an Integer to Nothing checks it against 0, so an unparsable value or an
            ' actual 0 flags the control. Comparison month and year are not checked here.
            If paramsCons.Nivel = Nothing Then
                cbxNivel.TieneErrorControl = True
                RptHayError = True
            End If

            If paramsCons.Oficina = Nothing Then
                txbOficina.TieneErrorControl = True
                RptHayError = True
            End If

            If paramsCons.Mes = Nothing Then
                cbxMesCorte.TieneErrorControl = True
                RptHayError = True
            End If

            ' Stops before any API call when a required value is missing; the flagged controls
            ' show which one.
            If RptHayError Then Return True

            Dim c As (Item1 As ApiResponse, Item2 As List(Of BalanceGeneral)) = Nothing

            PeldenixCargando.SetCargando(Me, "Cargando Reporte...")

            ' Report data comes from its own API call returning BalanceGeneral rows, not from the
            ' list bound to the grid.
            c = Await Task.Run(Function() ApiContabilidad.GetBalanceComparativoNiveles(paramsCons.Mes, paramsCons.Oficina, paramsCons.Nivel, paramsCons.MesCompara, paramsCons.AñoCompara))

            PeldenixCargando.RemoveCargando(Me)

            If c.Item1.Resultado = ApiEstado.OK Then

                ' The checkbox is read on the UI thread before the report is built on a worker
                ' thread. The dates passed along are built from the same months and year used to
                ' fetch the report data.
                Dim ImprimirFirmas = chbFirmas.IsChecked
                ' Month values here are already known to be non-zero only for the cut-off month;
                ' both are 1-based, hence the - 1 index.
                Dim RptFechaCorte = String.Format("{0} - {1}", Parametros.ListaMeses(paramsCons.Mes - 1).Nombre, Parametros.FechaTrabajo.Year)
                Dim RptFechaComparacion = String.Format("{0} - {1}", Parametros.ListaMeses(paramsCons.MesCompara - 1).Nombre, paramsCons.AñoCompara)

                PeldenixCargando.SetCargando(Me, "Cargando Reporte...")

                'llamada del reporte
                Dim ReportControlItem = Task.Run(Of XtraReport)(Function() ReportControllerContabilidad.GetRptBalanceComparativo(c.Item2, paramsCons.Nivel, paramsCons.Oficina, _
                                                                                                               RptFechaCorte, RptFechaComparacion, ImprimirFirmas.Value, Parametros.GetReportSesion))

                Dim nrpt As XtraReport = Await ReportControlItem

                PeldenixCargando.RemoveCargando(Me)

                ' Preview is opened after the await, back on the UI thread.
                PeldenixRptVisualizar.PrevisualizarReporte(nrpt, Nothing, True)

            Else

                PeldenixMensaje.Mostrar(c.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)

            End If

        End If

        ' Returns True on every path, so the caller cannot tell whether a preview was shown.
        Return True

    End Function

    ''' <summary>
    ''' Evento del botón Previsualizar Informe
    ''' </summary>
    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)

        Await ConsultarImprimir()

    End Sub

#End Region

#Region "IObserver"

    ''' <summary>
    ''' Reloads the account or office list when another part of the program announces a change;
    ''' other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarCuentas

                Await CargarCuentas()

            Case TiposEventosObservables.ActualizarOficinas

                Await CargarOficinas()

        End Select

    End Sub

#End Region

End Class
