' Runs a query screen for an income statement. It takes a month range, an office and an account
' level, shows the returned rows in a grid with rows formatted by level, and puts totals into
' summary labels. It can also build a printable report that optionally includes notes. The list
' listaEstadoResultado is shared state: it is the grid's data, the source of the totals and of the
' account codes sent for notes, and the guard for viewing notes and printing. The Loaded handler
' must run first; it sets up combos, offices, columns and formats, subscribes to Observable and
' sets cargoForm, which later level changes rely on to trigger a new query.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Public Class frmEstadoDeResultado
    Implements IObserver

#Region "Atributos"
    ''' <summary>
    ''' Replaced, not edited, by each successful query and by Limpiar, so any code holding the old
    ''' reference keeps the previous result.
    ''' </summary>
    Private listaEstadoResultado As New List(Of EstadoResultados)
    ''' <summary>
    ''' Starts True; the Loaded handler uses it to make the office box read-only when it is False.
    ''' </summary>
    <PermisoSistema(2280)>
    Private ModificarOficina As Boolean = True
    ''' <summary>
    ''' Set True only at the end of the first Loaded run. It makes later Loaded events skip setup,
    ''' and it keeps level selection changes from querying before the controls are ready.
    ''' </summary>
    Private cargoForm As Boolean = False
#End Region

#Region "Procedimientos"

    ''' <summary>
    ''' Builds the amount columns from the deepest level down to level 1, then appends whatever
    ''' columns the grid already holds. For nivel 4 the order is Cuenta, Descripcion, Nivel [3,4,5],
    ''' Nivel [2], Nivel [1] and the hidden Nivel column. For nivel 2 the Nivel [3,4,5] column is
    ''' left out, and for nivel 1 only Nivel [1] remains among the amounts.
    ''' </summary>
    Private Sub CrearGrillaEstadoResultado(nivel As Integer)
        Dim listColGrilla As New ListaColumnaGrilla
        listColGrilla.Add(New ColumnaGrilla With {.Dato = "CodCta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        listColGrilla.Add(New ColumnaGrilla With {.Dato = "NomCta", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        If nivel > 2 Then
            listColGrilla.Add(New ColumnaGrilla With {.Dato = "SaNivel345", .Titulo = "Nivel [3,4,5]", .Ancho = 150, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        End If
        If nivel > 1 Then
            listColGrilla.Add(New ColumnaGrilla With {.Dato = "SaNivel2", .Titulo = "Nivel [2]", .Ancho = 150, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        End If
        listColGrilla.Add(New ColumnaGrilla With {.Dato = "SaNivel01", .Titulo = "Nivel [1]", .Ancho = 150, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' Kept hidden because the row formats in CrearCondicionesGrilla match on this field.
        listColGrilla.Add(New ColumnaGrilla With {.Dato = "Nivel", .Titulo = " ", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Visible = False})

        ' Si hay alguna otra columna en la grilla, aquella que no esta dentro de las asignadas aqui, se le agrega a la lista de columnas
        ' esto hace que no se borren columnas de la grilla que no se configuran aqui.
        For Each columna As ColumnaGrilla In gridEstadoResultado.Columnas
            ' Consultar calls LimpiaColumnasGrilla just before this method, so only the "Notas"
            ' columns survive to be appended here, and they end up after the amount columns.
            listColGrilla.Add(columna)
        Next
        gridEstadoResultado.Columnas = listColGrilla
    End Sub

    ''' <summary>
    ''' Meant to run once, from Loaded; each call adds three more conditions to the grid. Level 1
    ''' rows get a black background with white 16pt bold text, level 2 rows get light gray with 14pt
    ''' text, and rows whose Remisionado is above 0 are highlighted yellow.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()
        Dim Formato1 As New FormatCondition With {.ApplyToRow = True, .FieldName = "Nivel", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = 1}
        Formato1.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = Windows.FontWeights.Bold, .Background = Brushes.Black, .Foreground = Brushes.White, .FontSize = 16}
        Dim Formato2 As New FormatCondition With {.ApplyToRow = True, .FieldName = "Nivel", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = 2}
        Formato2.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = Windows.FontWeights.DemiBold, .Background = Brushes.LightGray, .Foreground = Brushes.Black, .FontSize = 14}
        Dim Formato3 As New FormatCondition With {.ApplyToRow = True, .FieldName = "Remisionado", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater, .Value1 = 0}
        Formato3.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = Windows.FontWeights.Bold, .Background = Brushes.Yellow}
        gridEstadoResultado.FormatoCondiciones.Add(Formato1)
        gridEstadoResultado.FormatoCondiciones.Add(Formato2)
        gridEstadoResultado.FormatoCondiciones.Add(Formato3)
    End Sub

    Private Sub CargarImagenesBotones()
        ' Relative pack URIs load the icons from the AlbeNor assembly's embedded resources.
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
        cbxNivel.Enfocar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub CbxNivel_SaleControl(sender As Object, e As EventArgs)
        ' Leaving the level box empty puts back level "2", the same value Limpiar uses.
        If String.IsNullOrWhiteSpace(cbxNivel.ValordelControl) Then
            cbxNivel.ValordelControl = "2"
        End If
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            ' An empty office falls back to the office the session logged in with.
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If
    End Sub

    Private Sub CbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim desde = cbxMesDesde.SelectedValue
        Dim hasta = cbxMesHasta.SelectedValue
        ' Keeps the range ordered: with Desde 5 and Hasta 3, Hasta is moved to 5. The check in
        ' CbxMesHasta_SaleControl does the same from the other box.
        If Not hasta >= desde Then
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
        End If
    End Sub

    Private Sub CbxMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim desde = cbxMesDesde.SelectedValue
        Dim hasta = cbxMesHasta.SelectedValue
        If hasta < desde Then
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the column list keeping only columns titled "Notas"; every other column is dropped,
    ''' so CrearGrillaEstadoResultado can add the amount columns again for the new level.
    ''' </summary>
    Private Sub LimpiaColumnasGrilla()
        Dim listaColumnasBack As ListaColumnaGrilla = gridEstadoResultado.Columnas
        Dim listaColumnasGrilla As New ListaColumnaGrilla
        For Each columna As ColumnaGrilla In listaColumnasBack
            ''Al eliminar la columna de la lista de columnas, esta se eliminaba del grid, pero el datatemplate no lo elimino
            ''Para el caso del template de las notas (que en la columna existia una lista), se genero un problema al recorrerla porque encontraba una plantilla vacia en la columna
            ''se modifica el if y el bucle, para que solo adicione a una nueva lista temporal de columnas, las columnas que se deben mostrar en la grilla,
            ''las demas columnas quedan automaticamente ocultas
            If columna.Titulo <> "Notas" Then
                listaColumnasGrilla.Remove(columna)
            Else : listaColumnasGrilla.Add(columna)
            End If
        Next
        gridEstadoResultado.Columnas = listaColumnasGrilla
    End Sub

    ''' <summary>
    ''' Works on display text only, so exports and sums still see the real values.
    ''' </summary>
    Private Sub GridEstadoResultado_DisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs)
        If e.Column.FieldName = "SaNivel01" Or e.Column.FieldName = "SaNivel2" Or e.Column.FieldName = "SaNivel345" Then
            ''Oculta los valores cero
            If Not IsNothing(e.Value) Then
                ' A zero balance at any level shows as a blank cell, so each row shows amounts
                ' only in the level columns that apply to it.
                If e.Value = 0 Then
                    e.DisplayText = ""
                End If
            End If
        End If
        If e.Column.FieldName = "CodCta" Then
            If Not IsNothing(e.Value) Then
                ' The "Result" row is a computed total, not a real account, so its code cell is
                ' left blank.
                If e.Value = "Result" Then
                    e.DisplayText = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads only level-1 rows. Revenue comes from account "4", expenses from "5", costs from "6"
    ''' plus "7", and the result from the row coded "Result". Each value is the sum of Saldo over
    ''' matching rows, so a missing account gives 0.
    ''' </summary>
    Private Sub CalcularSaldos()
        If listaEstadoResultado.Count > 0 Then
            Dim totalIngresos As Decimal = listaEstadoResultado.Where(Function(a) a.Nivel = 1 And a.CodCta = "4").ToList.Sum(Function(c) c.Saldo)
            Dim totalGastos As Decimal = listaEstadoResultado.Where(Function(a) a.Nivel = 1 And a.CodCta = "5").ToList.Sum(Function(c) c.Saldo)
            Dim totalCostos As Decimal = listaEstadoResultado.Where(Function(a) a.Nivel = 1 And (a.CodCta = "6" Or a.CodCta = "7")).ToList.Sum(Function(c) c.Saldo)
            Dim resultado As Decimal = listaEstadoResultado.Where(Function(a) a.Nivel = 1 And a.CodCta = "Result").ToList.Sum(Function(c) c.Saldo)

            ' With comma grouping and period decimals, 1234567.5 shows as "$1,234,567.50"; the
            ' separators follow the current culture.
            lbTotalIngresos.Text = totalIngresos.ToString("$#,##0.00")
            lbTotalGastos.Text = totalGastos.ToString("$#,##0.00")
            lbTotalCostos.Text = totalCostos.ToString("$#,##0.00")
            lbResultado.Text = resultado.ToString("$#,##0.00")

            ' A result of exactly zero leaves the card background as it was; Limpiar is what
            ' resets it to white.
            If resultado > 0 Then
                cardResultado.Background = CType(New BrushConverter().ConvertFromString("#81FF79"), SolidColorBrush)
            ElseIf resultado < 0 Then
                cardResultado.Background = CType(New BrushConverter().ConvertFromString("#FA5C35"), SolidColorBrush)
            Else
            End If

        End If
    End Sub

    Private Function ObtenerCodigosCuentas() As String
        Dim delimitador As String = ","
        ' For rows with codes 4, 41 and 5 the result is "4,41,5". It includes every loaded row,
        ' the "Result" row among them.
        Return String.Join(delimitador, listaEstadoResultado.Select(Function(c) c.CodCta))
    End Function

    ''' <summary>
    ''' Restores the defaults shown after a clear: level 2, the logged-in office and the current
    ''' calendar month for both ends of the range. Loaded uses the working date's month instead, so
    ''' the two can differ. The include-notes box is not reset.
    ''' </summary>
    Private Sub Limpiar()
        listaEstadoResultado = New List(Of EstadoResultados)
        cbxNivel.ValordelControl = "2"
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        cbxMesDesde.ValordelControl = Date.Now.Month
        cbxMesHasta.ValordelControl = Date.Now.Month
        gridEstadoResultado.Datos = Nothing
        lbTotalIngresos.Text = ""
        lbTotalCostos.Text = ""
        lbTotalGastos.Text = ""
        lbResultado.Text = ""
        chxIncluyeCodCuenta.IsChecked = False
        chxIncluyeFirmas.IsChecked = False
        cardResultado.Background = Brushes.White
    End Sub

