' Pre-payroll review screen that loads its filter lists and payroll parameters once on load, then
' on each query fetches detailed payroll records for the chosen months, years, office and employee
' into listaDetallada, which every view and action reads. From that list it builds a per-employee
' summary grid, whose selection drives the earnings and deductions detail panes, and a pivot table
' with one column per concept for the general tab. Excel export reuses the pivot builders per
' period and honours rows filtered out in the general grid. Printing and email produce payslip
' reports through the report controller; the email path exports each report to PDF and sends it
' through the payroll SMTP sender. A query must run before export, print or send, which otherwise
' only show a "no data" message.
Imports DevExpress.Data
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraReports.UI
Imports RalteDex
Imports System.Data
Imports System.IO
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports AlbeNor

Public Class frmNominaPreEnvio
    Implements IObserver

    ''' <summary>
    ''' Guards UserControl_Loaded so icons, grid layouts, combo loading and the observable
    ''' attachment happen once even if Loaded is raised again; it is set only after all loading
    ''' steps have finished.
    ''' </summary>
    Dim cargoForm As Boolean

    ' Listas en memoria (filtradas por el servidor)
    Dim listaDetallada As New List(Of ConsultaNominaDetallado)
    ''' <summary>
    ''' One entry per employee, period and liquidation, rebuilt from listaDetallada by
    ''' ConstruirResumenEmpleados; ObtenerDetalladoSegunFiltroEmpleados compares its count with the
    ''' visible pivot rows to decide whether filtering is needed.
    ''' </summary>
    Dim listaEmpleadosResumen As New List(Of EmpleadoResumenPreNomina)
    ''' <summary>
    ''' Employee catalogue from CargarEmpleados; besides feeding the employee picker it is the only
    ''' source of email addresses for payslips, so if it is empty every employee is reported as
    ''' having no email.
    ''' </summary>
    Dim listaEmpleados As New List(Of NominaEmpleado)
    ''' <summary>
    ''' Payroll parameters for the working year, passed unchanged to every payslip report; if
    ''' loading fails, the previous value (initially a new empty instance) stays in use.
    ''' </summary>
    Dim ParametroActual As New NominaParametros

    ''' <summary>
    ''' Notifications from the observable attached in UserControl_Loaded are received here but
    ''' change nothing on this screen.
    ''' </summary>
    Public Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
    End Sub

#Region "Cargar Form"

    ''' <summary>
    ''' Icons are pack URIs relative to the AlbeNor assembly's resources, assigned to each toolbar
    ''' button.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnConsultar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnExportar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        btnEnviarCorreo.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        btnResumenNomina.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Reporte_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Column Dato values are property names of EmpleadoResumenPreNomina, the type
    ''' ConstruirResumenEmpleados binds to this grid.
    ''' </summary>
    Private Sub CrearGrillaEmpleados()
        ' Una fila por empleado con los totales consolidados
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 100, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreEmpleado", .Titulo = "Empleado", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "PeriodoNombre", .Titulo = "Periodo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 110, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TipoContrato", .Titulo = "Contrato", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 90, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Sueldo", .Titulo = "Salario", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 110, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Dias", .Titulo = "Dias", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 60, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TotalDevengado", .Titulo = "Devengado", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 110, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#eaf6ee")})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TotalDeducido", .Titulo = "Deducido", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 110, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#fbeaea")})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NetoPagar", .Titulo = "Neto", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 110, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e8eef3")})
        gridEmpleados.Columnas = Columnas

        ' Existing summaries are cleared first so that calling this again does not add a second
        ' set of footer totals.
        gridEmpleados.AgregarTotalesAColumna.Clear()
        ' Footer totals sum the three money columns over the rows shown and format them as
        ' currency with two decimals.
        gridEmpleados.AgregarSumasTotalesAgrid(New List(Of GridSummaryItem) From {
            New GridSummaryItem() With {
                .FieldName = "TotalDevengado",
                .SummaryType = SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}",
                .ShowInColumn = "TotalDevengado"},
            New GridSummaryItem() With {
                .FieldName = "TotalDeducido",
                .SummaryType = SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}",
                .ShowInColumn = "TotalDeducido"},
            New GridSummaryItem() With {
                .FieldName = "NetoPagar",
                .SummaryType = SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}",
                .ShowInColumn = "NetoPagar"}
        })
    End Sub

    ''' <summary>
    ''' Field names match ConsultaNominaDetallado, because MostrarDetalleEmpleado binds raw detail
    ''' records here; the value column is ValorDevengado, while the deductions grid binds
    ''' ValorDeduccion.
    ''' </summary>
    Private Sub CrearGrillaDevengados()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Concepto", .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 110, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "DescripcionConcepto", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 90, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 80, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorDevengado", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120, .Alineacion = HorizontalAlignment.Right})
        gridDevengados.Columnas = Columnas
    End Sub

    Private Sub CrearGrillaDeducciones()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Concepto", .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 110, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "DescripcionConcepto", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 90, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 80, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorDeduccion", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120, .Alineacion = HorizontalAlignment.Right})
        gridDeducciones.Columnas = Columnas
    End Sub

#End Region

#Region "Consultar"

    ''' <summary>
    ''' Construye el resumen consolidado por empleado sobre listaDetallada.
    ''' </summary>
    Private Sub ConstruirResumenEmpleados()
        ' Groups by identification, name, period id, month, year and liquidation, so an employee
        ' with two liquidations in one period gives two rows; contract type, salary and pay-period
        ' text come from the first record of each group.
        Dim resumen = listaDetallada.
            GroupBy(Function(d) New With {Key .Identificacion = d.Identificacion, Key .Nombre = d.NombreEmpleado, Key .PeriodoId = d.PeriodoId, Key .Mes = d.Mes, Key .Año = d.Año, Key .LiquidacionId = d.LiquidacionId}).
            Select(Function(g)
                       Dim em As New EmpleadoResumenPreNomina With {
                           .Identificacion = g.Key.Identificacion,
                           .NombreEmpleado = g.Key.Nombre,
                           .PeriodoId = g.Key.PeriodoId,
                           .Mes = g.Key.Mes,
                           .Año = g.Key.Año,
                           .LiquidacionId = g.Key.LiquidacionId,
                           .TipoContrato = g.First().TipoContrato,
                           .Sueldo = g.First().Sueldo
                       }
                       ' Days are the Cantidad of the "Sueldo" concept; when a group has no such
                       ' record, FirstOrDefault yields 0.
                       em.Dias = g.Where(Function(d) d.Concepto = "Sueldo").Select(Function(d) d.Cantidad).FirstOrDefault()
                       em.PeriodoPago = g.First().PeriodoPago
                       ' These totals add ValorDevengado and ValorDeduccion over every record in
                       ' the group, while the pivot tables only use records whose ValorPago is
                       ' above zero.
                       em.TotalDevengado = g.Sum(Function(x) x.ValorDevengado)
                       em.TotalDeducido = g.Sum(Function(x) x.ValorDeduccion)
                       Return em
                   End Function)

        ' Ordering by name, then year, month and liquidation keeps each employee's rows together
        ' in chronological order.
        listaEmpleadosResumen = resumen.OrderBy(Function(e) e.NombreEmpleado).ThenBy(Function(e) e.Año).ThenBy(Function(e) e.Mes).ThenBy(Function(e) e.LiquidacionId).ToList()

        gridEmpleados.Datos = Nothing
        gridEmpleados.Datos = listaEmpleadosResumen

        ' The first row is selected and its detail shown right away, so the detail pane matches
        ' the new data; with no rows the pane is reset instead.
        Dim prim = listaEmpleadosResumen.FirstOrDefault()
        If prim IsNot Nothing Then
            gridEmpleados.grid.SelectedItem = prim
            MostrarDetalleEmpleado(prim)
        Else
            LimpiarDetalleEmpleado()
        End If
    End Sub

    ''' <summary>
    ''' Returns the detail pane to its idle state: empty grids, the prompt text, zero totals and a
    ''' hidden notice.
    ''' </summary>
    Private Sub LimpiarDetalleEmpleado()
        gridDevengados.Datos = Nothing
        gridDeducciones.Datos = Nothing
        lbEmpleadoSeleccionado.Text = "(Seleccione un empleado a la izquierda)"
        lbPeriodoSeleccionado.Text = ""
        lbTotalDevengado.Text = "$0.00"
        lbTotalDeducido.Text = "$0.00"
        lbNetoPagar.Text = "$0.00"
        lbAvisoNovedades.Text = ""
        lbAvisoNovedades.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Fills the detail pane for one summary row by filtering listaDetallada on the identification,
    ''' period id and liquidation id that formed the row, so the lines shown belong to that row's
    ''' totals.
    ''' </summary>
    Private Sub MostrarDetalleEmpleado(empleado As EmpleadoResumenPreNomina)
        ' Nothing arrives here when the grid selection is cleared or is not a summary row, because
        ' gridEmpleados_EnfocaItem passes its TryCast result straight through.
        If IsNothing(empleado) Then
            LimpiarDetalleEmpleado()
            Exit Sub
        End If

        Dim filtrados = listaDetallada.Where(Function(d) d.Identificacion = empleado.Identificacion AndAlso d.PeriodoId = empleado.PeriodoId AndAlso d.LiquidacionId = empleado.LiquidacionId).ToList()
        ' A line is listed when it has a payment or a quantity, so a concept with a quantity but
        ' zero value still shows; lines with both at zero are hidden.
        Dim devengados = filtrados.Where(Function(d) Not d.EsDeduccion AndAlso (d.ValorPago > 0 OrElse d.Cantidad > 0)).OrderBy(Function(d) d.DescripcionConcepto).ToList()
        Dim deducciones = filtrados.Where(Function(d) d.EsDeduccion AndAlso (d.ValorPago > 0 OrElse d.Cantidad > 0)).OrderBy(Function(d) d.DescripcionConcepto).ToList()

        gridDevengados.Datos = Nothing
        gridDevengados.Datos = devengados
        gridDeducciones.Datos = Nothing
        gridDeducciones.Datos = deducciones

        lbEmpleadoSeleccionado.Text = $"{empleado.Identificacion} - {empleado.NombreEmpleado}"
        lbPeriodoSeleccionado.Text = empleado.PeriodoPago

        ' The custom format uses the current culture's separators; under an en-US culture,
        ' 1234567.5 becomes "$1,234,567.50".
        lbTotalDevengado.Text = empleado.TotalDevengado.ToString("$#,##0.00")
        lbTotalDeducido.Text = empleado.TotalDeducido.ToString("$#,##0.00")
        lbNetoPagar.Text = empleado.NetoPagar.ToString("$#,##0.00")

        ' Avisos de novedades
        Dim aviso As String = If(filtrados.Count > 0, filtrados.First().AvisoLicenciaNR, "")
        ' The notice comes from the first filtered record only, and the label collapses when the
        ' text is blank so that it takes no space.
        lbAvisoNovedades.Text = aviso
        lbAvisoNovedades.Visibility = If(String.IsNullOrWhiteSpace(aviso), Visibility.Collapsed, Visibility.Visible)
    End Sub

    ''' <summary>
    ''' Only the title text changes; if lbTituloVista is Nothing, the title is left as it is.
    ''' </summary>
    Private Sub tabsVista_SelectionChanged(sender As Object, e As DevExpress.Xpf.Core.TabControlSelectionChangedEventArgs)
        If Not IsNothing(lbTituloVista) Then
            ' Index 1 is the pivot-table tab; btnImprimirSeleccionado_Click uses the same index to
            ' decide which grid the selection comes from.
            If tabsVista.SelectedIndex = 1 Then
                lbTituloVista.Text = "Vista Previa Empleados"
            Else
                lbTituloVista.Text = "Vista Previa por Empleado"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever the focused summary row changes and redraws the detail pane for it.
    ''' </summary>
    Private Sub gridEmpleados_EnfocaItem(sender As Object, e As EventArgs)
        Dim empleado As EmpleadoResumenPreNomina = TryCast(gridEmpleados.grid.SelectedItem, EmpleadoResumenPreNomina)
        MostrarDetalleEmpleado(empleado)
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        txbOficina.ValordelControl = Nothing
        txbEmpleado.ValordelControl = Nothing
        ' Month and year reset to the working date as single-item lists, the same shape
        ' CargarPreNomina reads from the multi-select combos.
        cbxMes.EditValue = New List(Of Object) From {Parametros.FechaTrabajo.Month}
        cbxAño.EditValue = New List(Of Object) From {Parametros.FechaTrabajo.Year}
        ' Replacing the lists makes export, print and send report that there is no data until the
        ' next query.
        listaDetallada = New List(Of ConsultaNominaDetallado)
        listaEmpleadosResumen = New List(Of EmpleadoResumenPreNomina)
        gridEmpleados.Datos = Nothing
        gridTablaGeneral.Datos = Nothing
        lbTablaGeneralVacia.Text = "Consulte para ver el detalle."
        lbTablaGeneralVacia.Visibility = Visibility.Visible
        LimpiarDetalleEmpleado()
    End Sub

#End Region

    ' ====================================================================
    '  Exportar a Excel: una hoja por mes/periodo en formato pivote
    '  respetando el filtro de empleados aplicado por el usuario
    ' ====================================================================

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' This checks the loaded data; the later check catches data that exists but is entirely
        ' filtered out in the general grid.
        If listaDetallada.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay datos para exportar. Consulta primero.", "Exportar", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Information)
            Exit Sub
        End If

        Try
            ' Obtener datos respetando el filtro visual de la grilla
            Dim datosVisibles As List(Of ConsultaNominaDetallado) = ObtenerDetalladoSegunFiltroEmpleados()
            If datosVisibles.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay empleados visibles para exportar con el filtro aplicado en la grilla.", "Exportar", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Information)
                Exit Sub
            End If

            Dim datosExportar As New Dictionary(Of String, Object)
            Dim columnasExportar As New Dictionary(Of String, ListaColumnaGrilla)
            Dim nombresMeses() As String = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}

            ' One sheet per combination of period id, month and year, in chronological order; each
            ' sheet's rows come only from its group.
            Dim gruposPorPeriodo = datosVisibles.GroupBy(Function(d) New With {Key d.PeriodoId, Key d.Mes, Key d.Año}).OrderBy(Function(g) g.Key.Año).ThenBy(Function(g) g.Key.Mes).ToList()
            For Each g In gruposPorPeriodo
                Dim nombreHoja As String
                ' Months 1 to 12 name the sheet by month and year; any other month value falls
                ' back to "Periodo" plus the period id.
                If g.Key.Mes >= 1 AndAlso g.Key.Mes <= 12 Then
                    nombreHoja = $"{nombresMeses(g.Key.Mes - 1)} {g.Key.Año}"
                Else
                    nombreHoja = $"Periodo {g.Key.PeriodoId}"
                End If
                ' When two period ids share one month, the later sheet gets its id appended, e.g.
                ' period id 15 adds " (15)"; the dictionary keys, which become sheet names, must
                ' be unique.
                If datosExportar.ContainsKey(nombreHoja) Then nombreHoja &= $" ({g.Key.PeriodoId})"

                ' Each sheet gets its own pivot, so its concept columns are only those with
                ' payments in that period.
                Dim dt = ConstruirTablaPivotePreNomina(g.ToList())
                Dim columnas = ConstruirColumnasPivotePreNomina(dt)

                datosExportar(nombreHoja) = dt
                columnasExportar(nombreHoja) = columnas
            Next

            ' The two dictionaries share keys, pairing each sheet's table with its column layout.
            PeldenixGrilla.ExportarExcelMultipleHojas("PreNomina_Detallada.xlsx", datosExportar, columnasExportar)

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al exportar a Excel: " & ex.Message, "ERROR", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the detail records whose identification and period text match a row still visible in
    ''' the general grid, or the whole listaDetallada when the grid gives no visible-row collection
    ''' or the counts match.
    ''' </summary>
    Private Function ObtenerDetalladoSegunFiltroEmpleados() As List(Of ConsultaNominaDetallado)
        ' Obtener empleados visibles en la grilla (respetando filtros del usuario en la grilla)
        Dim idenPeriodoVisibles As HashSet(Of String) = Nothing
        ' DatosVisibles reflects the user's filters on the general grid, whose rows come from
        ' ConstruirTablaPivoteUnificada.
        Dim datosVisibles As Object = gridTablaGeneral.DatosVisibles
        If datosVisibles IsNot Nothing Then
            idenPeriodoVisibles = New HashSet(Of String)()
            For Each item In CType(datosVisibles, IEnumerable)
                Dim fila = TryCast(item, DataRowView)
                ' Rows may come as DataRowView (the grid is bound to dt.DefaultView) or as
                ' DataRow; both are handled and any other item is skipped.
                Dim dr As DataRow = If(fila IsNot Nothing, fila.Row, TryCast(item, DataRow))
                If dr IsNot Nothing AndAlso dr.Table.Columns.Contains("Identificacion") AndAlso dr.Table.Columns.Contains("Periodo") Then
                    Dim iden As String = If(IsDBNull(dr("Identificacion")), "", dr("Identificacion").ToString())
                    Dim periodo As String = If(IsDBNull(dr("Periodo")), "", dr("Periodo").ToString())
                    ' The key joins identification and period text; for example, identification
                    ' 900 in "Periodo 7" gives "900|Periodo 7". NombrePeriodoPivote rebuilds the
                    ' same text from each detail record so the two sides match.
                    idenPeriodoVisibles.Add($"{iden}|{periodo}")
                End If
            Next

            ' Si los filtros de la grilla no quitaron ningún empleado, usar todo listaDetallada
            If idenPeriodoVisibles.Count = listaEmpleadosResumen.Count Then
                ' Equal counts return the whole list without filtering; the set holds distinct
                ' identification-period pairs, so two liquidations of one employee in one period
                ' count once here.
                ObtenerDetalladoSegunFiltroEmpleados = listaDetallada
                Exit Function
            End If
        Else
            ' With no visible-row collection from the grid, nothing is filtered.
            ObtenerDetalladoSegunFiltroEmpleados = listaDetallada
            Exit Function
        End If

        ' Filtrar listaDetallada para obtener solo el detalle de empleados visibles
        ObtenerDetalladoSegunFiltroEmpleados = listaDetallada.Where(Function(d) idenPeriodoVisibles.Contains($"{d.Identificacion}|{NombrePeriodoPivote(d.Mes, d.Año, d.PeriodoId)}")).ToList()
    End Function

    ''' <summary>
    ''' Produces the same period text that ConstruirTablaPivoteUnificada writes into its Periodo
    ''' column, so filter keys built from detail records match the grid rows.
    ''' </summary>
    Private Shared Function NombrePeriodoPivote(mes As Integer, año As Integer, periodoId As Integer) As String
        Dim nombresMeses() As String = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}
        If mes >= 1 AndAlso mes <= 12 Then
            NombrePeriodoPivote = $"{nombresMeses(mes - 1)} {año}"
        Else
            NombrePeriodoPivote = $"Periodo {periodoId}"
        End If
    End Function

    ''' <summary>
    ''' Replaces each of the characters / \ : * ? [ ] with a space after trimming, so "Aporte 4/1"
    ''' becomes "Aporte 4 1"; blank input yields "Col".
    ''' </summary>
    Private Shared Function NormalizarNombreColumna(texto As String) As String
        If String.IsNullOrWhiteSpace(texto) Then
            Return "Col"
        End If
        Dim resultado As String = texto.Trim()
        Dim caracteresProhibidos As String = "/\:*?[]"
        For Each caracter As Char In caracteresProhibidos
            resultado = resultado.Replace(caracter, " "c)
        Next
        Return resultado
    End Function

    ''' <summary>
    ''' Builds the human column name from the description, or from Concepto when the description is
    ''' blank, plus a suffix from Tipo; the same concept with different types therefore gets
    ''' separate columns.
    ''' </summary>
    Private Shared Function ObtenerNombreColumnaConcepto(d As ConsultaNominaDetallado) As String
        Dim nombre As String = If(String.IsNullOrWhiteSpace(d.DescripcionConcepto), d.Concepto, d.DescripcionConcepto)
        Dim sufijo As String = ""
        If Not String.IsNullOrWhiteSpace(d.Tipo) Then
            Select Case d.Tipo.ToUpper()
                ' The comparison is case-insensitive through ToUpper, so Tipo "ns" turns
                ' "Bonificación" into "Bonificación (NS)".
                Case "SALARIAL", "S"
                    sufijo = " (S)"
                Case "NO SALARIAL", "NS"
                    sufijo = " (NS)"
                Case "NR"
                    sufijo = " (NR)"
                ' These listed types, like any unmatched type, keep the bare name.
                Case "INTERESES", "PRINCIPAL", "PAGOCESANTIAS"
                    ' Sin sufijo
            End Select
        End If
        Return NormalizarNombreColumna(nombre & sufijo)
    End Function

    ''' <summary>
    ''' Builds the Excel sheet pivot: one row per employee and liquidation, fixed columns first,
    ''' then one Decimal column per concept name, with totals and net.
    ''' </summary>
    Private Shared Function ConstruirTablaPivotePreNomina(lista As List(Of ConsultaNominaDetallado)) As DataTable
        Dim dt As New DataTable("PreNomina")

        dt.Columns.Add("Empleado", GetType(String))
        dt.Columns.Add("Identificacion", GetType(Long))
        dt.Columns.Add("Periodo", GetType(String))

        ' Earnings columns are the distinct names of non-deduction records with a positive
        ' ValorPago, sorted alphabetically.
        Dim columnasDevengados = lista.Where(Function(d) Not d.EsDeduccion AndAlso d.ValorPago > 0).Select(Function(d) ObtenerNombreColumnaConcepto(d)).Distinct().OrderBy(Function(s) s).ToList()
        For Each col In columnasDevengados
            ' A name that is already present is skipped, so an earnings and a deduction concept
            ' that produce the same name share one column.
            If Not dt.Columns.Contains(col) Then dt.Columns.Add(col, GetType(Decimal))
        Next
        ' Each total follows its block, so the sheet reads earnings, their total, deductions,
        ' their total, then net.
        dt.Columns.Add("Total Devengado", GetType(Decimal))

        Dim columnasDeducciones = lista.Where(Function(d) d.EsDeduccion AndAlso d.ValorPago > 0).Select(Function(d) ObtenerNombreColumnaConcepto(d)).Distinct().OrderBy(Function(s) s).ToList()
        For Each col In columnasDeducciones
            If Not dt.Columns.Contains(col) Then dt.Columns.Add(col, GetType(Decimal))
        Next
        dt.Columns.Add("Total Deducido", GetType(Decimal))
        dt.Columns.Add("Neto a Pagar", GetType(Decimal))

        ' The caller passes one period's records, so grouping by identification, name and
        ' liquidation gives one row per liquidation, ordered by name and then liquidation.
        Dim gruposPorPeriodo = lista.GroupBy(Function(d) New With {Key d.Identificacion, Key d.NombreEmpleado, Key d.LiquidacionId}).OrderBy(Function(g) g.Key.NombreEmpleado).ThenBy(Function(g) g.Key.LiquidacionId).ToList()

        For Each g In gruposPorPeriodo
            Dim nuevaFila = dt.NewRow()
            nuevaFila("Empleado") = g.Key.NombreEmpleado
            nuevaFila("Identificacion") = g.Key.Identificacion

            Dim ref = g.FirstOrDefault()
            ' The period text is the first record's PeriodoPago.
            nuevaFila("Periodo") = If(ref IsNot Nothing, ref.PeriodoPago, "")

            Dim totalDevengado As Decimal = 0
            Dim totalDeducido As Decimal = 0

            For Each detalle In g
                ' Only records with a positive ValorPago are placed and counted, the same rule
                ' that created the columns, so each name looked up exists.
                If detalle.ValorPago > 0 Then
                    Dim nombreColumna As String = ObtenerNombreColumnaConcepto(detalle)
                    If dt.Columns.Contains(nombreColumna) Then
                        Dim valorActual As Decimal = 0
                        ' Repeated concepts accumulate in one cell: records of 50000 and 25000 for
                        ' "Horas Extra (S)" leave 75000; cells for concepts an employee lacks stay
                        ' DBNull and export empty.
                        If Not IsDBNull(nuevaFila(nombreColumna)) AndAlso nuevaFila(nombreColumna) IsNot Nothing Then
                            Decimal.TryParse(nuevaFila(nombreColumna).ToString(), valorActual)
                        End If
                        nuevaFila(nombreColumna) = valorActual + detalle.ValorPago
                        ' The totals split by EsDeduccion, even when earnings and deductions share
                        ' a column.
                        If detalle.EsDeduccion Then
                            totalDeducido += detalle.ValorPago
                        Else
                            totalDevengado += detalle.ValorPago
                        End If
                    End If
                End If
            Next

            nuevaFila("Total Devengado") = totalDevengado
            nuevaFila("Total Deducido") = totalDeducido
            ' Net is earnings minus deductions, e.g. 1500000 minus 120000 gives 1380000.
            nuevaFila("Neto a Pagar") = totalDevengado - totalDeducido
            dt.Rows.Add(nuevaFila)
        Next

        ConstruirTablaPivotePreNomina = dt
    End Function

    ''' <summary>
    ''' Builds the grid/export layout from the table's columns: Decimal becomes currency, Long or
    ''' Integer numeric, and anything else text.
    ''' </summary>
    Private Shared Function ConstruirColumnasPivotePreNomina(dt As DataTable) As ListaColumnaGrilla
        Dim columnas As New ListaColumnaGrilla

        For Each col As DataColumn In dt.Columns
            ' PeriodoId is left out of the layout but stays in the row data, where printing a
            ' selected pivot row reads it.
            If col.ColumnName = "PeriodoId" Then Continue For

            Dim tipo As TipoDatoGrilla = TipoDatoGrilla.Texto
            If col.DataType Is GetType(Decimal) Then
                tipo = TipoDatoGrilla.Moneda
            ElseIf col.DataType Is GetType(Long) OrElse col.DataType Is GetType(Integer) Then
                tipo = TipoDatoGrilla.Numero
            End If

            ' DataColumn.Caption defaults to the column name, so titles differ only where a
            ' caption was set, as in the unified table.
            Dim titulo As String = If(String.IsNullOrWhiteSpace(col.Caption), col.ColumnName, col.Caption)
            ' Every column is 120 wide with a centred header, money is right-aligned, and only
            ' Empleado sizes automatically.
            columnas.Add(New ColumnaGrilla With {
                .Dato = col.ColumnName,
                .Titulo = titulo,
                .TipoDato = tipo,
                .Alineacion = If(tipo = TipoDatoGrilla.Moneda, HorizontalAlignment.Right, HorizontalAlignment.Left),
                .AlineacionHeader = HorizontalAlignment.Center,
                .Ancho = 120,
                .AutoAncho = (col.ColumnName = "Empleado")
            })
        Next

        ConstruirColumnasPivotePreNomina = columnas
    End Function

    ''' <summary>
    ''' Turns text into an identifier: each non-letter, non-digit becomes "_", outer underscores are
    ''' trimmed, and a leading digit gets "C_", so "Horas Extra (S)" gives "Horas_Extra__S" and "2
    ''' Quincena" gives "C_2_Quincena"; blank or all-symbol input gives "Col".
    ''' </summary>
    Private Shared Function NormalizarIdentificador(texto As String) As String
        If String.IsNullOrWhiteSpace(texto) Then Return "Col"

        Dim sb As New System.Text.StringBuilder()
        For Each caracter As Char In texto
            If Char.IsLetterOrDigit(caracter) Then
                sb.Append(caracter)
            Else
                sb.Append("_"c)
            End If
        Next

        Dim normalizado As String = sb.ToString().Trim("_"c)
        If normalizado.Length = 0 Then Return "Col"
        If Char.IsDigit(normalizado(0)) Then normalizado = "C_" & normalizado
        Return normalizado
    End Function

    ''' <summary>
    ''' Adds one Decimal column per human concept name, named with an identifier and captioned with
    ''' the human text, and records the mapping; a name that is already mapped is ignored.
    ''' </summary>
    Private Shared Sub AgregarColumnaConceptoUnificada(dt As DataTable, mapaCols As Dictionary(Of String, String), humano As String)
        If Not mapaCols.ContainsKey(humano) Then
            Dim columnName As String = NormalizarIdentificador(humano)
            Dim baseName As String = columnName
            Dim sufijo As Integer = 2
            ' Identifier collisions get numeric suffixes: if "Prima" is taken, the next name tries
            ' "Prima_2", then "Prima_3".
            Do While dt.Columns.Contains(columnName)
                columnName = baseName & "_" & sufijo.ToString()
                sufijo += 1
            Loop
            dt.Columns.Add(New DataColumn(columnName, GetType(Decimal)) With {.Caption = humano})
            mapaCols(humano) = columnName
        End If
    End Sub

    ''' <summary>
    ''' Builds the general-tab pivot over all loaded records, with one row per employee, period and
    ''' liquidation, identifier column names with human captions, and a hidden PeriodoId used when
    ''' printing.
    ''' </summary>
    Private Shared Function ConstruirTablaPivoteUnificada(lista As List(Of ConsultaNominaDetallado)) As DataTable
        Dim dt As New DataTable("PreNominaUnificada")
        Dim nombresMeses() As String = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}

        dt.Columns.Add(New DataColumn("Empleado", GetType(String)) With {.Caption = "Empleado"})
        dt.Columns.Add(New DataColumn("Identificacion", GetType(Long)) With {.Caption = "Identificacion"})
        dt.Columns.Add(New DataColumn("Periodo", GetType(String)) With {.Caption = "Periodo"})
        dt.Columns.Add(New DataColumn("PeriodoId", GetType(Integer)) With {.Caption = "PeriodoId"})

        Dim mapaConceptos As New Dictionary(Of String, String)

        ' Earnings concepts go first, then TotalDevengado; a concept already mapped from earnings
        ' is not added again for deductions.
        For Each columnaHumana In lista.Where(Function(d) Not d.EsDeduccion AndAlso d.ValorPago > 0).Select(Function(d) ObtenerNombreColumnaConcepto(d)).Distinct().OrderBy(Function(s) s).ToList()
            AgregarColumnaConceptoUnificada(dt, mapaConceptos, columnaHumana)
        Next
        dt.Columns.Add(New DataColumn("TotalDevengado", GetType(Decimal)) With {.Caption = "Total Devengado"})

        For Each columnaHumana In lista.Where(Function(d) d.EsDeduccion AndAlso d.ValorPago > 0).Select(Function(d) ObtenerNombreColumnaConcepto(d)).Distinct().OrderBy(Function(s) s).ToList()
            AgregarColumnaConceptoUnificada(dt, mapaConceptos, columnaHumana)
        Next
        dt.Columns.Add(New DataColumn("TotalDeducido", GetType(Decimal)) With {.Caption = "Total Deducido"})
        dt.Columns.Add(New DataColumn("NetoPagar", GetType(Decimal)) With {.Caption = "Neto a Pagar"})

        ' Period id, month and year are in the key because this table spans every loaded period,
        ' unlike the per-sheet pivot.
        Dim gruposPorPeriodo = lista.GroupBy(Function(d) New With {Key d.Identificacion, Key d.NombreEmpleado, Key d.PeriodoId, Key d.Mes, Key d.Año, Key d.LiquidacionId}).OrderBy(Function(g) g.Key.NombreEmpleado).ThenBy(Function(g) g.Key.Año).ThenBy(Function(g) g.Key.Mes).ThenBy(Function(g) g.Key.LiquidacionId).ToList()

        For Each g In gruposPorPeriodo
            Dim nuevaFila = dt.NewRow()
            nuevaFila("Empleado") = g.Key.NombreEmpleado
            nuevaFila("Identificacion") = g.Key.Identificacion
            ' This text must stay equal to NombrePeriodoPivote's output, or export filtering by
            ' visible rows would match nothing.
            nuevaFila("Periodo") = If(g.Key.Mes >= 1 AndAlso g.Key.Mes <= 12, $"{nombresMeses(g.Key.Mes - 1)} {g.Key.Año}", $"Periodo {g.Key.PeriodoId}")
            nuevaFila("PeriodoId") = g.Key.PeriodoId

            Dim totalDevengado As Decimal = 0
            Dim totalDeducido As Decimal = 0

            For Each detalle In g
                If detalle.ValorPago > 0 Then
                    Dim humano As String = ObtenerNombreColumnaConcepto(detalle)
                    ' Every positive-value concept was mapped above, so this lookup only guards
                    ' the name-to-column translation.
                    If mapaConceptos.ContainsKey(humano) Then
                        Dim columnName As String = mapaConceptos(humano)
                        Dim valorActual As Decimal = 0
                        If Not IsDBNull(nuevaFila(columnName)) Then
                            Decimal.TryParse(nuevaFila(columnName).ToString(), valorActual)
                        End If
                        nuevaFila(columnName) = valorActual + detalle.ValorPago
                        If detalle.EsDeduccion Then
                            totalDeducido += detalle.ValorPago
                        Else
                            totalDevengado += detalle.ValorPago
                        End If
                    End If
                End If
            Next

            nuevaFila("TotalDevengado") = totalDevengado
            nuevaFila("TotalDeducido") = totalDeducido
            ' Net is the row's earnings minus deductions, the same rule as the sheet pivot.
            nuevaFila("NetoPagar") = totalDevengado - totalDeducido
            dt.Rows.Add(nuevaFila)
        Next

        ConstruirTablaPivoteUnificada = dt
    End Function

    ''' <summary>
    ''' Rebuilds the general tab from listaDetallada; any failure clears the grid and shows the
    ''' error in the empty-state label instead of raising it.
    ''' </summary>
    Private Sub ConstruirTablaGeneral()
        Try
            Dim dt As DataTable = ConstruirTablaPivoteUnificada(listaDetallada)

            gridTablaGeneral.Columnas = ConstruirColumnasPivotePreNomina(dt)
            ' Binding the DefaultView hands the grid DataRowView items, which
            ' ObtenerDetalladoSegunFiltroEmpleados and the print handler expect.
            gridTablaGeneral.Datos = dt.DefaultView

            gridTablaGeneral.AgregarTotalesAColumna.Clear()
            Dim totales As New List(Of GridSummaryItem)
            ' Every Decimal column, concepts and totals alike, gets a summed currency footer, so
            ' the footer count follows the concepts present.
            For Each col As DataColumn In dt.Columns
                If col.DataType Is GetType(Decimal) Then
                    totales.Add(New GridSummaryItem() With {
                        .FieldName = col.ColumnName,
                        .SummaryType = SummaryItemType.Sum,
                        .DisplayFormat = "{0:c2}",
                        .ShowInColumn = col.ColumnName
                    })
                End If
            Next
            gridTablaGeneral.AgregarSumasTotalesAgrid(totales)

            ' With no rows, a message replaces the empty grid; otherwise the label is hidden.
            If dt.Rows.Count = 0 Then
                lbTablaGeneralVacia.Text = "Sin liquidaciones para los filtros seleccionados."
                lbTablaGeneralVacia.Visibility = Visibility.Visible
            Else
                lbTablaGeneralVacia.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception
            gridTablaGeneral.Datos = Nothing
            lbTablaGeneralVacia.Text = "No se pudo construir la vista tabular: " & ex.Message
            lbTablaGeneralVacia.Visibility = Visibility.Visible
        End Try
    End Sub

#Region "Imprimir"

    ''' <summary>
    ''' Opens the button's context menu, whose items choose between printing the selection and
    ''' printing everyone.
    ''' </summary>
    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        btnImprimir.ContextMenu.IsOpen = True
    End Sub

    ''' <summary>
    ''' Prints one payslip for the selected row, taken from the summary grid or from the pivot grid,
    ''' depending on the active tab.
    ''' </summary>
    Private Sub btnImprimirSeleccionado_Click(sender As Object, e As RoutedEventArgs)
        Dim empleadoSel As Long
        Dim periodoIdSel As Integer

        ' Any tab other than index 1, or a missing tab control, reads the summary grid.
        If IsNothing(tabsVista) OrElse tabsVista.SelectedIndex <> 1 Then
            Dim sel As EmpleadoResumenPreNomina = TryCast(gridEmpleados.grid.SelectedItem, EmpleadoResumenPreNomina)
            If sel Is Nothing Then
                PeldenixMensaje.Mostrar("Seleccione un empleado primero.", "Mensaje", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                Exit Sub
            End If
            empleadoSel = sel.Identificacion
            periodoIdSel = sel.PeriodoId
        Else
            Dim row As DataRowView = TryCast(gridTablaGeneral.grid.SelectedItem, DataRowView)
            If row Is Nothing Then
                PeldenixMensaje.Mostrar("Seleccione una fila primero.", "Mensaje", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
                Exit Sub
            End If
            ' The pivot row carries identification and the hidden PeriodoId, converted back to the
            ' numeric types used by the detail records.
            empleadoSel = Convert.ToInt64(row("Identificacion"))
            periodoIdSel = Convert.ToInt32(row("PeriodoId"))
        End If

        ' Filters on identification and period id only, so every liquidation of that employee in
        ' that period goes into the payslip.
        Dim lista As List(Of ConsultaNominaDetallado) = listaDetallada.Where(Function(d) d.Identificacion = empleadoSel AndAlso d.PeriodoId = periodoIdSel).ToList()
        ImprimirDesprendible(lista)
    End Sub

    ''' <summary>
    ''' Prints payslips for every loaded record, ignoring grid filters and selection.
    ''' </summary>
    Private Sub btnImprimirTodos_Click(sender As Object, e As RoutedEventArgs)
        ImprimirDesprendible(listaDetallada)
    End Sub

    ''' <summary>
    ''' Generates the payslip report off the UI thread, then previews it; errors are caught, and the
    ''' loading overlay is removed before any message shows.
    ''' </summary>
    Private Async Sub ImprimirDesprendible(lista As List(Of ConsultaNominaDetallado))
        If lista Is Nothing OrElse lista.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay datos para imprimir. Consulta primero.", "Mensaje", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Exit Sub
        End If

        Dim reporte As XtraReport = Nothing
        ' The checkbox is read here on the UI thread, because WPF controls cannot be read from
        ' inside Task.Run.
        Dim agrupar As Boolean? = chkAgruparConceptos.IsChecked
        Dim mensajeError As String = Nothing
        PeldenixCargando.SetCargando(Me, "Preparando La Impresion del Documento...")
        Try
            ' ParametroActual and the grouping flag go to the report controller along with the
            ' session and office.
            reporte = Await Task.Run(Function() MelnoLia.ReportControllerNomina.GetRptDesprendibleNomina(Parametros.GetReportSesion(), ParametroActual, Parametros.OficinaIngreso, lista, agrupar.Value))
        Catch ex As Exception
            mensajeError = ex.Message
        End Try
        ' The overlay comes off whether or not generation failed; a failure leaves reporte as
        ' Nothing, so only the error is shown.
        PeldenixCargando.RemoveCargando(Me)
        If mensajeError IsNot Nothing Then
            PeldenixMensaje.Mostrar("Error al generar el desprendible: " & mensajeError, "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If

        If reporte IsNot Nothing Then
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, TituloDesprendible(lista), True, False)
        End If
    End Sub

    ''' <summary>
    ''' Puts the name in the title when the records belong to exactly one employee name; otherwise
    ''' the title is generic.
    ''' </summary>
    Private Shared Function TituloDesprendible(lista As List(Of ConsultaNominaDetallado)) As String
        Dim empleados = lista.Select(Function(d) d.NombreEmpleado).Distinct().ToList()
        TituloDesprendible = If(empleados.Count = 1,
            $"Desprendible Nómina - {empleados(0)}",
            "Desprendible Nómina")
    End Function

    ''' <summary>
    ''' Builds the payroll summary report from the whole listaDetallada, using the same
    ''' background-thread and overlay pattern as payslip printing.
    ''' </summary>
    Private Async Sub btnResumenNomina_Click(sender As Object, e As RoutedEventArgs)
        If listaDetallada.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay datos para imprimir. Consulta primero.", "Mensaje", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Exit Sub
        End If

        Dim reporte As XtraReport = Nothing
        Dim mensajeError As String = Nothing
        PeldenixCargando.SetCargando(Me, "Preparando La Impresion del Documento...")
        Try
            reporte = Await Task.Run(Function() MelnoLia.ReportControllerNomina.GetRptResumenNomina(Parametros.GetReportSesion(), Parametros.OficinaIngreso, listaDetallada))
        Catch ex As Exception
            mensajeError = ex.Message
        End Try
        PeldenixCargando.RemoveCargando(Me)
        If mensajeError IsNot Nothing Then
            PeldenixMensaje.Mostrar("Error al generar el resumen de nómina: " & mensajeError, "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If

        If reporte IsNot Nothing Then
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, "Resumen Nómina", True, False)
        End If
    End Sub

