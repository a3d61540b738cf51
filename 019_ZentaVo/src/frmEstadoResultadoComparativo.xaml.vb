' A WPF user control that shows a comparative income statement. The user picks office, account
' level, year and two month ranges; the consult button fetches rows from the accounting API, binds
' them to the grid and fills two sets of summary cards, one for the cut period and one for the
' comparison period. ListaResultados is the shared state: BtnConsultar_Click writes it, while
' CalcularSaldos and the report button read it through the grid. Setup runs once in
' UserControl_Loaded. It sets the combos, columns and row styles, loads the offices and then
' attaches to Observable so that office updates refresh the office list.
Imports DevExpress.Xpf.Grid
Imports ZalvaBex
Imports AlbeNor
Imports System.ComponentModel
Imports ElreNor
Imports DevExpress.XtraPrinting
Imports MelnoLia
Imports System.Windows.Media.Animation
Imports VelraRo

Public Class frmEstadoResultadoComparativo
    Implements IObserver

#Region "Permisos"
    ''' <summary>
    ''' Permission-tagged flag. On load the office box becomes read-only when it is False.
    ''' </summary>
    <PermisoSistema(2280)> Private ModificarOficina As Boolean = True
#End Region

    ''' <summary>
    ''' Rows from the last successful query. Limpiar swaps in an empty list, which makes
    ''' CalcularSaldos do nothing until the next query.
    ''' </summary>
    Dim ListaResultados As New List(Of EstadoResultados)

    ''' <summary>
    ''' Set at the end of UserControl_Loaded so that later Loaded events skip the setup and don't
    ''' attach the observer a second time.
    ''' </summary>
    Dim cargoForm As Boolean

    ''' <summary>
    ''' Column captions built by CrearGrillaEstadoResultadoComp. BtnInforme_Click declares a local
    ''' FechaCorte that hides this field.
    ''' </summary>
    Dim FechaCorte As String
    Dim FechaComparacion As String

#Region "Load"
    Private Sub CargarImagenesBotones()
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Rebuilds every column, so the captions follow the current "Hasta" month selections. Month
    ''' values are 1-based, so month 3 reads ListaMeses(2).Nombre and gives "&lt;name&gt; -
    ''' &lt;year&gt;". The cut caption uses txbAño, but the comparison caption always uses the
    ''' working date's year.
    ''' </summary>
    Private Sub CrearGrillaEstadoResultadoComp()
        Dim Lista As New ListaColumnaGrilla

        Dim FechaDesde = Parametros.ListaMeses(cbxMesHasta.ValordelControl - 1).Nombre
        Dim FechaComparacionDesde = Parametros.ListaMeses(cbxMesComparaHasta.ValordelControl - 1).Nombre
        Dim Ano = txbAño.ValordelControl
        FechaCorte = $"{FechaDesde} - {Ano}"
        FechaComparacion = $"{FechaComparacionDesde} - {Parametros.FechaTrabajo.Year}"

        ' Dato values are EstadoResultados property names. CalcularSaldos also reads Saldo0 and
        ' Saldo1 directly from those objects.
        Lista.Add(New ColumnaGrilla With {.Dato = "CodCta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Lista.Add(New ColumnaGrilla With {.Dato = "NomCta", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Lista.Add(New ColumnaGrilla With {.Dato = "Saldo0", .Titulo = FechaCorte, .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Lista.Add(New ColumnaGrilla With {.Dato = "Saldo1", .Titulo = FechaComparacion, .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Lista.Add(New ColumnaGrilla With {.Dato = "Variacion", .Titulo = "Variación", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Lista.Add(New ColumnaGrilla With {.Dato = "PorVar", .Titulo = "% Variación", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .FormatoDato = "0.00"})

        gridEstadoResultadoComp.Columnas = Lista
    End Sub

    ''' <summary>
    ''' Row styles keyed on the Nivel field: level 1 rows are bold white on black at 16pt, and level
    ''' 2 rows are demi-bold black on light gray at 14pt. Other levels keep the grid default. This
    ''' is called only from the guarded load, so conditions are not added twice.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()

        Dim condicionNivel1 As New DevExpress.Xpf.Grid.FormatCondition
        condicionNivel1.ApplyToRow = True
        condicionNivel1.FieldName = "Nivel"
        condicionNivel1.ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
        condicionNivel1.Value1 = 1

        Dim formatoCondicionNivel1 As New DevExpress.Xpf.Core.ConditionalFormatting.Format
        formatoCondicionNivel1.FontWeight = FontWeights.Bold
        formatoCondicionNivel1.Background = Brushes.Black
        formatoCondicionNivel1.Foreground = Brushes.White
        formatoCondicionNivel1.FontSize = 16
        condicionNivel1.Format = formatoCondicionNivel1

        Dim condicionNivel2 As New DevExpress.Xpf.Grid.FormatCondition
        condicionNivel2.ApplyToRow = True
        condicionNivel2.FieldName = "Nivel"
        condicionNivel2.ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
        condicionNivel2.Value1 = 2

        Dim formatoCondicionNivel2 As New DevExpress.Xpf.Core.ConditionalFormatting.Format
        formatoCondicionNivel2.FontWeight = FontWeights.DemiBold
        formatoCondicionNivel2.Background = Brushes.LightGray
        formatoCondicionNivel2.Foreground = Brushes.Black
        formatoCondicionNivel2.FontSize = 14
        condicionNivel2.Format = formatoCondicionNivel2

        Me.gridEstadoResultadoComp.FormatoCondiciones.Add(condicionNivel1)
        Me.gridEstadoResultadoComp.FormatoCondiciones.Add(condicionNivel2)

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Fills the summary cards from level-1 rows only. Account code "4" is summed as income, "5" as
    ''' expenses and "6" as costs, once over Saldo0 (cut period) and once over Saldo1 (comparison
    ''' period). An empty list leaves the cards untouched.
    ''' </summary>
    Private Sub CalcularSaldos()
        If ListaResultados.Count > 0 Then
            Try

                Dim Ano = txbAño.ValordelControl
                Dim FechaDesde = Parametros.ListaMeses(cbxMesHasta.ValordelControl - 1).Nombre
                Dim FechaComparacionDesde = Parametros.ListaMeses(cbxMesComparaHasta.ValordelControl - 1).Nombre

                'Saldos Corte 
                Dim TotalIngreso = (From G In ListaResultados Where G.Nivel = 1 And G.CodCta = "4" Select G.Saldo0).Sum
                Dim TotalGastos = (From G In ListaResultados Where G.Nivel = 1 And G.CodCta = "5" Select G.Saldo0).Sum
                Dim TotalCostos = (From G In ListaResultados Where G.Nivel = 1 And G.CodCta = "6" Select G.Saldo0).Sum
                'Saldo comparativo 
                Dim TotalIngresoComp = (From G In ListaResultados Where G.Nivel = 1 And G.CodCta = "4" Select G.Saldo1).Sum
                Dim TotalGastosComp = (From G In ListaResultados Where G.Nivel = 1 And G.CodCta = "5" Select G.Saldo1).Sum
                Dim TotalCostosComp = (From G In ListaResultados Where G.Nivel = 1 And G.CodCta = "6" Select G.Saldo1).Sum

                ' Every total is made non-negative before the subtraction, so the result does not
                ' depend on the sign in which balances are stored. Example: income -1000, expenses
                ' 300 and costs 200 give 1000 - 300 - 200 = 500.
                If TotalIngreso < 0 Then
                    TotalIngreso = TotalIngreso * (-1)
                End If
                If TotalGastos < 0 Then
                    TotalGastos = TotalGastos * (-1)
                End If
                If TotalCostos < 0 Then
                    TotalCostos = TotalCostos * (-1)
                End If
                If TotalIngresoComp < 0 Then
                    TotalIngresoComp = TotalIngresoComp * (-1)
                End If
                If TotalGastosComp < 0 Then
                    TotalGastosComp = TotalGastosComp * (-1)
                End If
                If TotalCostosComp < 0 Then
                    TotalCostosComp = TotalCostosComp * (-1)
                End If

                Dim TotalResultado = TotalIngreso - TotalGastos - TotalCostos
                Dim TotalResultadoComp = TotalIngresoComp - TotalGastosComp - TotalCostosComp

                '-----------------Resultado------------------------
                LbMeshasta.Text = FechaDesde & " - " & Ano

                LbMesHastaComp.Text = FechaComparacionDesde & " - " & Parametros.FechaTrabajo.Year

                '-----------Saldos del periodo------------------------
                lbTotalGastos.Text = TotalGastos.ToString("$#,##0.00")
                lbTotalGastosComp.Text = TotalGastosComp.ToString("$#,##0.00")

                LbTotalIngresos.Text = TotalIngreso.ToString("$#,##0.00")
                LbTotalIngresosComp.Text = TotalIngresoComp.ToString("$#,##0.00")

                IbTotalCostos.Text = TotalCostos.ToString("$#,##0.00")
                IbTotalCostosComp.Text = TotalCostosComp.ToString("$#,##0.00")

                lbResultado.Text = TotalResultado.ToString("$#,##0.00")
                lbResultadoComp.Text = TotalResultadoComp.ToString("$#,##0.00")

                ' A card turns green only when its result is strictly greater than zero; zero or a
                ' loss gives red. IIf evaluates both brush conversions every time.
                cardResultado.Background = IIf(TotalResultado > 0, New BrushConverter().ConvertFromString("#81FF79"), New BrushConverter().ConvertFromString("#FA5C35"))
                CardResultadoComp.Background = IIf(TotalResultadoComp > 0, New BrushConverter().ConvertFromString("#81FF79"), New BrushConverter().ConvertFromString("#FA5C35"))

            Catch ex As Exception
                ' Any exception is shown in a message box, and the labels already assigned keep
                ' their new text.
                PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Restores the same defaults that load sets: level "2", all four months set to the working
    ''' month, and the login office. The year is left empty; txbAño_SaleControl refills it when
    ''' focus leaves the box. Grid data is cleared but the columns stay, and btnInforme keeps its
    ''' current state.
    ''' </summary>
    Private Sub Limpiar()
        ListaResultados = New List(Of EstadoResultados)

        cbxNivel.ValordelControl = "2"

        txbAño.ValordelControl = Nothing
        cbxMesDesde.ValordelControl = Parametros.FechaTrabajo.Month
        cbxMesHasta.ValordelControl = Parametros.FechaTrabajo.Month

        cbxMesComparaDesde.ValordelControl = Parametros.FechaTrabajo.Month
        cbxMesComparaHasta.ValordelControl = Parametros.FechaTrabajo.Month

        gridEstadoResultadoComp.Datos = Nothing

        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

        cardResultado.Background = Brushes.White
        CardResultadoComp.Background = Brushes.White
        LbTotalIngresos.Text = ""
        LbTotalIngresosComp.Text = ""
        lbTotalGastos.Text = ""
        lbTotalGastosComp.Text = ""
        IbTotalCostos.Text = ""
        IbTotalCostosComp.Text = ""
        lbResultado.Text = ""
        lbResultadoComp.Text = ""
    End Sub

#End Region

#Region "Consultas"

    ''' <summary>
    ''' An empty year falls back to the working year when focus leaves, so the non-blank check in
    ''' BtnConsultar_Click can pass.
    ''' </summary>
    Private Sub txbAño_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbAño.ValordelControl) Then
            txbAño.ValordelControl = Parametros.FechaTrabajo.Year
        End If
    End Sub

    Private Sub txbAño_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter moves focus to the consult button instead of running the query directly.
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    ''' <summary>
    ''' Fetches the offices on a worker thread. On an API error it shows the detail text and keeps
    ''' the previous list. It returns True in both cases, so callers cannot detect a failure.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim respuestaOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If respuestaOficinas.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = respuestaOficinas.Item2
        Else
            PeldenixMensaje.Mostrar(respuestaOficinas.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' The API receives the combos' SelectedValue, while the captions and labels are built from
    ''' ValordelControl of the same combos.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)

        Dim Nivel = cbxNivel.SelectedValue
        Dim CodOficina = txbOficina.ValordelControl
        Dim FechaDesde = cbxMesDesde.SelectedValue
        Dim FechaHasta = cbxMesHasta.SelectedValue

        Dim FechaComparaDesde = cbxMesComparaDesde.SelectedValue
        Dim FechaComparaHasta = cbxMesComparaHasta.SelectedValue

        Dim Ano = txbAño.ValordelControl
        Dim Estado As Boolean = True

        ' Both fields are checked before stopping, so the office and the year can be flagged
        ' together. If either is blank, nothing else runs.
        If String.IsNullOrWhiteSpace(CodOficina) Then
            txbOficina.TieneErrorControl = True
            Estado = False
        End If

        If String.IsNullOrWhiteSpace(Ano) Then
            txbAño.TieneErrorControl = True
            Estado = False
        End If

        If Estado Then
            ' The loading overlay covers only the API call and is removed before the response is
            ' checked, on success or error.
            PeldenixCargando.SetCargando(Me, "Consultando...")
            Dim ResultadoApi = Await Task.Run(Function() ApiContabilidad.GetEstadoResultadoComparativo(FechaDesde, FechaHasta, CodOficina, Nivel, FechaComparaDesde, FechaComparaHasta, Ano))
            PeldenixCargando.RemoveCargando(Me)

            If ResultadoApi.Item1.Resultado = ApiEstado.OK Then

                ' Columns are rebuilt before binding so the period captions match the query just
                ' run.
                CrearGrillaEstadoResultadoComp()

                ListaResultados = ResultadoApi.Item2

                ' Only a non-empty result is bound, and only then does CalcularSaldos run.
                If ListaResultados.Count > 0 Then
                    gridEstadoResultadoComp.Datos = ListaResultados
                    CalcularSaldos()

                    btnInforme.IsEnabled = True

                Else 'Not ListaResultados.Count > 0
                    ' An empty result clears the grid and the label texts but leaves the card
                    ' backgrounds as they were.
                    gridEstadoResultadoComp.Datos = Nothing
                    LbTotalIngresos.Text = ""
                    LbTotalIngresosComp.Text = ""

                    lbTotalGastos.Text = ""
                    lbTotalGastosComp.Text = ""

                    IbTotalCostos.Text = ""
                    IbTotalCostosComp.Text = ""

                    lbResultado.Text = ""
                    lbResultadoComp.Text = ""
                    btnInforme.IsEnabled = True

                End If

            Else
                PeldenixMensaje.Mostrar(ResultadoApi.Item1.DetalleTexto, "Error Generando el Balance Comparativo", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            ' Runs after both success and API error, so focus always returns to the consult button
            ' after a query.
            btnConsultar.IsEnabled = True
            btnConsultar.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Builds the report from the rows currently in the grid, using the signature and account-code
    ''' checkboxes. Its captions join month and year with "-" and no spaces. As in the grid, the
    ''' comparison year comes from the working date.
    ''' </summary>
    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        Dim CallBackFirma = chbIncluirFirmas.IsChecked
        Dim CallBackIncluyeCodCta = chxIncluyeCodCuenta.IsChecked
        Dim Nivel = cbxNivel.SelectedValue
        Dim CodOficina = txbOficina.ValordelControl
        Dim FechaDesde = cbxMesDesde.SelectedValue
        Dim FechaHasta = cbxMesHasta.SelectedValue
        Dim FechaCorte = Parametros.ListaMeses(cbxMesHasta.ValordelControl - 1).Nombre & "-" & txbAño.ValordelControl
        Dim FechaCompara = Parametros.ListaMeses(cbxMesComparaHasta.ValordelControl - 1).Nombre & "-" & Parametros.FechaTrabajo.Year

        If Not IsNothing(gridEstadoResultadoComp.Datos) Then


            ' Datos is only ever assigned ListaResultados or Nothing, so this cast yields the same
            ' list objects the grid shows.
            Dim lista = CType(gridEstadoResultadoComp.Datos, List(Of EstadoResultados))
            Dim Resultado As (ApiResponse, List(Of EstadoResultados))

            ' Copies the cut-period balance into Saldo on those shared objects, which also changes
            ' the rows held in ListaResultados. The list then goes through
            ' GetEstadoResultadoNiveles with zero arguments, and that call's returned list is what
            ' the report receives.
            For Each item In lista
                item.Saldo = item.Saldo0
            Next

            PeldenixCargando.SetCargando(Me, "Consultando Estado Resultados...")
            Resultado = Await Task.Run(Function() ApiContabilidad.GetEstadoResultadoNiveles(0, 0, 0, 0, lista))
            PeldenixCargando.RemoveCargando(Me)

            If Resultado.Item1.Resultado = ApiEstado.OK Then

                PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
                ' The report is built on a worker thread and previewed only when the level call
                ' succeeds. Otherwise the API detail is shown.
                Dim RptReporte = Await Task.Run(Function() ReportControllerContabilidad.GetRptEstadoResultadoEstandar(FechaDesde, FechaHasta, Nivel, CodOficina, CallBackFirma, CallBackIncluyeCodCta, Resultado.Item2, Parametros.GetReportSesion, True, FechaCorte, FechaCompara, Nothing))
                PeldenixCargando.RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(RptReporte, Nothing, True)
            Else
                PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

            End If
        End If


    End Sub

#Region "Inicio"

    ''' <summary>
    ''' Runs the setup once. Month combos get their ItemsSource before their values are set, the
    ''' grid columns exist before the row conditions are added, and the offices load before the
    ''' login office code is assigned to the office box.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then

            CargarImagenesBotones()

            cbxMesDesde.ItemsSource = Parametros.ListaMeses
            cbxMesHasta.ItemsSource = Parametros.ListaMeses

            cbxMesComparaDesde.ItemsSource = Parametros.ListaMeses
            cbxMesComparaHasta.ItemsSource = Parametros.ListaMeses

            txbAño.ValordelControl = Parametros.FechaTrabajo.Year

            cbxMesDesde.ValordelControl = Parametros.FechaTrabajo.Month
            cbxMesHasta.ValordelControl = Parametros.FechaTrabajo.Month

            cbxMesComparaDesde.ValordelControl = Parametros.FechaTrabajo.Month
            cbxMesComparaHasta.ValordelControl = Parametros.FechaTrabajo.Month

            CargarImagenesBotones()
            CrearGrillaEstadoResultadoComp()
            CrearCondicionesGrilla()

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarListaOficinas()

            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            PeldenixCargando.RemoveCargando(Me)

            ' From here on, UpdateFromObservable receives events from Observable.
            Observable.Attach(Me)

            cbxNivel.ValordelControl = "2"
            txbOficina.SoloLectura = Not ModificarOficina
            cbxNivel.Enfocar()
            ' Set last so that a Loaded event raised while the office load is still awaiting runs
            ' the setup again.
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarOficinas is handled, and it reloads the office list. Other event types are
    ''' ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()
        End Select
    End Sub

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Export runs only when the grid has data; after Limpiar or an empty result it does
        ' nothing.
        If Not IsNothing(gridEstadoResultadoComp.Datos) Then
            gridEstadoResultadoComp.ExportarExcel("ResultadoComparativo", Nothing)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Only the "Desde" month combos have this fallback: an empty month goes back to the working
    ''' month when focus leaves.
    ''' </summary>
    Private Sub cbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(cbxMesDesde.ValordelControl) Then
            cbxMesDesde.ValordelControl = Parametros.FechaTrabajo.Month
        End If
    End Sub

    Private Sub cbxMesComparaDesde_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(cbxMesComparaDesde.ValordelControl) Then
            cbxMesComparaDesde.ValordelControl = Parametros.FechaTrabajo.Month
        End If
    End Sub
#End Region
End Class
