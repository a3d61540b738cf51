' Queries and displays a balance sheet for a chosen month, office and account level, and previews
' it as a printable report. On load the control builds its grid columns and row formats, fills the
' month, office and chart-of-accounts lookups, and registers itself as an observer so later
' account or office changes reload those lookups. Consulting runs the balance query on a worker
' thread, binds the result to the grid and fills the total cards. The shared ListaBalanceGeneral
' gates the notes and print actions, which do nothing until a consult has filled it; clearing
' replaces it with an empty list.
Imports System.ComponentModel
Imports System.Data
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports ElreNor.ApiContabilidad
Imports MelnoLia
Imports System.Data.SqlClient
Imports AlbeNor
Imports DevExpress.Xpf.Printing
Imports MaterialDesignThemes.Wpf
Imports DevExpress.Xpf.Grid
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class frmBalanceGeneral
    Implements IObserver

    ''' <summary>
    ''' Never Nothing, because every assignment in this class is a new list or a result checked for
    ''' Nothing.
    ''' Public, as the grid's DataContext binds it.
    ''' </summary>
    Public Property ListaBalanceGeneral As New List(Of BalanceGeneral)
    ''' <summary>
    ''' Guards UserControl_Loaded so setup and the observer registration run only once, since WPF
    ''' can raise Loaded again when the control re-enters the visual tree.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Row formatting keys on the hidden Nivel column created in CrearGrillaBalanceGeneral, so that
    ''' column must stay in the grid even though it is not shown. Levels 0 and 1 share blue bold,
    ''' level 2 is orange bold and level 3 is green bold.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()
        Dim condCtaActivos = New FormatCondition With {.ApplyToRow = True, .FieldName = "Nivel", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = 0}
        condCtaActivos.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
                    .Foreground = Brushes.Blue,
                    .FontWeight = FontWeights.Bold}
        Dim condCtaPasivos = New FormatCondition With {.ApplyToRow = True, .FieldName = "Nivel", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = 1}
        condCtaPasivos.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
                .Foreground = Brushes.Blue,
                .FontWeight = FontWeights.Bold}
        Dim condCtaPatrimonio = New FormatCondition With {.ApplyToRow = True, .FieldName = "Nivel", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = 2}
        condCtaPatrimonio.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
               .Foreground = Brushes.Orange,
               .FontWeight = FontWeights.Bold}
        Dim condCtaResultados = New FormatCondition With {.ApplyToRow = True, .FieldName = "Nivel", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = 3}
        condCtaResultados.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
              .Foreground = Brushes.Green,
              .FontWeight = FontWeights.Bold}
        ' Conditions are added only after the columns exist, which UserControl_Loaded ensures by
        ' calling this after CrearGrillaBalanceGeneral.
        gridBalanceGeneral.FormatoCondiciones.Add(condCtaActivos)
        gridBalanceGeneral.FormatoCondiciones.Add(condCtaPasivos)
        gridBalanceGeneral.FormatoCondiciones.Add(condCtaPatrimonio)
        gridBalanceGeneral.FormatoCondiciones.Add(condCtaResultados)

    End Sub
    Private Sub CargarImagenesBotones()
        'Cargar Imagenes de los controles
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaBalanceGeneral()
        ' The four SaNivel columns have blank titles and are ordered from level 4 down to level
        ' 01, so deeper-level amounts sit to the left of the summary ones.
        Dim listaColumnas As New Albenor.ListaColumnaGrilla From {
           New ColumnaGrilla With {.Dato = NameOf(BalanceGeneral.CodCta), .Titulo = "Cuenta", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Left},
           New ColumnaGrilla With {.Dato = NameOf(BalanceGeneral.NomCta), .Titulo = "Descripcion", .TipoDato = AlbeNor.TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Left, .AutoAncho = True},
           New ColumnaGrilla With {.Dato = NameOf(BalanceGeneral.SaNivel4), .Titulo = " ", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Right},
           New ColumnaGrilla With {.Dato = NameOf(BalanceGeneral.SaNivel3), .Titulo = " ", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Right},
           New ColumnaGrilla With {.Dato = NameOf(BalanceGeneral.SaNivel2), .Titulo = " ", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Right},
           New ColumnaGrilla With {.Dato = NameOf(BalanceGeneral.SaNivel01), .Titulo = " ", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Right},
           New ColumnaGrilla With {.Dato = NameOf(BalanceGeneral.Nivel), .Titulo = " ", .TipoDato = AlbeNor.TipoDatoGrilla.Moneda, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = System.Windows.HorizontalAlignment.Right, .Visible = False}
       }

        ' Any columns already on the grid are kept but placed after the balance columns, and the
        ' whole list is assigned back so the grid sees a new column set.
        For Each col As ColumnaGrilla In gridBalanceGeneral.Columnas
            listaColumnas.Add(col)
        Next
        gridBalanceGeneral.Columnas = listaColumnas

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()

    End Sub


    ''' <summary>
    ''' Joins every loaded account code with commas in list order, duplicates included;
    ''' ConsultarImprimir sends this string to the notes query.
    ''' </summary>
    Private Function ObtenerCodigosCuentas() As String

        Dim separador = ","
        Return String.Join(separador, Me.listaBalanceGeneral.Select(Function(d) d.CodCta))

    End Function

    Private Sub GridBalanceGeneral_DisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs)

        ' Applies only to the four balance amount columns; other columns keep their normal text.
        If e.Column.FieldName = "SaNivel01" Or e.Column.FieldName = "SaNivel2" Or e.Column.FieldName = "SaNivel4" Or e.Column.FieldName = "SaNivel3" Then

            If Not IsNothing(e.Value) Then
                ' A zero amount is shown as blank so only accounts with a balance at that level
                ' show a figure; a Nothing value keeps the grid's default text.
                If e.Value = 0 Then
                    e.DisplayText = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Oficina defaults to Nothing, which for a Byte is 0.
    ''' </summary>
    Private Sub CalcularSaldos(mesCorte As Integer, Optional Oficina As Byte = Nothing)
        ' listaBalanceGeneral is the ListaBalanceGeneral property, as Visual Basic names are
        ' case-insensitive; with an empty list the cards keep their previous text.
        If Not IsNothing(listaBalanceGeneral) Then
            If listaBalanceGeneral.Count > 0 Then
                ' Assets are the level 0 rows with Sec 1, liabilities the level 0 rows with Sec 3,
                ' and equity the level 1 rows with Sec 5.
                Dim totActivos As Decimal = listaBalanceGeneral.Where(Function(a) a.Nivel = 0 And a.Sec = 1).Sum(Function(d) d.Saldo)
                Dim totPasivos As Decimal = listaBalanceGeneral.Where(Function(a) a.Nivel = 0 And a.Sec = 3).Sum(Function(d) d.Saldo)
                Dim totPatrimonio As Decimal = listaBalanceGeneral.Where(Function(a) a.Nivel = 1 And a.Sec = 5).Sum(Function(d) d.Saldo)
                ' Totals are shown as magnitudes, so a credit-signed sum of -1500.25 is displayed
                ' as $1,500.25.
                If totActivos < 0 Then totActivos *= -1
                If totPasivos < 0 Then totPasivos *= -1
                If totPatrimonio < 0 Then totPatrimonio *= -1
                ' The profit or loss figure comes from a separate query for the same month and
                ' office rather than from the grid rows.
                Dim res = GetResultadoPyG(mesCorte, Oficina)
                lbTotalActivos.Text = totActivos.ToString("$#,##0.00")
                lbTotalPasivos.Text = totPasivos.ToString("$#,##0.00")
                lbTotalPatrimonio.Text = totPatrimonio.ToString("$#,##0.00")
                ' The result keeps its sign; with this single-section format 1234.5 shows as
                ' $1,234.50 and -1234.5 as -$1,234.50.
                lbResultado.Text = res.Item2.ToString("$#,##0.00")
                ' A positive result gets the first brush, while zero or a loss gets the second.
                If res.Item2 > 0 Then
                    cardResultado.Background = CType(New BrushConverter().ConvertFromString("#81FF79"), SolidColorBrush)
                Else
                    cardResultado.Background = CType(New BrushConverter().ConvertFromString("#FA5C35"), SolidColorBrush)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets filters, grid and cards. The month goes to the current calendar month, while load
    ''' uses the working date's month. The list is replaced so the notes and print actions see Count
    ''' = 0 and do nothing.
    ''' </summary>
    Private Sub Limpiar()
        cbxNivel.SelectedItem = Nothing
        cbxMesCorte.ValordelControl = Date.Now.Month
        txbOficina.ValordelControl = ""
        listaBalanceGeneral = New List(Of BalanceGeneral)
        gridBalanceGeneral.Datos = Nothing
        lbResultado.Text = ""
        lbTotalActivos.Text = ""
        lbTotalPasivos.Text = ""
        lbTotalPatrimonio.Text = ""
        cardResultado.Background = Brushes.White
        cbxNivel.Enfocar()

    End Sub


    Private Sub CbxMesCorte_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter on an empty month fills the current month before moving focus to the consult
            ' button, so a consult can follow straight from the keyboard.
            If (String.IsNullOrWhiteSpace(cbxMesCorte.ValordelControl)) Then
                cbxMesCorte.ValordelControl = Date.Now.Month
            End If
            Helpers.EnfocarControlAsync(btnConsultar)
        End If

    End Sub

    Private Sub BtnVerNotas_Click(sender As Object, e As RoutedEventArgs)
        If listaBalanceGeneral.Count > 0 Then

            ' Expects the clicked button's Tag to hold the grid row's BalanceGeneral; the Tag is
            ' read late-bound.
            Dim Cuenta As BalanceGeneral = sender.tag
            ' The popup receives the account and the month currently in the combo, which may
            ' differ from the month of the last consult.
            Dim frm As New frmPopUpConsultaNotaEstadoFinanciero With {.Estado = TipoEstadoFinanciero.BalanceGeneral, .Cuenta = Cuenta.CodCta, .NomCuenta = Cuenta.NomCta, .MesNota = cbxMesCorte.ValordelControl, .EstadoFinanciero = TipoEstadoFinanciero.BalanceGeneral}
            PeldenixVentana.Mostrar(frm, "Notas de un Estado Financiero", Me, 450, 650, False, False, 0, Windows.SizeToContent.Manual)
        End If

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub CbxNivel_SaleControl(sender As Object, e As EventArgs)
        ' Leaving the level combo empty defaults it to level "2".
        If (String.IsNullOrWhiteSpace(cbxNivel.ValordelControl)) Then
            cbxNivel.ValordelControl = "2"
        End If
    End Sub
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If (String.IsNullOrWhiteSpace(txbOficina.ValordelControl)) Then
            ' Leaving the office empty defaults it to the office the session logged in with.
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If
    End Sub

    ''' <summary>
    ''' The Boolean result is discarded; the Async Sub only exists so the handler can await the
    ''' query.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Dim c = Await Consultar()
    End Sub
    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        Dim c = Await ConsultarImprimir()

    End Sub

    Private Async Function Consultar() As Task(Of Boolean)
        ' The old list is dropped before validation, so a failed consult still disables notes and
        ' printing until a new one succeeds.
        listaBalanceGeneral = New List(Of BalanceGeneral)
        btnConsultar.IsEnabled = False
        Dim Error1 = False

        Dim bal = New With {.Nivel = 0, .Oficina = 0, .Mes = 0}
        ' A failed parse leaves 0, so an unparsable level or month is flagged the same way as a
        ' missing one; an office of 0 is not treated as an error.
        Dim esNumero = Integer.TryParse(cbxNivel.SelectedValue, bal.Nivel)
        Dim esOficina = Integer.TryParse(txbOficina.ValordelControl, bal.Oficina)
        Dim esMes = Integer.TryParse(cbxMesCorte.SelectedValue, bal.Mes)

        ' The colon joins two statements under the single-line If, so both the control flag and
        ' Error1 are set only when the value is 0.
        If bal.Nivel = 0 Then cbxNivel.TieneErrorControl = True : Error1 = True
        If bal.Mes = 0 Then cbxMesCorte.TieneErrorControl = True : Error1 = True


        If Not Error1 Then
            PeldenixCargando.SetCargando(Me, "Consultando Datos...")
            ' The query runs on a worker thread while the loading overlay blocks the control; the
            ' grid is touched only after the await returns on the UI thread.
            Dim t = Await Task.Run(Function() GetBalanceGeneral(bal.Mes, bal.Oficina, bal.Nivel))
            PeldenixCargando.RemoveCargando(Me)
            ' Only a Nothing list counts as no data; an empty list is still bound and leaves the
            ' total cards unchanged.
            If Not IsNothing(t.Item2) Then
                Me.listaBalanceGeneral = t.Item2
                gridBalanceGeneral.Datos = Me.listaBalanceGeneral
                ' CByte narrows the office code and raises OverflowException for a value outside
                ' 0–255.
                CalcularSaldos(bal.Mes, CByte(bal.Oficina))
            Else
                PeldenixMensaje.Mostrar("No existe Datos para Mostrar", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Limpiar()
            End If

        End If
        ' The button is re-enabled on every path, including validation failures.
        btnConsultar.IsEnabled = True
        Return True

    End Function

    ''' <summary>
    ''' Re-reads the level, office and month from the controls, so values changed since the last
    ''' consult are the ones printed.
    ''' </summary>
    Private Async Function ConsultarImprimir() As Task(Of Boolean)
        If listaBalanceGeneral.Count > 0 Then
            Dim Error1 = False
            ' Nullable .Value is read directly, so each check box must hold True or False here.
            Dim incluyeFirmasFinanciero = chxIncluyeFirmas.IsChecked.Value
            Dim conNotas = chxIncluyeNotas.IsChecked.Value
            Dim listaNotas As New List(Of NotasEstadosFinancieros)
            Dim bal = New With {.Nivel = 0, .Oficina = 0, .Mes = 0}
            Dim esNumero = Integer.TryParse(cbxNivel.SelectedValue, bal.Nivel)
            Dim esOficina = Integer.TryParse(txbOficina.ValordelControl, bal.Oficina)
            Dim esMes = Integer.TryParse(cbxMesCorte.SelectedValue, bal.Mes)

            If bal.Nivel = 0 Then cbxNivel.TieneErrorControl = True : Error1 = True
            If bal.Mes = 0 Then cbxMesCorte.TieneErrorControl = True : Error1 = True

            ' Notes are fetched first, for the codes of all loaded accounts; a failed notes query
            ' sets Error1 and stops the report.
            If conNotas Then

                Dim codigosCtas = ObtenerCodigosCuentas()

                PeldenixCargando.SetCargando(Me, "Cargando Notas a los Estados Financieros...")
                Dim t = Await Task.Run(Function() GetNotasEstadosFinancieros(codigosCtas, bal.Mes, TipoEstadoFinanciero.BalanceGeneral))
                PeldenixCargando.RemoveCargando(Me)
                If t.Item1.Resultado = ApiEstado.OK Then
                    listaNotas = t.Item2
                Else
                    PeldenixMensaje.Mostrar(t.Item1.DetalleTexto, "Error cargando Notas", MessageBoxButton.OK, MessageBoxImage.Error)
                    Error1 = True
                End If
            End If
            If Not Error1 Then

                PeldenixCargando.SetCargando(Me, "Consultando Balance por niveles...")
                ' The report uses a separate by-level balance query, not the grid list, which only
                ' decides whether printing is allowed.
                Dim baln = Await Task.Run(Function() GetBalanceGeneralNiveles(bal.Mes, bal.Oficina, bal.Nivel))
                PeldenixCargando.RemoveCargando(Me)
                If baln.Item1.Resultado = ApiEstado.OK Then
                    PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
                    ' The report is built on a worker thread with the session's report settings
                    ' and the fetched notes, which stay an empty list when notes are not
                    ' requested.
                    Dim rptBalanceGeneral = Await Task.Run(Function() ReportControllerContabilidad.GetRptBalanceGeneral(bal.Mes, bal.Oficina, bal.Nivel, incluyeFirmasFinanciero, baln.Item2, Parametros.GetReportSesion(), listaNotas))
                    PeldenixCargando.RemoveCargando(Me)
                    PeldenixRptVisualizar.PrevisualizarReporte(rptBalanceGeneral, Nothing, True)
                Else
                    PeldenixMensaje.Mostrar(baln.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If

        End If

        Return True
    End Function


    ''' <summary>
    ''' Setup order matters: DataContext first so bindings resolve, columns before row conditions,
    ''' and the observer attached only after both lookup lists have loaded.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            Me.DataContext = Me
            CargarImagenesBotones()
            CrearGrillaBalanceGeneral()
            cbxMesCorte.ItemsSource = Parametros.ListaMeses
            cbxMesCorte.ValordelControl = Parametros.FechaTrabajo.Month
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas")

            Await CargarListaOficinas()
            ' Reuses the same loading overlay and only changes its message between the two loads.
            PeldenixCargando.SetText("Cargando Cuentas", Me)

            Await CargarListaPlanDeCuentas()
            PeldenixCargando.RemoveCargando(Me)
            CrearCondicionesGrilla()
            Observable.Attach(Me)
            cbxNivel.Enfocar()
            cargoForm = True

        End If


    End Sub

    ''' <summary>
    ''' Called by Observable on change events; only account and office updates reload a lookup, and
    ''' other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaPlanDeCuentas()

            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()

        End Select
    End Sub

    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        ' The office list becomes the data source for the office selector, replacing any earlier
        ' list.
        Dim t = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        txbOficina.ListaDatos = t.Item2
        Return True

    End Function

    Private Async Function CargarListaPlanDeCuentas() As Task(Of Boolean)
        ' Every filter is left empty, except the single 0 argument, so the full chart of accounts
        ' is requested.
        Dim t = Await Task.Run(Function() GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        ' The result tuple is checked for Nothing, but its list is used directly, so the lookup
        ' assumes the query returns a list.
        If Not IsNothing(t) Then
            If t.Item2.Count > 0 Then
                'inicio validacion de cuenta resumen
                Dim CuentaUtilidad As List(Of PlanDeCuentas)
                Dim CuentaPerdida As List(Of PlanDeCuentas)

                If Not String.IsNullOrWhiteSpace(Parametros.EmpresaIngreso.CuentaUtilidad) Then

                    ' Only the first account whose code matches the company's configured profit
                    ' account is shown, as "code  name" with two spaces between.
                    CuentaUtilidad = t.Item2.Where(Function(a) a.Codigo = Parametros.EmpresaIngreso.CuentaUtilidad).ToList
                    If CuentaUtilidad.Count > 0 Then txbCuentaUtilidad.ValordelControl = CuentaUtilidad(0).Codigo & "  " & CuentaUtilidad(0).NombreCuenta
                End If


                ' The loss account follows the same rule; if no account matches, the box keeps its
                ' previous text.
                If Not String.IsNullOrWhiteSpace(Parametros.EmpresaIngreso.CuentaPerdida) Then
                    CuentaPerdida = t.Item2.Where(Function(a) a.Codigo = Parametros.EmpresaIngreso.CuentaPerdida).ToList
                    If CuentaPerdida.Count > 0 Then txbCuentaPerdida.ValordelControl = CuentaPerdida(0).Codigo & "  " & CuentaPerdida(0).NombreCuenta

                End If

            End If

        End If
        Return True
    End Function


End Class