#End Region

#Region "Enviar Correo"

    ''' <summary>
    ''' Lists each employee-month pair with its email, lets the user choose recipients in a dialog,
    ''' then sends their payslips.
    ''' </summary>
    Private Async Sub btnEnviarCorreo_Click(sender As Object, e As RoutedEventArgs)
        If listaDetallada.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay datos para enviar. Consulta primero.", "Mensaje", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            Exit Sub
        End If

        ' Grouping is by identification, month and year, so all period ids and liquidations in one
        ' month become one email.
        Dim empleados As List(Of EmpleadoEnvioItem) = listaDetallada.
            GroupBy(Function(d) New With {Key d.Identificacion, Key d.Mes, Key d.Año}).
            Select(Function(g)
                       ' Rows without an address start unticked, so by default only employees with
                       ' email are sent.
                       Dim correo As String = ObtenerCorreoEmpleado(g.Key.Identificacion)
                       Return New EmpleadoEnvioItem With {
                           .Identificacion = g.Key.Identificacion,
                           .Mes = g.Key.Mes,
                           .Año = g.Key.Año,
                           .NombreEmpleado = g.First().NombreEmpleado,
                           .Email = correo,
                           .Enviar = Not String.IsNullOrWhiteSpace(correo)
                       }
                   End Function).
            OrderBy(Function(x) x.NombreEmpleado).ThenBy(Function(x) x.Año).ThenBy(Function(x) x.Mes).ToList()

        Dim frmSeleccion As New frmNominaSeleccionEnvio With {.Empleados = empleados}
        ' A Nothing result from the dialog means it was cancelled, and nothing is sent.
        If IsNothing(PeldenixVentana.Mostrar(frmSeleccion, "Enviar Desprendibles de Nómina", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)) Then
            Exit Sub
        End If

        ' The dialog edits the same item objects, so the Enviar ticks read here are the user's
        ' final choices.
        Dim seleccionados As List(Of EmpleadoEnvioItem) = frmSeleccion.Empleados.Where(Function(x) x.Enviar).ToList()
        Dim agrupar As Boolean? = chkAgruparConceptos.IsChecked
        Await EnviarDesprendiblesSeleccionados(seleccionados, agrupar.Value)
    End Sub

    ''' <summary>
    ''' Sends one payslip at a time, awaiting each so the overlay can show progress; it counts
    ''' successes, records skipped and failed items, and ends with one summary message.
    ''' </summary>
    Private Async Function EnviarDesprendiblesSeleccionados(seleccionados As List(Of EmpleadoEnvioItem), agrupar As Boolean) As Task
        If seleccionados Is Nothing OrElse seleccionados.Count = 0 Then
            Return
        End If

        Dim enviados As Integer = 0
        Dim sinCorreo As New List(Of String)
        Dim conError As New List(Of String)
        PeldenixCargando.SetCargando(Me, "Enviando desprendibles...")
        Dim indice As Integer = 0

        For Each item In seleccionados
            indice += 1
            ' Records match on identification, month and year, the same key as the selection list.
            Dim lista As List(Of ConsultaNominaDetallado) = listaDetallada.Where(Function(d) d.Identificacion = item.Identificacion AndAlso d.Mes = item.Mes AndAlso d.Año = item.Año).ToList()
            Dim nombreEmpleado As String = item.NombreEmpleado
            Dim etiqueta As String = $"{nombreEmpleado} ({item.PeriodoNombre})"
            PeldenixCargando.SetText($"Enviando {indice} de {seleccionados.Count}: {etiqueta}", Me)

            ' The address is looked up again in listaEmpleados rather than taken from the item's
            ' Email, and blank addresses are listed as skipped.
            Dim correo As String = ObtenerCorreoEmpleado(item.Identificacion)
            If String.IsNullOrWhiteSpace(correo) Then
                sinCorreo.Add(etiqueta)
                Continue For
            End If

            Dim asunto As String = $"Desprendible de Nómina {item.PeriodoNombre} - {nombreEmpleado}"
            Dim contenido As String = $"Adjunto encontrará su desprendible de nómina ({item.PeriodoNombre}) en formato PDF."

            Dim resultado As (Boolean, String)
            Try
                ' The report and the email run on a worker thread; EnviarUnDesprendible already
                ' turns failures into a false result, and this catch covers anything that still
                ' escapes.
                resultado = Await Task.Run(Function() EnviarUnDesprendible(lista, correo, nombreEmpleado, asunto, contenido, item.PeriodoNombre, agrupar))
            Catch ex As Exception
                resultado = (False, ex.Message)
            End Try

            If resultado.Item1 Then
                enviados += 1
            Else
                conError.Add($"{etiqueta}: {resultado.Item2}")
            End If
        Next

        PeldenixCargando.RemoveCargando(Me)

        ' With ten selected, one without email and two failures, the first line reads "Enviados
        ' correctamente: 7 de 10", followed by both lists.
        Dim sb As New System.Text.StringBuilder()
        sb.AppendLine($"Enviados correctamente: {enviados} de {seleccionados.Count}")
        If sinCorreo.Count > 0 Then
            sb.AppendLine()
            sb.AppendLine($"Sin correo configurado ({sinCorreo.Count}):")
            sb.AppendLine(String.Join(vbCrLf, sinCorreo))
        End If
        If conError.Count > 0 Then
            sb.AppendLine()
            sb.AppendLine($"Con error de envío ({conError.Count}):")
            sb.AppendLine(String.Join(vbCrLf, conError))
        End If

        ' The icon is a warning whenever anything was skipped or failed.
        Dim icono As MessageBoxImage = If(conError.Count = 0 AndAlso sinCorreo.Count = 0, MessageBoxImage.Information, MessageBoxImage.Warning)
        PeldenixMensaje.Mostrar(sb.ToString(), "Resultado del Envío Masivo", Windows.MessageBoxButton.OK, icono)
    End Function

    ''' <summary>Genera PDF y lo envía por email. Retorna (exito, mensaje).</summary>
    Private Function EnviarUnDesprendible(lista As List(Of ConsultaNominaDetallado),
                                          correo As String,
                                          nombreEmpleado As String,
                                          asunto As String,
                                          contenido As String,
                                          Optional periodoEtiqueta As String = "",
                                          Optional agrupar As Boolean = True) As (Boolean, String)
        ' Builds the payslip, exports it to PDF in memory, attaches it and sends it through the
        ' general email API, converting every failure into (False, message) rather than throwing.
        Try
            Dim reporte As XtraReport = MelnoLia.ReportControllerNomina.GetRptDesprendibleNomina(Parametros.GetReportSesion(), ParametroActual, Parametros.OficinaIngreso, lista, agrupar)
            Dim pdfBytes() As Byte
            ' The PDF is written to a memory stream and copied to a byte array, so no file is
            ' created on disk.
            Using ms As New MemoryStream()
                reporte.ExportToPdf(ms, Nothing)
                pdfBytes = ms.ToArray()
            End Using

            ' Nombre del adjunto incluye el periodo para que el empleado pueda
            ' distinguir los desprendibles cuando recibe varios correos.
            Dim sufijoPeriodo As String = If(String.IsNullOrWhiteSpace(periodoEtiqueta), "", "_" & NormalizarIdentificador(periodoEtiqueta))
            ' For the name "Nombre Apellido" and period "Periodo 7", the attachment is
            ' "Desprendible_Nombre_Apellido_Periodo_7.pdf"; with no period label there is no
            ' suffix.
            Dim nombreAdjunto As String = "Desprendible_" & NormalizarIdentificador(nombreEmpleado) & sufijoPeriodo & ".pdf"

            ' The sender is resolved for each message from the company's "NOMINA" mail settings.
            Dim correoEnvio As New EmailCorreo() With {
                .CorreoDestino = correo,
                .Asunto = asunto,
                .Contenido = contenido,
                .SmtpSender = ResolverCorreoDesdeNomina()
            }
            correoEnvio.Adjuntos.Add(New EmailAdjunto() With {
                .Nombre = nombreAdjunto,
                .Archivo = pdfBytes
            })

            ' Runs synchronously on the calling worker thread; any result other than OK becomes a
            ' failure carrying the API's detail text.
            Dim respuesta As ApiResponse = BelneLio.ApiGeneral.EnviarCorreo(correoEnvio)

            If respuesta.Resultado = ApiEstado.OK Then
                EnviarUnDesprendible = (True, "")
            Else
                EnviarUnDesprendible = (False, respuesta.DetalleTexto())
            End If
        Catch ex As Exception
            EnviarUnDesprendible = (False, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed email of the first employee with this identification, or an empty string
    ''' when there is no match or no email.
    ''' </summary>
    Private Function ObtenerCorreoEmpleado(ident As Long) As String
        Dim emp = listaEmpleados.FirstOrDefault(Function(e) e.Identificacion = ident)
        ObtenerCorreoEmpleado = If(emp Is Nothing, "", (If(emp.Email, "")).Trim())
    End Function

    ''' <summary>
    ''' Resolves the company's SMTP sender configured under the "NOMINA" key.
    ''' </summary>
    Private Function ResolverCorreoDesdeNomina() As EmailSmtpSender
        ResolverCorreoDesdeNomina = EmpresaCorreo.ResolverSmtpSender(Parametros.EmpresaIngreso, "NOMINA")
    End Function

