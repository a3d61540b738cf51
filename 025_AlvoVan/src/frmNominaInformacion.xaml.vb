' Shows the detailed payroll lines returned by the API in a grid grouped by pay period and
' employee, filtered by the chosen months, years and an optional employee, and builds pay stub or
' summary reports from them. On first load the control builds the grid, then awaits periods, pay
' parameters for the working year, employees and years in turn under a loading overlay. Only after
' that does it attach itself as an observer and default the month and year filters. A query
' replaces listaNominaBasico, which is both the grid's data and the list every print handler
' filters, while pay stubs also take ParametroActual, refreshed when an ActualizarTodos event
' arrives.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Editors
Imports AlbeNor
Imports RalteDex
Imports BelneLio
Imports MelnoLia
Imports DevExpress.XtraReports.UI
Imports VelraRo

Partial Public Class frmNominaInformacion
    Implements IObserver
    ''' <summary>
    ''' Set to True at the end of the first Loaded run, so a later Loaded event does not rebuild the
    ''' grid, attach the observer again or reset the filters.
    ''' </summary>
    Private cargoForm As Boolean

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Icons come from relative component URIs inside the AlbeNor assembly's resources, so that
    ''' assembly must be referenced for the images to resolve.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.ImgResumenNomina.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Reporte_32x32.png", UriKind.Relative))
        Me.ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The Dato strings name the row properties shown in each column. PeriodoPago and
    ''' NombreEmpleado are the groupable ones, and the print handler relies on those groups when a
    ''' group row is focused.
    ''' </summary>
    Private Sub CrearGrillaNominaConsulta()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {.Dato = "PeriodoPago", .Titulo = "Periodo", .TipoDato = TipoDatoGrilla.Texto, .Agrupar = True, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreEmpleado", .Titulo = "Nombre Empleado", .Agrupar = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "DescripcionConcepto", .Titulo = "DecripcionConcepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorDeduccion", .Titulo = "Descuento", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorDevengado", .Titulo = "Incremento", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Me.gridNominaInformacion.Columnas = columnas
        AgregarTotalesGrid()
    End Sub

    ''' <summary>
    ''' Each item sums one field and shows it under the column of the same name. The {0:c2} format
    ''' renders the total as currency with two decimals in the current culture, so deductions of 150
    ''' and 250 show as "Total Descuentos:" followed by 400.00 in that currency.
    ''' </summary>
    Private Sub AgregarTotalesGrid()
        Dim SumaDescuento As New DevExpress.Xpf.Grid.GridSummaryItem With {
         .FieldName = "ValorDeduccion",
         .SummaryType = DevExpress.Data.SummaryItemType.Sum,
         .DisplayFormat = "Total Descuentos: {0:c2}",
         .ShowInColumn = "ValorDeduccion"
        }
        Dim SumaIncremento As New DevExpress.Xpf.Grid.GridSummaryItem With {
         .FieldName = "ValorDevengado",
         .SummaryType = DevExpress.Data.SummaryItemType.Sum,
         .DisplayFormat = "Total Incrementos: {0:c2}",
         .ShowInColumn = "ValorDevengado"
        }
        Dim SumaTotal As New DevExpress.Xpf.Grid.GridSummaryItem With {
         .FieldName = "ValorTotal",
         .SummaryType = DevExpress.Data.SummaryItemType.Sum,
         .DisplayFormat = "Total: {0:c2}",
         .ShowInColumn = "ValorTotal"
        }

        Dim ListaItems As New List(Of DevExpress.Xpf.Grid.GridSummaryItem)
        ListaItems.Add(SumaDescuento)
        ListaItems.Add(SumaIncremento)
        ListaItems.Add(SumaTotal)
        Me.gridNominaInformacion.AgregarSumasAColumnaConAgrupamiento(ListaItems)
    End Sub

#Region "Eventos Botones"
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Resets the filters and results to the same state Loaded leaves them in. The backing list
    ''' becomes a new empty list rather than Nothing, so the Count checks in the print handlers stay
    ''' valid.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Me.txbEmpleado.ValordelControl = Nothing
        Me.gridNominaInformacion.Datos = Nothing
        listaNominaBasico = New List(Of ConsultaNominaDetallado)
        ' Month and year are stored as single-item List(Of Object) values because
        ' CargarInformacionNomina casts EditValue to that type.
        Me.cbxMes.EditValue = New List(Of Object) From {Parametros.FechaTrabajo.Month}
        Me.cbxAño.EditValue = New List(Of Object) From {Parametros.FechaTrabajo.Year}
    End Sub

    ''' <summary>
    ''' Picks which loaded rows go on the stub from the grid's focused row. For a group row, the
    ''' group value is read as a period if it contains "Periodo de Pago" and as an employee name
    ''' otherwise. For a data row, every loaded row with the same Identificacion is printed, so an
    ''' employee with five concept lines over two periods gets all five.
    ''' </summary>
    Private Sub btnImprimirSeleccionado_Click(sender As Object, e As RoutedEventArgs)
        If listaNominaBasico.Count > 0 Then
            Dim _View = CType(Me.gridNominaInformacion.grid.View, TableView)
            Dim _fhandle = _View.FocusedRowHandle

            If Me.gridNominaInformacion.grid.IsGroupRowHandle(_fhandle) Then
                Dim GrupoSeleccionado As String = CType(Me.gridNominaInformacion.grid.GetGroupRowValue(_fhandle), String)
                If GrupoSeleccionado.Contains("Periodo de Pago") Then
                    ' The filter uses exact equality, so the group value must match the
                    ' PeriodoPago (or NombreEmpleado) text character for character.
                    Dim listaReporte As List(Of ConsultaNominaDetallado) = listaNominaBasico.Where(Function(n) n.PeriodoPago = GrupoSeleccionado).ToList
                    ImprimirReporte(listaReporte)
                Else
                    Dim listaReporte As List(Of ConsultaNominaDetallado) = listaNominaBasico.Where(Function(n) n.NombreEmpleado = GrupoSeleccionado).ToList
                    ImprimirReporte(listaReporte)
                End If
            Else
                ' SelectedItem is Nothing when no data row is selected, and then nothing is
                ' printed.
                Dim EmpleadoSeleccionado As ConsultaNominaDetallado = CType(Me.gridNominaInformacion.grid.SelectedItem, ConsultaNominaDetallado)
                If Not IsNothing(EmpleadoSeleccionado) Then
                    Dim listaReporte As List(Of ConsultaNominaDetallado) = listaNominaBasico.Where(Function(n) n.Identificacion = EmpleadoSeleccionado.Identificacion).ToList
                    ImprimirReporte(listaReporte)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the whole loaded list. ImprimirReporte returns without doing anything when the list
    ''' is empty.
    ''' </summary>
    Private Sub btnImprimirTodos_Click(sender As Object, e As RoutedEventArgs)
        ImprimirReporte(listaNominaBasico)
    End Sub

    ''' <summary>
    ''' For the two grouping columns every comparison is reported as equal and marked handled, so
    ''' rows keep the order the API returned them in instead of being sorted by text.
    ''' </summary>
    Private Sub gridNominaInformacion_CustomColumnSort(sender As Object, e As DevExpress.Xpf.Grid.CustomColumnSortEventArgs)
        If e.Column.FieldName = "NombreEmpleado" Or e.Column.FieldName = "PeriodoPago" Then
            e.Result = 0
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the ContextMenu attached to the button on a normal click, not only on right click.
    ''' </summary>
    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        btnImprimir.ContextMenu.IsOpen = True
    End Sub
#End Region

#Region "Carga de Datos"
#Region "Parametros Formulario"
    ''' <summary>
    ''' Pay parameters passed to the stub report. It starts as a new instance and is replaced only
    ''' when CargarParametros gets an ok response, so a failed load keeps the previous value.
    ''' </summary>
    Private ParametroActual As New NominaParametros
    ''' <summary>
    ''' Rows from the last successful query, bound directly to the grid and read by every print and
    ''' summary handler. It starts empty so the Count checks work before any query has run.
    ''' </summary>
    Private listaNominaBasico As New List(Of ConsultaNominaDetallado)


#End Region

    ''' <summary>
    ''' Runs the API call on a worker thread, and after the Await it assigns ItemsSource back on the
    ''' UI thread. An empty result leaves the existing year items in place. It returns True even on
    ''' error, so callers cannot use the result as a success flag.
    ''' </summary>
    Public Async Function CargarAños() As Task(Of Boolean)

        Dim respuestaConsultaAños = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
        If respuestaConsultaAños.Item1.Resultado = ApiEstado.ok Then
            If respuestaConsultaAños.Item2.Count > 0 Then
                Me.cbxAño.ItemsSource = respuestaConsultaAños.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuestaConsultaAños.Item1.DetalleTexto, "Error Consultando Años Disponibles", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Fills the employee selector's data list. The value chosen there is later parsed as the
    ''' identification number for the query.
    ''' </summary>
    Public Async Function CargarEmpleados() As Task(Of Boolean)
        Dim respuestaEmpleados = Await Task.Run(Function() ApiNomina.GetEmpleados(0, Nothing))
        If respuestaEmpleados.Item1.Resultado = ApiEstado.ok Then
            Me.txbEmpleado.ListaDatos = respuestaEmpleados.Item2
        Else
            PeldenixMensaje.Mostrar(respuestaEmpleados.Item1.DetalleTexto, "Error consultando Empleados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds the query arguments from the filters. Selected months 3 and 4 become "3,4", and no
    ''' selection becomes an empty string. When the employee value is empty or not numeric, TryParse
    ''' leaves identificacionEmpleado at 0. If the status is not ok, the previous list and grid are
    ''' kept and no message is shown.
    ''' </summary>
    Private Async Function CargarInformacionNomina() As Task(Of Boolean)
        Dim MesesSeleccionados = CType(Me.cbxMes.EditValue, List(Of Object))
        Dim AñosSeleccionados = CType(Me.cbxAño.EditValue, List(Of Object))

        Dim identificacionEmpleado As Long = 0
        Dim MesParametro As String = If(Not IsNothing(MesesSeleccionados), String.Join(",", MesesSeleccionados), "")
        Dim AñoParametro As String = If(Not IsNothing(AñosSeleccionados), String.Join(",", AñosSeleccionados), "")

        Long.TryParse(Me.txbEmpleado.ValordelControl, identificacionEmpleado)


        ' The overlay covers the control while the request runs on a worker thread and is removed
        ' once the Await returns.
        PeldenixCargando.SetCargando(Me, "Cargando Informe...")
        Dim RespuestaNomina = Await Task.Run(Function() ApiNomina.GetNominaDetallado(0, 0, identificacionEmpleado, AñoParametro, MesParametro))
        PeldenixCargando.RemoveCargando(Me)
        If RespuestaNomina.Item1.Resultado = ApiEstado.ok Then
            listaNominaBasico = RespuestaNomina.Item2
            ' The grid is bound to the same list instance the print handlers filter, so what they
            ' print comes from the rows loaded here.
            Me.gridNominaInformacion.Datos = Me.listaNominaBasico
        End If
        Return True
    End Function

    ''' <summary>
    ''' The summary is built from the whole loaded list. A build that throws removes the overlay
    ''' and shows the error.
    ''' </summary>
    Private Async Sub btnResumenNomina_Click(sender As Object, e As RoutedEventArgs)
        If listaNominaBasico.Count > 0 Then
            Dim ReportePrincipal As XtraReport = Nothing


            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim erro As Exception = Nothing
            Try
                ' The report is built off the UI thread from the whole loaded list, read when the
                ' task runs.
                ReportePrincipal = Await Task.Run(Function() ReportControllerNomina.GetRptResumenNomina(Parametros.GetReportSesion, Parametros.OficinaIngreso, Me.listaNominaBasico))
            Catch ex As Exception
                erro = ex
            End Try
            PeldenixCargando.RemoveCargando(Me)
            ' A report that comes back as Nothing without an exception shows neither a preview nor
            ' a message.
            If Not IsNothing(ReportePrincipal) Then
                PeldenixRptVisualizar.PrevisualizarReporte(ReportePrincipal, Nothing, True)
            Else
                If Not IsNothing(erro) Then PeldenixMensaje.Mostrar(erro.Message, "Error Generando Resumen de Nomina", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

        End If
    End Sub

    ''' <summary>
    ''' The Await inside Try catches exceptions from the query here instead of letting them escape
    ''' this Async Sub handler. Only a generic message is shown and the exception detail is not
    ''' displayed.
    ''' </summary>
    Private Async Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Try
            Await CargarInformacionNomina()
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al consultar informacion de nomina", "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub, so callers continue without waiting. Pay parameters come from ParametroActual,
    ''' which follows the working year. If building the report throws, the overlay is removed and
    ''' the error is shown.
    ''' </summary>
    Private Async Sub ImprimirReporte(lista As List(Of ConsultaNominaDetallado))
        If lista.Count > 0 Then
            Dim ReportePrincipal As XtraReport = Nothing


            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim erro As Exception = Nothing
            Try
                ' The lambda captures the list passed by the caller, so the report uses exactly
                ' the filtered rows chosen by the print handler.
                ReportePrincipal = Await Task.Run(Function() ReportControllerNomina.GetRptDesprendibleNomina(Parametros.GetReportSesion, Me.ParametroActual, Parametros.OficinaIngreso, lista))
            Catch ex As Exception
                erro = ex
            End Try
            PeldenixCargando.RemoveCargando(Me)
            If Not IsNothing(ReportePrincipal) Then
                PeldenixRptVisualizar.PrevisualizarReporte(ReportePrincipal, Nothing, True)
            Else
                If Not IsNothing(erro) Then PeldenixMensaje.Mostrar(erro.Message, "Error Generando Desprendible", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If
        End If

    End Sub
#End Region

#Region "Carga Inicial Formulario"

    ''' <summary>
    ''' Steps run in order: icons and grid columns first, so data always has a grid to land in, then
    ''' four awaited loads whose overlay text changes at each stage. Each loader shows its own error
    ''' and returns True, so one failure does not stop the later loads.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaNominaConsulta()

            PeldenixCargando.SetCargando(Me, "Cargando Periodos...")

            Await CargarPeriodos()
            PeldenixCargando.SetText("Cargando Parametros Nomina", Me)
            Await CargarParametros(Parametros.FechaTrabajo.Year)
            PeldenixCargando.SetText("Cargando Empleados", Me)
            Await CargarEmpleados()
            PeldenixCargando.SetText("Cargando Años", Me)
            Await CargarAños()
            PeldenixCargando.RemoveCargando(Me)

            ' Registers this control so UpdateFromObservable receives broadcast events from now
            ' on.
            Observable.Attach(Me)

            ' The month list comes from Parametros.ListaMeses. Month and year default to the
            ' working date, and the year is set after CargarAños has filled the year items.
            Me.cbxMes.ItemsSource = Parametros.ListaMeses
            Me.cbxMes.EditValue = New List(Of Object) From {Parametros.FechaTrabajo.Month}
            Me.cbxAño.EditValue = New List(Of Object) From {Parametros.FechaTrabajo.Year}
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarTodos is acted on. It reloads pay parameters for the current working year so
    ''' later stubs use them, and every other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTodos
                Await CargarParametros(Parametros.FechaTrabajo.Year)
        End Select
    End Sub

#Region "Carga Parametros"

    ''' <summary>
    ''' On an ok status it replaces ParametroActual. On failure it shows the detail text and keeps
    ''' the earlier parameters. It always returns True.
    ''' </summary>
    Public Async Function CargarParametros(añoActual As Integer) As Task(Of Boolean)

        Dim RespuestaParametros = Await Task.Run(Function() ApiNomina.GetParametros(añoActual))

        If RespuestaParametros.Item1.Resultado = ApiEstado.ok Then
            Me.ParametroActual = RespuestaParametros.Item2
        Else
            PeldenixMensaje.Mostrar(RespuestaParametros.Item1.DetalleTexto, "Error Consultando Parámetros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

#End Region

#Region "Carga Periodos"
    ''' <summary>
    ''' Queries periods on a worker thread and shows the detail text in an error box when the status
    ''' is not ok. It returns True in every case.
    ''' </summary>
    Public Async Function CargarPeriodos() As Task(Of Boolean)

        Dim respuestaPeriodos = Await Task.Run(Function() ApiNomina.GetPeriodo(0, 0))

        If respuestaPeriodos.Item1.Resultado = ApiEstado.ok Then
            If respuestaPeriodos.Item2.Count > 0 Then
            End If
        Else
            PeldenixMensaje.Mostrar(respuestaPeriodos.Item1.DetalleTexto, "Error Consultando Periodos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function
#End Region
#End Region
End Class
