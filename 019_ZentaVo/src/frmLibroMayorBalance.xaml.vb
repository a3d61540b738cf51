' Builds a ledger-and-balances screen for the working month, queried at a chosen account level.
' The screen shows the result in a grid with level-1 totals and conditional row styling, and lets
' the user print or export it. On first load the grid columns and the period label are set up. A
' query then calls the API off the UI thread and keeps the rows in ListaLibroMayorBalance, after
' which totals and formatting are applied and printing is enabled. The report is built from that
' stored list, so it reflects the last successful query, and changing the level combo runs a new
' query directly.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports MelnoLia
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Public Class frmLibroMayorBalance
    ''' <summary>
    ''' Rows from the last successful query, which CalcularSaldos and BtnInforme_Click read. It is
    ''' replaced only when a query returns Ok.
    ''' </summary>
    Dim ListaLibroMayorBalance As New List(Of BalancesPrueba)
    Dim AñoTrabajo As String
    Dim MesTrabajo As String
    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded, because a WPF Loaded event can fire again
    ''' when the control re-enters the visual tree.
    ''' </summary>
    Dim cargoForm As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub

        CargarImagenesFormulario()
        CrearGrillaLibroMayorBalance()

        ' The month name comes from the current culture's "MMMM" format. It is kept with the year
        ' for the grid title set after each query.
        MesTrabajo = Parametros.FechaTrabajo.ToString("MMMM")
        AñoTrabajo = Parametros.FechaTrabajo.ToString("yyyy")
        txbFechaCorte.ValordelControl = MesTrabajo & " - " & AñoTrabajo

        ' Default level is 4, the same fallback CbxNivel_PresionaTecla restores when the selection
        ' is blank.
        cbxNivel.SelectedValue = "4"
        cbxNivel.Enfocar()

        cargoForm = True
    End Sub

    Private Sub CargarImagenesFormulario()
        ' Pack URIs load these icons from the resources embedded in the AlbeNor assembly.
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaLibroMayorBalance()
        Dim Columnas As New ListaColumnaGrilla

        ' The Dato keys SA, DB, CR and SF are the BalancesPrueba properties that CalcularSaldos
        ' sums for the footer labels.
        Columnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "SA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "SF", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        grillaLibroMayorBalance.Columnas = Columnas

    End Sub

    ''' <summary>
    ''' Resets the grid and footer totals and disables print and export until the next successful
    ''' query.
    ''' </summary>
    Private Sub Limpiar()
        grillaLibroMayorBalance.Datos = Nothing
        grillaLibroMayorBalance.Titulo = "Libro Mayor y Balances"
        lbTotalSaldoAnterior.Text = Nothing
        lbTotalCreditos.Text = Nothing
        lbTotalDebitos.Text = Nothing
        lbTotalSaldoFinal.Text = Nothing
        btnInforme.IsEnabled = False
        btnExportar.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        ' The button stays disabled while the request runs, so a second click cannot start an
        ' overlapping query. It is re-enabled on both the Ok and the error path.
        btnConsultar.IsEnabled = False

        ' Only the month number and the selected level are sent. The year in the title comes from
        ' the same working date.
        Dim Mes As Integer = Parametros.FechaTrabajo.Month
        Dim Nivel As Object = cbxNivel.SelectedValue

        PeldenixCargando.SetCargando(Me, "Consultando...")
        ' Task.Run keeps the UI responsive during the call. Item1 of the tuple carries the status
        ' and Item2 the rows.
        Dim Respuesta As (ApiResponse, List(Of BalancesPrueba)) = Await Task.Run(Function() ApiContabilidad.GetLibroMayorBalance(Mes, Nivel))
        PeldenixCargando.RemoveCargando(Me)

        If Respuesta.Item1.Resultado = ApiEstado.Ok Then
            grillaLibroMayorBalance.Datos = Respuesta.Item2
            grillaLibroMayorBalance.Titulo = "Libro Mayor y Balances Mes " & MesTrabajo & " de " & AñoTrabajo
            ListaLibroMayorBalance = Respuesta.Item2
            CalcularSaldos()
            CrearCondicionesGrilla()
            btnExportar.IsEnabled = True
            btnInforme.IsEnabled = True
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto(), "Error Consultando el Libro", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        btnConsultar.IsEnabled = True
        btnConsultar.Focus()
    End Sub

    ''' <summary>
    ''' Totals add only rows whose Nivel is 1, so rows at other levels never change them. For
    ''' example, two level-1 rows with SF 100 and 250 show $350.00 in lbTotalSaldoFinal. The pattern
    ''' gives 1234.5 as $1,234.50 and a negative amount with a leading minus sign.
    ''' </summary>
    Private Sub CalcularSaldos()
        ' On an empty result the total labels are cleared.
        If ListaLibroMayorBalance.Count > 0 Then
            Dim SaldosAnt As Decimal = ListaLibroMayorBalance.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.SA)
            Dim Debitos As Decimal = ListaLibroMayorBalance.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.DB)
            Dim Creditos As Decimal = ListaLibroMayorBalance.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.CR)
            Dim SaldosFin As Decimal = ListaLibroMayorBalance.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.SF)

            lbTotalSaldoAnterior.Text = SaldosAnt.ToString("$#,##0.00")
            lbTotalDebitos.Text = Debitos.ToString("$#,##0.00")
            lbTotalCreditos.Text = Creditos.ToString("$#,##0.00")
            lbTotalSaldoFinal.Text = SaldosFin.ToString("$#,##0.00")
        Else
            lbTotalSaldoAnterior.Text = Nothing
            lbTotalDebitos.Text = Nothing
            lbTotalCreditos.Text = Nothing
            lbTotalSaldoFinal.Text = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds three row-level rules to the grid. Nivel 1 rows get a bold black background with white
    ''' text, Nivel 2 rows get a light gray background, and rows whose Remisionado is above 0 get
    ''' bold text on a yellow background.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim condicionFormatoCuentasNivel1 As New FormatCondition With {
            .ApplyToRow = True,
            .FieldName = "Nivel",
            .ValueRule = ConditionRule.Equal,
            .Value1 = 1,
            .Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.Black, .Foreground = Brushes.White, .FontSize = 12}
        }

        Dim condicionFormatoCuentasNivel2 As New FormatCondition With {
            .ApplyToRow = True,
            .FieldName = "Nivel",
            .ValueRule = ConditionRule.Equal,
            .Value1 = 2,
            .Format = New Format With {.FontWeight = FontWeights.DemiBold, .Background = Brushes.LightGray, .Foreground = Brushes.Black, .FontSize = 14}
        }

        Dim condicionFormatoMovimientoCompletoNoRemisionado As New FormatCondition With {
            .ApplyToRow = True,
            .FieldName = "Remisionado",
            .ValueRule = ConditionRule.Greater,
            .Value1 = 0,
            .Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.Yellow}
        }

        grillaLibroMayorBalance.FormatoCondiciones.Add(condicionFormatoCuentasNivel1)
        grillaLibroMayorBalance.FormatoCondiciones.Add(condicionFormatoCuentasNivel2)
        grillaLibroMayorBalance.FormatoCondiciones.Add(condicionFormatoMovimientoCompletoNoRemisionado)
    End Sub

    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        ' With no stored rows the click does nothing, which also covers the state right after the
        ' form opens.
        If ListaLibroMayorBalance.Count > 0 Then
            Dim ImprimeNomEmpresa As Boolean = chbImprimeNomEmpresa.IsChecked.Value
            Dim ImprimeNitEmp As Boolean = chbImprimeNitEmp.IsChecked.Value
            Dim ImprimeTituloInforme As Boolean = chbImprimeTituloInforme.IsChecked.Value
            Dim ImprimeNPagina As Boolean = chbImprimeNPagina.IsChecked.Value
            ' The starting page number is read even when page numbering is unchecked. In that case
            ' the panel holding it is collapsed.
            Dim NumeroInicial As Integer = CInt(txbNumeroInicial.ValordelControl)

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            ' The report is built on a background thread from the stored rows and the four print
            ' options. It is then shown in a preview once the loading overlay is removed.
            Dim Reporte As XtraReport = Await Task.Run(Function() ReportControllerContabilidad.GetRptLibroMayorBalance(CType(Parametros.GetReportSesion(), ReportSesionInfo), ListaLibroMayorBalance, ImprimeNomEmpresa, ImprimeTituloInforme, ImprimeNitEmp, ImprimeNPagina, NumeroInicial))
            PeldenixCargando.RemoveCargando(Me)

            PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' The starting-number panel is visible only while page numbering is checked, and focus moves
    ''' to it so the value can be typed at once.
    ''' </summary>
    Private Sub ChbImprimeNPagina_Checked(sender As Object, e As RoutedEventArgs)
        pnlNumeroInicial.Visibility = Visibility.Visible
        AlbeNor.Helpers.EnfocarControlAsync(txbNumeroInicial)
    End Sub

    Private Sub ChbImprimeNPagina_Unchecked(sender As Object, e As RoutedEventArgs)
        pnlNumeroInicial.Visibility = Visibility.Collapsed
    End Sub

    Private Sub CbxNivel_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter on a blank level selection restores level 4 before focus moves to the query
            ' button.
            If String.IsNullOrWhiteSpace(cbxNivel.SelectedValue) Then
                cbxNivel.SelectedValue = "4"
            End If
            AlbeNor.Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    Private Sub CbxNivel_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' Every selection change runs a full query, exactly as a click on the query button would.
        BtnConsultar_Click(sender, e)
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports the grid's current contents under a fixed file name.
        grillaLibroMayorBalance.ExportarExcel("LibroMayoryBalance.xlsx", Nothing)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