#End Region

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Cargar Combos"

    ''' <summary>
    ''' Fills the office picker on a background call; API errors are shown, and the function still
    ''' returns True.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Oficinas", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets both listaEmpleados, used for email lookups, and the employee picker from one response;
    ''' on error both keep their previous contents.
    ''' </summary>
    Public Async Function CargarEmpleados() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiNomina.GetEmpleados(0, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            listaEmpleados = respuesta.Item2
            Me.txbEmpleado.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Empleados", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' An empty list of years leaves the year combo's current items in place.
    ''' </summary>
    Public Async Function CargarAños() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetAñosEmpresa(Parametros.EmpresaIngreso.Codigo))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If (respuesta.Item2.Count > 0) Then
                Me.cbxAño.ItemsSource = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Años Disponibles", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the filters, fetches detailed payroll, and on success replaces listaDetallada and
    ''' rebuilds both views; on failure the previous data stays.
    ''' </summary>
    Private Async Function CargarPreNomina() As Task(Of Boolean)
        Dim mes As List(Of Object) = cbxMes.EditValue
        Dim año As List(Of Object) = cbxAño.EditValue
        ' Selected months and years are joined with commas, so months 3 and 4 give "3,4"; no
        ' selection gives an empty string.
        Dim strMeses As String = If(Not IsNothing(mes), String.Join(",", mes), "")
        Dim strAños As String = If(Not IsNothing(año), String.Join(",", año), "")
        Dim strIdentificacion As Long = 0
        ' A blank or non-numeric employee or office value leaves 0, the value passed when that
        ' filter is not set.
        Long.TryParse(txbEmpleado.ValordelControl, strIdentificacion)
        Dim strOficina As Integer = 0
        Integer.TryParse(txbOficina.ValordelControl, strOficina)

        PeldenixCargando.SetCargando(Me, "Cargando Informacion de Nomina...")
        Dim respuesta = Await Task.Run(Function() ApiNomina.GetNominaDetallado(0, 0, strIdentificacion, strAños, strMeses, strOficina, False))

        ' The overlay is removed before the result is checked, so both success and error messages
        ' appear without it.
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            listaDetallada = respuesta.Item2
            ' The summary is built first, and the general table afterwards; the "no results"
            ' message depends on the summary count.
            ConstruirResumenEmpleados()
            ConstruirTablaGeneral()
            If listaEmpleadosResumen.Count = 0 Then
                PeldenixMensaje.Mostrar("No se encontraron liquidaciones para los filtros seleccionados", "Mensaje", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Information)
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Pre Nomina", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region