#End Region

#Region "Botones"

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridEstadoResultado.ExportarExcel("EstadodeResultado", Nothing)
    End Sub

    Private Sub BtnVerNotas_Click(sender As Object, e As RoutedEventArgs)
        If listaEstadoResultado.Count > 0 Then
            ' The button's Tag is expected to hold the row's EstadoResultados; the popup gets that
            ' row's account code and name.
            Dim cuenta As EstadoResultados = sender.tag
            Dim frmNotas As New frmPopUpConsultaNotaEstadoFinanciero With {.Estado = TipoEstadoFinanciero.EstadosResultado, .Cuenta = cuenta.CodCta, .NomCuenta = cuenta.NomCta, .EstadoFinanciero = TipoEstadoFinanciero.EstadosResultado}
            PeldenixVentana.Mostrar(frmNotas, "Notas de un Estado Financiero", Me, 450, 650, False, False, 0, SizeToContent.Manual)
        End If
    End Sub

    ''' <summary>
    ''' The loading overlay is removed whether Consultar finishes or throws, and focus then moves to
    ''' the office box.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Consultando Datos...")
        Try
            Await Consultar()
            PeldenixCargando.RemoveCargando(Me)
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
        End Try
        txbOficina.Enfocar()
    End Sub

    ''' <summary>
    ''' A control that cannot be parsed leaves its value at 0, which marks that control in error and
    ''' skips the query. The office is not checked, so an empty or bad office is sent as 0.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)
        Dim ConsultaEnBlanco As Boolean = False

        Dim mesDesde As Integer = 0
        Dim mesHasta As Integer = 0
        Dim oficina As Integer = 0
        Dim nivel As Integer = 0

        Integer.TryParse(cbxMesDesde.ValordelControl, mesDesde)
        Integer.TryParse(cbxMesHasta.ValordelControl, mesHasta)
        Integer.TryParse(txbOficina.ValordelControl, oficina)
        Integer.TryParse(cbxNivel.ValordelControl, nivel)

        If mesDesde = 0 Then
            cbxMesDesde.TieneErrorControl = True
            ConsultaEnBlanco = True
        End If

        If mesHasta = 0 Then
            cbxMesHasta.TieneErrorControl = True
            ConsultaEnBlanco = True
        End If

        If nivel = 0 Then
            cbxNivel.TieneErrorControl = True
            ConsultaEnBlanco = True
        End If

        If Not ConsultaEnBlanco Then
            ' The API call runs on a worker thread so the UI stays responsive. The awaited result
            ' comes back on the UI thread, where the grid and labels are updated.
            Dim resutaldo As (apiResponse As ApiResponse, dataResponse As List(Of EstadoResultados)) = Await Task.Run(Function() ApiContabilidad.GetEstadoResultadoEstandar(mesDesde, mesHasta, oficina, nivel))
            If resutaldo.apiResponse.Resultado = ApiEstado.OK Then
                ' The columns are rebuilt for the requested level before the data is bound, so the
                ' grid never shows level columns that this result does not fill.
                LimpiaColumnasGrilla()
                CrearGrillaEstadoResultado(nivel)
                listaEstadoResultado = resutaldo.dataResponse
                gridEstadoResultado.Datos = listaEstadoResultado
                ' Totals are computed from the newly assigned list, so this must come after the
                ' assignment above.
                CalcularSaldos()
            Else
                PeldenixMensaje.Mostrar(resutaldo.apiResponse.DetalleTexto, "Error consultando estado de resultado", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        End If
        ' This runs on every path, including validation failure and API error, and the function
        ' always returns True.
        btnConsultar.IsEnabled = True
        Return True
    End Function

    Private Async Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarImprimir()
    End Sub

    Private Async Function ConsultarImprimir() As Task(Of Boolean)
        ' Printing needs a query shown on screen first; with an empty list nothing happens. The
        ' report data is fetched again below from the current control values, so it can differ
        ' from the grid if the controls changed since the last query.
        If Me.listaEstadoResultado.Count > 0 Then

            Dim ConsultaEnBlanco As Boolean = False

            Dim mesDesde As Integer = 0
            Dim mesHasta As Integer = 0
            Dim oficina As Integer = 0
            Dim nivel As Integer = 0
            Dim firmas As Boolean? = chxIncluyeFirmas.IsChecked
            Dim codCuentas As Boolean? = chxIncluyeCodCuenta.IsChecked
            Dim IncluirNotas As Boolean = chxIncluyeNotas.IsChecked

            ' se inicializa la lista de notas en vacia
            ' no se debe solicitar por defecto dentro de la funcion de reporte GetRptEstadoResultadoEstandar()
            Dim listanotas As New List(Of NotasEstadosFinancieros)

            Integer.TryParse(cbxMesDesde.ValordelControl, mesDesde)
            Integer.TryParse(cbxMesHasta.ValordelControl, mesHasta)
            Integer.TryParse(txbOficina.ValordelControl, oficina)
            Integer.TryParse(cbxNivel.ValordelControl, nivel)

            If mesDesde = 0 Then
                cbxMesDesde.TieneErrorControl = True
                ConsultaEnBlanco = True
            End If

            If mesHasta = 0 Then
                cbxMesHasta.TieneErrorControl = True
                ConsultaEnBlanco = True
            End If

            If nivel = 0 Then
                cbxNivel.TieneErrorControl = True
                ConsultaEnBlanco = True
            End If

            If IncluirNotas Then
                Dim codigosCuentas As String = ObtenerCodigosCuentas()

                PeldenixCargando.SetCargando(Me, "Cargando Notas a los Estados Financieros...")

                ' Notes are requested for the account codes currently loaded and for the closing
                ' month of the range only.
                Dim resultadoNotas As (apiResponse As ApiResponse, dataResponse As List(Of NotasEstadosFinancieros)) = Await Task.Run(Function() ApiContabilidad.GetNotasEstadosFinancieros(codigosCuentas, mesHasta, TipoEstadoFinanciero.EstadosResultado))

                PeldenixCargando.RemoveCargando(Me)

                If resultadoNotas.apiResponse.Resultado = ApiEstado.OK Then
                    listanotas = resultadoNotas.dataResponse
                Else
                    PeldenixMensaje.Mostrar(resultadoNotas.apiResponse.DetalleTexto, "Error cargando Notas", MessageBoxButton.OK, MessageBoxImage.Hand)
                    ' A failed notes fetch cancels the whole report instead of printing it without
                    ' notes.
                    ConsultaEnBlanco = True
                End If

            End If

            If Not ConsultaEnBlanco Then
                PeldenixCargando.SetCargando(Me, "Consultando Estado Resultados...")

                ' Uses the by-levels API rather than the standard one behind the screen grid, so
                ' the report's rows come from their own request.
                Dim resutaldo As (apiResponse As ApiResponse, dataResponse As List(Of EstadoResultados)) = Await Task.Run(Function() ApiContabilidad.GetEstadoResultadoNiveles(mesDesde, mesHasta, oficina, nivel, Nothing))

                PeldenixCargando.RemoveCargando(Me)

                If resutaldo.apiResponse.Resultado = ApiEstado.OK Then
                    PeldenixCargando.SetCargando(Me, "Cargando Reporte...")

                    ' The report is built on a worker thread, using the session's report settings
                    ' and the signature and account-code options as checked, which may be unset.
                    Dim rpt As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() ReportControllerContabilidad.GetRptEstadoResultadoEstandar(mesDesde, mesHasta, nivel, oficina, firmas, codCuentas, resutaldo.dataResponse, Parametros.GetReportSesion, False, Nothing, Nothing, listanotas))

                    PeldenixCargando.RemoveCargando(Me)

                    ' The preview is opened only after the loading overlay has been removed.
                    PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)

                Else
                    PeldenixMensaje.Mostrar(resutaldo.apiResponse.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
                End If

            End If

        End If
        Return True
    End Function

#End Region

#Region "ComboBox"

    ''' <summary>
    ''' Once the form has loaded, each level change queries again right away with the current month
    ''' range and office.
    ''' </summary>
    Private Async Sub CbxNivel_ComboSelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        If cargoForm Then
            Await Consultar()
        End If
    End Sub

#End Region

#Region "Form"

    ''' <summary>
    ''' Everything inside runs only once, even if the control is loaded again. The office list is
    ''' awaited before the office code is assigned, so the code can be matched against the loaded
    ''' offices. cargoForm is set last, which keeps setting level "4" here from starting a query.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            cbxMesDesde.ItemsSource = Parametros.ListaMeses
            cbxMesHasta.ItemsSource = Parametros.ListaMeses

            cbxMesDesde.ValordelControl = Parametros.FechaTrabajo.Month
            cbxMesHasta.ValordelControl = Parametros.FechaTrabajo.Month

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarListaOficinas()

            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            PeldenixCargando.RemoveCargando(Me)
            ' Starts with the level-2 column layout; the first query rebuilds it for the level
            ' actually chosen.
            CrearGrillaEstadoResultado(2)
            CrearCondicionesGrilla()
            CargarImagenesBotones()
            cbxNivel.ValordelControl = "4"
            txbOficina.SoloLectura = Not ModificarOficina

            cbxMesHasta.ControlDestinoFoco = btnConsultar
            cbxNivel.Enfocar()
            ' Subscribing here means UpdateFromObservable can fire at any time after load.
            Observable.Attach(Me)
            cargoForm = True
        End If

    End Sub

#End Region

#Region "IObserver"
    ''' <summary>
    ''' Only the ActualizarTodos event is handled, and it reloads just the office list; the shown
    ''' statement is left untouched.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTodos
                Await CargarListaOficinas()
        End Select
    End Sub
#End Region

#Region "Metodos Privados Para Preparar Datos"

    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        ' The office list is fetched on a worker thread and then assigned to the office box, where
        ' TxbOficina_SaleControl and the default office code depend on it. On failure the previous
        ' list stays in place, and the function returns True in both cases.
        Dim oficinas As (apiResponse As ApiResponse, dataResponse As List(Of Oficina)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If oficinas.apiResponse.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = oficinas.dataResponse
        Else
            PeldenixMensaje.Mostrar(oficinas.apiResponse.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

#End Region

End Class
