' Shows purchases for a date range and office in one shared grid, either per product or summarized
' by third party, and lets the user drill into movements and print a report. On load it fills the
' date boxes, loads offices and subscribes to the observable so later office changes reload the
' combo. Both search paths rebuild the grid's columns, data, grouping and group totals, and save
' the dates and office they used. Printing reads only those saved values and the loaded list; the
' per-product report first runs four extra queries. Selecting a row opens a movements window
' filtered by that row.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Implements IObserver only to reload the office combo when an ActualizarOficinas notification
''' arrives.
''' </summary>
Public Class frmInformeDiarioCompras : Inherits System.Windows.Controls.UserControl
    Implements IObserver

#Region "Campos"
    ''' <summary>
    ''' Default start date: day 1 of the working date's month, so a working date on the 17th gives
    ''' the 1st of that month. Field initializers run once per instance, so later working-date
    ''' changes are not picked up.
    ''' </summary>
    Private ReadOnly FechaDesde As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Default end date: the working date rebuilt from year, month and day, which drops any time
    ''' part.
    ''' </summary>
    Private ReadOnly FechaHasta As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)
    ''' <summary>
    ''' Mode flag set only by chbResumir_Checked. It decides which search runs, which row type the
    ''' selection handler casts to, whether group totals are shown and which report is printed.
    ''' </summary>
    Private ResumirPorTercero As Boolean
    ''' <summary>
    ''' Loaded can fire again when the control re-enters the visual tree; this guard stops a second
    ''' Observable.Attach and a reset of the date boxes.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Replaced as a whole by each successful detail search. It starts empty so the Count checks in
    ''' printing work before any search.
    ''' </summary>
    Private InformeDiarioCompras As New List(Of InformeDiarioCompras)
    ''' <summary>
    ''' Replaced as a whole by each successful summary search, like InformeDiarioCompras.
    ''' </summary>
    Private ResumenCompras As New List(Of ResumenComprasTercero)
    ''' <summary>
    ''' Dates and office of the last successful search. Printing uses these so the report matches
    ''' the loaded rows.
    ''' </summary>
    Private FechaDesdeConsulta As Object
    Private FechaHastaConsulta As Object
    ''' <summary>
    ''' Stays Nothing until a search succeeds. Printing reads Nombre and Codigo from it, and the
    ''' print button is only enabled by a search that set it.
    ''' </summary>
    Private OficinaConsulta As Oficina
#End Region

#Region "Generales"
    ''' <summary>
    ''' Loads the button icons as pack-relative resources from the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a property of InformeDiarioCompras. TipoDoc is the 11th column (index 10),
    ''' and BuscarInforme groups by that index, so reordering this list changes the grouping.
    ''' </summary>
    Private Sub CrearGrillaInformeCompras()
        Dim Columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "TipodeIva", .Titulo = "Tipo de Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "PorcIva", .Titulo = "% Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorVenta", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor IVA", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "ValorImp", .Titulo = "Valor IMP", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Descuento", .Titulo = "Descuento", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        }
        ' Replaces whatever column set the grid had, including the summary mode's.
        gridInformeCompras.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Column set for the third-party summary. Dato names properties of ResumenComprasTercero, and
    ''' Cantidad is shown as a movement count.
    ''' </summary>
    Private Sub CrearGrillaResumenCompras()
        Dim Columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Costo", .Titulo = "Costo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Descuento", .Titulo = "Descuento", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Fletes", .Titulo = "Fletes", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "ValorCompra", .Titulo = "Valor Compra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Movs", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Direccion", .Titulo = "Direccion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Ciudad", .Titulo = "Ciudad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center}
        }
        ' Writes to the same grid as the detail layout, so switching modes swaps the columns on
        ' one control.
        gridInformeCompras.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Enter in the end date only moves focus to the search button; it does not start a search.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnBuscar)
    End Sub

    ''' <summary>
    ''' Async Sub because it is an event handler; the offices load while a busy overlay is shown.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If cargoForm Then Return

        CargarImagenesFormulario()
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta

        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        PeldenixCargando.RemoveCargando(Me)

        ' Attaches only after the first office load, so a notification cannot race the initial
        ' fill.
        Observable.Attach(Me)
        cbxOficina.Enfocar()
        ' Set last, so a repeat Loaded event finds the setup already done.
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Runs the office query on the thread pool; after the Await the combo is set back on the UI
    ''' thread. The result is always True, and callers ignore it.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim ResultadoOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, True))

        If ResultadoOficinas.Item1.Resultado = ApiEstado.OK Then
            cbxOficina.ItemsSource = ResultadoOficinas.Item2
            ' Resets the combo value to 0, the same value Limpiar uses.
            cbxOficina.ValordelControl = 0
        Else
            ' On failure the combo keeps its previous ItemsSource and selection.
            PeldenixMensaje.Mostrar(ResultadoOficinas.Item1.DetalleTexto, "Error cargando Oficinas", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only ActualizarOficinas is handled. A reload resets the office selection to 0, which can
    ''' change the office the user had chosen.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case Else
                'No Usa
        End Select

    End Sub

    ''' <summary>
    ''' Resets the filters and grid but leaves the mode flag, the checkbox, the loaded lists and the
    ''' saved search values as they are. Disabling print keeps the stale lists from being printed.
    ''' </summary>
    Private Sub Limpiar()
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        cbxOficina.ValordelControl = 0
        gridInformeCompras.Datos = Nothing
        btnImprimir.IsEnabled = False
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Group summaries are cleared before anything is added, so repeated searches do not pile up
    ''' duplicate items. The summary mode shows none.
    ''' </summary>
    Private Sub MostrarTotales()

        If ResumirPorTercero Then
            gridInformeCompras.grid.GroupSummary.Clear()
            Return
        End If

        'Totales
        gridInformeCompras.grid.GroupSummary.Clear()

        ' Has no ShowInColumn, so the sum of ValorVenta appears in the group row rather than under
        ' the column.
        gridInformeCompras.grid.GroupSummary.Add(
            New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "ValorVenta", .DisplayFormat = "Valor: {0:c2}", .SummaryType = DevExpress.Data.SummaryItemType.Sum})

        gridInformeCompras.grid.GroupSummary.Add(
            New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "ValorIva", .DisplayFormat = "Valor Iva: {0:c2}", .ShowInColumn = "ValorIva", .SummaryType = DevExpress.Data.SummaryItemType.Sum})

        gridInformeCompras.grid.GroupSummary.Add(
            New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "Descuento", .DisplayFormat = "Descuentos: {0:c2}", .ShowInColumn = "Descuento", .SummaryType = DevExpress.Data.SummaryItemType.Sum})

        gridInformeCompras.grid.GroupSummary.Add(
            New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "ValorTotal", .DisplayFormat = "Valor Total: {0:c2}", .ShowInColumn = "ValorTotal", .SummaryType = DevExpress.Data.SummaryItemType.Sum})
    End Sub

    ''' <summary>
    ''' Runs the query for the current mode with the current filter values.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        If ResumirPorTercero Then
            BuscarResumen()
        Else
            BuscarInforme()
        End If
    End Sub

    ''' <summary>
    ''' Reads IsChecked rather than trusting the event name, so one handler can serve both toggles.
    ''' A null IsChecked counts as unchecked. The flag is set before the search so the search and
    ''' MostrarTotales see the new mode.
    ''' </summary>
    Private Sub chbResumir_Checked(sender As Object, e As RoutedEventArgs)
        If chbResumir.IsChecked Then
            ResumirPorTercero = True
            BuscarResumen()
            Return
        End If
        ResumirPorTercero = False
        BuscarInforme()
    End Sub

    Private Sub gridInformeCompras_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        ' Exports the grid as it is now shown, in whichever mode is active.
        Me.gridInformeCompras.ExportarExcel("", Nothing)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The dates come from the text boxes, not from the saved search values, so filters edited
    ''' after a search change the drill-down. No office is passed to the movements window.
    ''' </summary>
    Private Sub gridInformeCompras_SeleccionaItem(sender As Object, e As EventArgs)
        If ResumirPorTercero Then
            Dim ItemSeleccionado As ResumenComprasTercero = gridInformeCompras.ItemSeleccionado
            Dim FechaDesde As Object = txbFechaDesde.ValordelControl
            Dim FechaHasta As Object = txbFechaHasta.ValordelControl

            ' Summary rows filter by their third party and their own document type.
            Dim Opciones As New OpcionesConsultaMovimientos With {.FechaDesde = FechaDesde, .FechaHasta = FechaHasta, .Tercero = ItemSeleccionado.Tercero, .TipoDocumento = ItemSeleccionado.TipoDoc}

            Dim frmMovimientos As New frmConsultaMovimientosVentas With {.OpcionesConsulta = Opciones, .DevolverSeleccionado = False}

            PeldenixVentana.Mostrar(frmMovimientos, "Consulta Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        Else
            Dim ItemSeleccionado As InformeDiarioCompras = gridInformeCompras.ItemSeleccionado
            Dim FechaDesde As Object = txbFechaDesde.ValordelControl
            Dim FechaHasta As Object = txbFechaHasta.ValordelControl

            ' Detail rows filter by product, with the document type as the comma-separated list
            ' CO,DC.
            Dim Opciones As New OpcionesConsultaMovimientos With {.FechaDesde = FechaDesde, .FechaHasta = FechaHasta, .Producto = ItemSeleccionado.Producto, .TipoDocumento = "CO,DC"}

            Dim frmMovimientos As New frmConsultaMovimientosVentas With {.OpcionesConsulta = Opciones, .DevolverSeleccionado = False}

            PeldenixVentana.Mostrar(frmMovimientos, "Consulta Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        End If
    End Sub
#End Region

#Region "Buscar"

    ''' <summary>
    ''' Reads every control value before the Await, because the Task.Run lambda runs off the UI
    ''' thread and must not touch controls.
    ''' </summary>
    Private Async Sub BuscarInforme()
        Dim CodigoOficina As Object = cbxOficina.ValordelControl
        Dim FechaDesde As Object = txbFechaDesde.ValordelControl
        Dim FechaHasta As Object = txbFechaHasta.ValordelControl
        Dim OficinaSeleccionada As Oficina = cbxOficina.SelectedItem

        PeldenixCargando.SetCargando(Me, "Cargando Informe Diario de Compras...")

        'Consulta productos
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.GetInformeCompras(FechaDesde, FechaHasta, CodigoOficina))
        PeldenixCargando.RemoveCargando(Me)

        If Resultado.Item1.Resultado = ApiEstado.OK Then
            InformeDiarioCompras = Resultado.Item2
            ' The saved values change only on success, even when zero rows come back; on failure
            ' they still describe the previously loaded rows.
            FechaDesdeConsulta = FechaDesde : FechaHastaConsulta = FechaHasta : OficinaConsulta = OficinaSeleccionada

            If InformeDiarioCompras.Count > 0 Then
                ' Columns are rebuilt before Datos is assigned, so the data binds against the
                ' detail layout.
                CrearGrillaInformeCompras()
                gridInformeCompras.Datos = InformeDiarioCompras
                gridInformeCompras.grid.SortBy("Producto")
                ' Groups by column index 10, the TipoDoc column from CrearGrillaInformeCompras, in
                ' descending order.
                gridInformeCompras.grid.GroupBy(gridInformeCompras.grid.Columns(10), DevExpress.Data.ColumnSortOrder.Descending, False)
                gridInformeCompras.grid.ExpandAllGroups()
                ' Runs after grouping, because the sums are group summaries.
                MostrarTotales()
                btnImprimir.IsEnabled = True
            Else
                ' An empty but successful result leaves InformeDiarioCompras as an empty list, so
                ' printing does nothing even if it were enabled.
                gridInformeCompras.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If
        Else
            ' On failure the previous list stays in memory; disabling print keeps it from being
            ' reported.
            gridInformeCompras.Datos = Nothing
            btnImprimir.IsEnabled = False
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error cargando Informe de Compras", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as BuscarInforme, but with the third-party summary query, the summary layout and
    ''' grouping by Tercero.
    ''' </summary>
    Private Async Sub BuscarResumen()
        Dim CodigoOficina As Object = cbxOficina.ValordelControl
        Dim FechaDesde As Object = txbFechaDesde.ValordelControl
        Dim FechaHasta As Object = txbFechaHasta.ValordelControl
        Dim OficinaSeleccionada As Oficina = cbxOficina.SelectedItem

        PeldenixCargando.SetCargando(Me, "Cargando Informe Diario de Compras...")

        'Consulta productos
        Dim Resultado = Await Task.Run(Function() ApiFacturacion.GetResumenComprasTercero(FechaDesde, FechaHasta, CodigoOficina))
        PeldenixCargando.RemoveCargando(Me)

        If Resultado.Item1.Resultado = ApiEstado.OK Then
            ResumenCompras = Resultado.Item2
            FechaDesdeConsulta = FechaDesde : FechaHastaConsulta = FechaHasta : OficinaConsulta = OficinaSeleccionada
            If ResumenCompras.Count > 0 Then
                CrearGrillaResumenCompras()
                gridInformeCompras.Datos = ResumenCompras
                gridInformeCompras.AgregarAgrupamiento("Tercero")
                gridInformeCompras.grid.ExpandAllGroups()
                ' ResumirPorTercero is True on every path that reaches here, so this clears the
                ' group summaries left by the detail mode.
                MostrarTotales()
                btnImprimir.IsEnabled = True
            Else
                gridInformeCompras.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If
        Else
            gridInformeCompras.Datos = Nothing
            btnImprimir.IsEnabled = False
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error cargando Resumen de Compras", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

#End Region


#Region "Imprimir"

    ''' <summary>
    ''' Rows, dates and office all come from the last search, so the extra queries and report
    ''' headings match the loaded rows even if the filters were changed afterwards.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)

        ' The saved search values are copied into locals so the background lambdas capture them.
        Dim FechaInicial As Object = FechaDesdeConsulta
        Dim FechaFinal As Object = FechaHastaConsulta
        Dim Oficina As Oficina = OficinaConsulta


        ' The mode is read at print time. Each toggle of the checkbox re-runs the search, so the
        ' flag normally matches the loaded list.
        If ResumirPorTercero Then
            If ResumenCompras.Count > 0 Then

                PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
                ' The summary report needs only the loaded list, the dates and the office name,
                ' built off the UI thread.
                Dim rptResumen = Await Task.Run(Function() ReportControllerFacturacion.GetRptResumenComprasTercero(Parametros.GetReportSesion, Me.ResumenCompras, FechaInicial, FechaFinal, Oficina.Nombre))
                PeldenixCargando.RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(rptResumen, Nothing, True)
            End If
            Return
        End If

        If InformeDiarioCompras.Count > 0 Then

            PeldenixCargando.SetCargando(Me, "Preparando consultas reporte...")

            ' The four queries run one after another, each awaited before the next starts; the
            ' first three all use the CO document type and the saved office code.
            Dim ConsultaFormasPago = Await Task.Run(Function() ApiFacturacion.GetResumenFormaPago(FechaInicial, FechaFinal, "CO", Oficina.Codigo, 0, Nothing, False, Nothing))
            Dim ConsultaConsecutivosDocumentoPorTipo = Await Task.Run(Function() ApiFacturacion.GetConsecutivosDocumentoPorTipo(FechaInicial, FechaFinal, "CO", Oficina.Codigo, 0, Nothing))
            Dim ConsultaResumenVentasPorPC = Await Task.Run(Function() ApiFacturacion.GetResumenVentasPorPC(FechaInicial, FechaFinal, "CO", Oficina.Codigo, 0, Nothing))
            Dim ConsultaResumenDiarioCompras = Await Task.Run(Function() ApiFacturacion.GetResumenDiarioCompras(FechaInicial, FechaFinal, Oficina.Codigo))
            PeldenixCargando.RemoveCargando(Me)

            ' Results are checked only after all four queries finish, in this order; the first
            ' failure shows its message and stops printing, and the overlay is already removed.
            If ConsultaFormasPago.Item1.Resultado <> ApiEstado.OK Then PeldenixMensaje.Mostrar(ConsultaFormasPago.Item1.DetalleTexto, "Error cargando Formas de Pago", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error) : Return
            If ConsultaConsecutivosDocumentoPorTipo.Item1.Resultado <> ApiEstado.OK Then PeldenixMensaje.Mostrar(ConsultaConsecutivosDocumentoPorTipo.Item1.DetalleTexto, "Error cargando Consecutivos", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error) : Return
            If ConsultaResumenVentasPorPC.Item1.Resultado <> ApiEstado.OK Then PeldenixMensaje.Mostrar(ConsultaResumenVentasPorPC.Item1.DetalleTexto, "Error cargando Resumen por PC", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error) : Return
            If ConsultaResumenDiarioCompras.Item1.Resultado <> ApiEstado.OK Then PeldenixMensaje.Mostrar(ConsultaResumenDiarioCompras.Item1.DetalleTexto, "Error cargando Resumen Diario", System.Windows.MessageBoxButton.OK, MessageBoxImage.Error) : Return

            Dim ObjFormasPago = ConsultaFormasPago.Item2
            Dim ObjConsecutivosObjs = ConsultaConsecutivosDocumentoPorTipo.Item2
            Dim ObjResumenVentas = ConsultaResumenVentasPorPC.Item2
            Dim ObjResumenDiarioCompras = ConsultaResumenDiarioCompras.Item2

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
            ' Combines the loaded rows with the four query results into one report and previews
            ' it.
            Dim rptResumen = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeDiarioCompras(Parametros.GetReportSesion, Me.InformeDiarioCompras, FechaInicial, FechaFinal, Oficina.Nombre, ObjFormasPago, ObjResumenVentas, ObjConsecutivosObjs, ObjResumenDiarioCompras))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rptResumen, Nothing, True)
        End If

    End Sub

#End Region
End Class