#Region "Usercontrol_Loaded"

    ''' <summary>
    ''' Runs the one-time setup: grid layouts first, then the combo data, employees, years and
    ''' parameters, loaded one after another under a single overlay.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            'Cargar Imagenes del formulario
            CargarImagenesFormulario()
            ' Crear la grilla
            CrearGrillaEmpleados()
            CrearGrillaDevengados()
            CrearGrillaDeducciones()

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            PeldenixCargando.SetText("Cargando Empleados...", Me)
            Await CargarEmpleados()
            PeldenixCargando.SetText("Cargando Años...", Me)
            Await CargarAños()
            PeldenixCargando.SetText("Cargando Parametros Nomina...", Me)
            ' Parameters are loaded for the working date's year only, so periods of other years
            ' still use them.
            Await CargarParametros(Parametros.FechaTrabajo.Year)
            PeldenixCargando.RemoveCargando(Me)
            ' The screen starts receiving observable notifications only once loading has finished.
            VelraRo.Observable.Attach(Me)

            ' The month list is set before its default value, so the working month matches an
            ' item.
            Me.cbxMes.ItemsSource = Parametros.ListaMeses
            Me.cbxMes.EditValue = New List(Of Object) From {Parametros.FechaTrabajo.Month}
            Me.cbxAño.EditValue = New List(Of Object) From {Parametros.FechaTrabajo.Year}

            cargoForm = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Loads payroll parameters for the given year into ParametroActual; on error the previous
    ''' parameters stay and the function still returns True.
    ''' </summary>
    Public Async Function CargarParametros(añoActual As Integer) As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiNomina.GetParametros(añoActual))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ParametroActual = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Parametros", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the query, showing any exception from CargarPreNomina as an error message.
    ''' </summary>
    Private Async Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Try
            Await CargarPreNomina()
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al consultar la pre nomina: {ex.Message}", "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End Try
    End Sub

End Class
