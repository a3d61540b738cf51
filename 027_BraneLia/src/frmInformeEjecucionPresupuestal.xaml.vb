' Shows the budget execution report for the working year in a WPF user control. On first load it
' builds the grid columns and totals, then fills the filter lists from ApiPresupuesto and
' ApiGeneral one after another behind a loading overlay, and then attaches itself to Observable
' for catalog refreshes. Consultar checks the cut date, reads the filters, asks the API for
' movements from January 1 of the working year up to the cut date, turns them into rows with
' Helper.ArmarFilasEjecucion and binds the rows to the grid. The filters of the last successful
' query are copied into the Filtro fields, so double-clicking a stage cell opens a detail popup
' that repeats that same query. The estaConsultando flag blocks overlapping queries.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports AlbeNor

''' <summary>
''' Implements IObserver so that the Observable it attaches to in UserControl_Loaded can push
''' catalog changes through UpdateFromObservable.
''' </summary>
Public Class frmInformeEjecucionPresupuestal
    Implements IObserver

#Region "Propiedades"

    Private ListaUnidadesEjecutoras As New List(Of UnidadEjecutora)
    Private ListaCuentasPresupuestales As New List(Of CuentaPto)
    Private ListaAreas As New List(Of Area)
    ''' <summary>
    ''' Area Id 0 means no area filter. CargarAreas adds it to the list as a made-up "TODAS LAS
    ''' ÁREAS" entry, and NombreAreaFiltrada returns an empty name for it.
    ''' </summary>
    Private Const AreaTodas As Integer = 0
    Private ListaInforme As New List(Of EjecucionPresupuestalReporte)
    ''' <summary>
    ''' Used both as the Excel number format of money columns and as the on-screen StringFormat of
    ''' the clickable cell template.
    ''' </summary>
    Private Const FormatoMoneda As String = "$ #,##0.00"
    ''' <summary>
    ''' These three are set at the start of CrearGrillaEjecucion, before any column is built,
    ''' because ColumnaEtapa and ColumnaCalculada copy whatever value they hold at that moment.
    ''' </summary>
    Private PlantillaConDetalle As DataTemplate
    Private BrochaCalculadaTexto As Brush
    Private BrochaCalculadaFondo As Brush
    ''' <summary>
    ''' January 1 of the working year, fixed when the control is created. It is the start date of
    ''' every query and of every detail popup.
    ''' </summary>
    Private ReadOnly FechaDesdeVigencia As Date = New Date(Parametros.FechaTrabajo.Year, 1, 1)
    ''' <summary>
    ''' These Filtro fields are a snapshot of the filters from the last query that returned OK. The
    ''' popup reads them instead of the controls, so the detail matches the figures on screen even
    ''' if the user has changed a filter since.
    ''' </summary>
    Private FiltroFechaHasta As Date
    Private FiltroSituacion As String = ""
    Private FiltroUnidad As Short
    Private FiltroArea As Integer
    Private FiltroTipoRubro As Byte
    ''' <summary>
    ''' Loaded can fire again when the control re-enters the visual tree. This flag makes the setup
    ''' run only once, which also avoids attaching to Observable twice.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Set for the whole length of a query and cleared in Finally. Clicks that arrive meanwhile are
    ''' ignored.
    ''' </summary>
    Private estaConsultando As Boolean = False

#End Region

#Region "Carga Inicial"

    Private Sub CargarImagenesFormulario()
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnConsultar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Fund-situation options with the codes CSF and SSF. An empty value means no fund-situation
    ''' filter.
    ''' </summary>
    Private Sub CargarListasFijas()
        txbSituacionFondos.ListaDatos = New List(Of OpcionInforme) From {
            New OpcionInforme With {.Codigo = "CSF", .Nombre = "Con Situación de Fondos"},
            New OpcionInforme With {.Codigo = "SSF", .Nombre = "Sin Situación de Fondos"}
        }

        dtpFechaCorte.ValordelControl = Parametros.FechaTrabajo.Date
    End Sub

    ''' <summary>
    ''' The brushes and the template must be loaded before the column list, since the column helpers
    ''' copy them into each column. If they were loaded later, the stage and calculated columns
    ''' would get Nothing.
    ''' </summary>
    Private Sub CrearGrillaEjecucion()
        BrochaCalculadaTexto = CType(Resources("brochaCalculadaTexto"), Brush)
        BrochaCalculadaFondo = CType(Resources("brochaCalculadaFondo"), Brush)
        PlantillaConDetalle = CrearPlantillaCeldaConDetalle()

        grillaEjecucion.Columnas = New ListaColumnaGrilla From {
            ColumnaTexto("TipoPresupuesto", "Tipo", 90, "Tipo del rubro: INGRESOS o GASTOS. Sale del catálogo de cuentas presupuestales.", True),
            ColumnaTexto("CtaPto", "Rubro", 130, "Código de la cuenta presupuestal."),
            ColumnaTexto("NombreCuenta", "Nombre del Rubro", 260, "Nombre de la cuenta presupuestal según el catálogo."),
            ColumnaEtapa("Inicial", "Apropiación Inicial", "Presupuesto aprobado al inicio de la vigencia."),
            ColumnaEtapa("Adiciones", "Adiciones", "Aumentos de la apropiación durante la vigencia."),
            ColumnaEtapa("Reducciones", "Reducciones", "Disminuciones de la apropiación. Se muestra en positivo y la apropiación definitiva la resta."),
            ColumnaEtapa("Creditos", "Créditos", "Apropiación que el rubro recibe en los traslados presupuestales."),
            ColumnaEtapa("Contracreditos", "Contracréditos", "Apropiación que el rubro cede en los traslados presupuestales. Se muestra en positivo y la apropiación definitiva la resta."),
            ColumnaCalculada("ApropiacionDefinitiva", "Apropiación Definitiva", "Inicial + Adiciones - Reducciones + Créditos - Contracréditos"),
            ColumnaEtapa("Disponibilidades", "CDP", "Certificados de Disponibilidad Presupuestal expedidos, netos de reducciones y anulaciones: apropiación reservada que todavía no se comprometió."),
            ColumnaEtapa("Compromisos", "Compromisos", "Registros Presupuestales (RP) netos de reducciones: el gasto ya tiene respaldo jurídico."),
            ColumnaEtapa("Obligaciones", "Obligaciones", "Obligaciones causadas netas de reducciones: el bien o servicio ya se recibió y la cuenta es exigible."),
            ColumnaEtapa("Pagos", "Pagos", "Pagos aplicados a las obligaciones del rubro."),
            ColumnaEtapa("Recaudo", "Recaudo", "Ingresos efectivamente recaudados en la vigencia."),
            ColumnaEtapa("Devoluciones", "Devoluciones", "Recaudos devueltos al tercero. Se muestra en positivo y se resta del recaudo."),
            ColumnaCalculada("SaldoApropiacion", "Saldo Apropiación", "Apropiación Definitiva - CDP"),
            ColumnaCalculada("SaldoPorComprometer", "Por Comprometer", "CDP - Compromisos"),
            ColumnaCalculada("SaldoPorObligar", "Por Obligar", "Compromisos - Obligaciones"),
            ColumnaCalculada("SaldoPorPagar", "Por Pagar", "Obligaciones - Pagos")
        }

        ' Totals are added for the stored amounts and for ApropiacionDefinitiva. The four saldo
        ' columns get no total row.
        Dim columnasSuma = {"Inicial", "Adiciones", "Reducciones", "Creditos", "Contracreditos", "ApropiacionDefinitiva",
                           "Disponibilidades", "Compromisos", "Obligaciones", "Pagos", "Recaudo", "Devoluciones"}
        Dim sumas As New List(Of DevExpress.Xpf.Grid.GridSummaryItem)
        For Each columna In columnasSuma
            ' ShowInColumn puts each total under its own column. "{0:c2}" uses the current
            ' culture's currency format, so it can look different from FormatoMoneda in the cells.
            sumas.Add(New DevExpress.Xpf.Grid.GridSummaryItem With {
                .FieldName = columna,
                .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}",
                .ShowInColumn = columna
            })
        Next
        grillaEjecucion.AgregarSumasTotalesAgrid(sumas)
    End Sub

    ''' <summary>
    ''' Plain text column whose header tooltip is the note itself. Centering is optional and is used
    ''' only for the Tipo column.
    ''' </summary>
    Private Function ColumnaTexto(dato As String, titulo As String, ancho As Integer, nota As String, Optional centrado As Boolean = False) As ColumnaGrilla
        Return New ColumnaGrilla With {
            .Dato = dato,
            .Titulo = titulo,
            .TipoDato = TipoDatoGrilla.Texto,
            .Ancho = ancho,
            .Alineacion = If(centrado, HorizontalAlignment.Center, HorizontalAlignment.Left),
            .AlineacionHeader = HorizontalAlignment.Center,
            .FormatoEnExcel = FormatoColumna.Texto,
            .Nota = nota,
            .EncabezadoTooltip = nota
        }
    End Function

    ''' <summary>
    ''' Common base for every money column: width 140, right aligned, exported to Excel as a decimal
    ''' in FormatoMoneda. It sets no header tooltip, so each caller adds its own.
    ''' </summary>
    Private Function ColumnaMoneda(dato As String, titulo As String, nota As String) As ColumnaGrilla
        Return New ColumnaGrilla With {
            .Dato = dato,
            .Titulo = titulo,
            .TipoDato = TipoDatoGrilla.Moneda,
            .Ancho = 140,
            .Alineacion = HorizontalAlignment.Right,
            .AlineacionHeader = HorizontalAlignment.Center,
            .FormatoEnExcel = FormatoColumna._decimal,
            .FormatoDatoEnExcel = FormatoMoneda,
            .Nota = nota
        }
    End Function

    ''' <summary>
    ''' Money column for an execution stage. It shows cells as links and adds a double-click hint to
    ''' the header tooltip. Which columns actually open a detail is decided in the double-click
    ''' handler by EtapaEjecucionHelper, not by this template.
    ''' </summary>
    Private Function ColumnaEtapa(dato As String, titulo As String, nota As String) As ColumnaGrilla
        Dim columna = ColumnaMoneda(dato, titulo, nota)
        columna.PlantillaContenido = PlantillaConDetalle
        columna.EncabezadoTooltip = String.Format("{0}{1}Doble clic sobre una celda para ver los documentos de {2}.", nota, vbCrLf, titulo)
        Return columna
    End Function

    ''' <summary>
    ''' Money column whose value is computed. The formula goes into the note and the tooltip, and
    ''' the highlight brushes mark the column as not clickable.
    ''' </summary>
    Private Function ColumnaCalculada(dato As String, titulo As String, formula As String) As ColumnaGrilla
        Dim columna = ColumnaMoneda(dato, titulo, String.Format("Columna calculada: {0}.", formula))
        columna.ColorTexto = BrochaCalculadaTexto
        columna.ColorFondo = BrochaCalculadaFondo
        columna.EncabezadoTooltip = String.Format("Columna calculada: {0}. No tiene documentos para consultar.", formula)
        Return columna
    End Function

    ''' <summary>
    ''' Builds the cell template in code: a TextBlock bound to the cell's Value, formatted with
    ''' FormatoMoneda in the current culture, underlined, with a hand cursor and the
    ''' brochaConDetalle resource as its color.
    ''' </summary>
    Private Function CrearPlantillaCeldaConDetalle() As DataTemplate
        Dim fabrica = New FrameworkElementFactory(GetType(TextBlock))
        fabrica.SetBinding(TextBlock.TextProperty, New Binding("Value") With {
            .StringFormat = FormatoMoneda,
            .ConverterCulture = Globalization.CultureInfo.CurrentCulture
        })
        fabrica.SetValue(FrameworkElement.HorizontalAlignmentProperty, HorizontalAlignment.Right)
        fabrica.SetValue(FrameworkElement.VerticalAlignmentProperty, VerticalAlignment.Center)
        fabrica.SetValue(FrameworkElement.MarginProperty, New Thickness(0, 0, 3, 0))
        fabrica.SetValue(TextBlock.ForegroundProperty, CType(Resources("brochaConDetalle"), Brush))
        fabrica.SetValue(TextBlock.TextDecorationsProperty, TextDecorations.Underline)
        fabrica.SetValue(FrameworkElement.CursorProperty, Cursors.Hand)

        Dim plantilla As New DataTemplate With {
            .VisualTree = fabrica
        }
        ' Sealing makes the template immutable, so one instance can be shared by every stage
        ' column.
        plantilla.Seal()
        Return plantilla
    End Function

#End Region

#Region "Funcionalidades del Formulario"

    ''' <summary>
    ''' Puts the filters back to their defaults and empties the grid. The Filtro snapshot is left as
    ''' it is, but with no rows on screen there is nothing left to double-click.
    ''' </summary>
    Private Sub LimpiarFormulario()
        txbSituacionFondos.ValordelControl = ""
        txbUnidadEjecutora.ValordelControl = ""
        txbArea.ValordelControl = AreaTodas
        cbxTipoRubro.ValordelControl = Nothing
        dtpFechaCorte.ValordelControl = Parametros.FechaTrabajo.Date

        ListaInforme = New List(Of EjecucionPresupuestalReporte)
        grillaEjecucion.Datos = Nothing

        txbSituacionFondos.Enfocar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Opens the document detail for the clicked stage cell. It exits quietly when the click is not
    ''' on a column, the column has no stage, or no row is selected.
    ''' </summary>
    Private Sub GrillaEjecucion_DobleClick(sender As Object, e As DevExpress.Xpf.Grid.RowDoubleClickEventArgs)
        Try
            If e.HitInfo Is Nothing OrElse e.HitInfo.Column Is Nothing Then Exit Sub

            ' The text columns and the calculated columns map to NoEjecuta, so double-clicking
            ' them does nothing.
            Dim etapa As EtapaEjecucion = EtapaEjecucionHelper.EtapaDesdeColumna(e.HitInfo.Column.FieldName)
            If etapa = EtapaEjecucion.NoEjecuta Then Exit Sub

            ' The row is taken from the grid's selected item, which the double-click has just set
            ' to the row that was clicked.
            Dim fila As EjecucionPresupuestalReporte = CType(grillaEjecucion.ItemSeleccionado, EjecucionPresupuestalReporte)
            If fila Is Nothing Then Exit Sub

            ' The popup gets the stored Filtro values and the fixed start date, not the current
            ' controls, so it lists the documents behind the number shown.
            Dim ventana As New frmPopUpDetalleEjecucion With {
                .Etapa = etapa,
                .CtaPto = fila.CtaPto,
                .NombreCuenta = fila.NombreCuenta,
                .Area = FiltroArea,
                .NombreArea = NombreAreaFiltrada(),
                .EsIngreso = fila.EsIngreso,
                .FechaDesde = FechaDesdeVigencia,
                .FechaHasta = FiltroFechaHasta,
                .SituacionFondos = FiltroSituacion,
                .UnidadID = FiltroUnidad
            }
            ' The window title joins the stage name and the budget account code of the row.
            PeldenixVentana.Mostrar(ventana, $"Detalle de {EtapaEjecucionHelper.NombreDe(etapa)} - Rubro {fila.CtaPto}", Me, 0, 0, False, False, 0, SizeToContent.Manual, 85D, 0D, 0D)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error abriendo el detalle: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty name for AreaTodas, and also when the filtered Id is no longer in
    ''' ListaAreas, for example after an area refresh removed it.
    ''' </summary>
    Private Function NombreAreaFiltrada() As String
        If FiltroArea = AreaTodas Then Return ""
        Dim areaEncontrada = ListaAreas.FirstOrDefault(Function(a) a.Id = FiltroArea)
        Return If(areaEncontrada Is Nothing, "", areaEncontrada.Nombre)
    End Function

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Enter jumps straight to the Consultar button. Focus is moved asynchronously through Helpers.
    ''' </summary>
    Private Sub TxbSituacionFondos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub cbxTipoRubro_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

#End Region

#Region "Interfaz IObserver"

    ''' <summary>
    ''' Setup order matters: the grid and the fixed lists come first, then each catalog is loaded in
    ''' turn while the overlay text changes for each step. The control attaches to Observable only
    ''' after the initial catalogs are in place.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub

        CargarImagenesFormulario()
        CrearGrillaEjecucion()
        CargarListasFijas()

        PeldenixCargando.SetCargando(Me, "Cargando Unidades Ejecutoras...")
        Await CargarUnidadesEjecutoras()

        PeldenixCargando.SetText("Cargando Cuentas Presupuestales...", Me)
        Await CargarCuentasPresupuestales()

        PeldenixCargando.SetText("Cargando Áreas...", Me)
        Await CargarAreas()

        PeldenixCargando.SetText("Cargando Tipo de Presupuesto", Me)
        Await CargarTiposPresupuesto()

        PeldenixCargando.RemoveCargando(Me)

        lbEncabezado.Text = $"Informe de Ejecución Presupuestal - Vigencia {Parametros.FechaTrabajo.Year}"

        Observable.Attach(Me)

        txbSituacionFondos.Enfocar()

        cargoForm = True
    End Sub

    ''' <summary>
    ''' Only the account and area change events are handled, and all other events are ignored.
    ''' Reloading the areas also resets the area filter to AreaTodas, because CargarAreas sets it.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarCuentasPresupuestales
                Await CargarCuentasPresupuestales()

            Case TiposEventosObservables.ActualizarAreaTercero
                Await CargarAreas()

        End Select

    End Sub

#End Region

#Region "Api Presupuesto"

    ''' <summary>
    ''' Same pattern in every loader: the API call runs on a background thread through Task.Run, and
    ''' the fields and controls are updated after the Await. Item1 carries the status and Item2 the
    ''' data. On an error the previous list is kept.
    ''' </summary>
    Private Async Function CargarUnidadesEjecutoras() As Task
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.CargarUnidadesEjecutoras())
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaUnidadesEjecutoras = resultado.Item2
            txbUnidadEjecutora.ListaDatos = ListaUnidadesEjecutoras
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Cargando Unidades Ejecutoras", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    ''' <summary>
    ''' The accounts are only stored here. ArmarFilasEjecucion uses them when it builds the report
    ''' rows.
    ''' </summary>
    Private Async Function CargarCuentasPresupuestales() As Task
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(True, False))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaCuentasPresupuestales = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    ''' <summary>
    ''' On an error it exits early and leaves both ListaAreas and the area control list unchanged.
    ''' </summary>
    Private Async Function CargarAreas() As Task
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, True, Nothing))
        If resultado.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Cargando Áreas", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If

        ListaAreas = resultado.Item2

        ' The made-up "all areas" entry goes first, ahead of the real areas, so AreaTodas can be
        ' picked like any other area.
        Dim listaConTodas As New List(Of Area) From {
            New Area With {.Id = AreaTodas, .Codigo = AreaTodas.ToString, .Nombre = "TODAS LAS ÁREAS"}
        }
        listaConTodas.AddRange(ListaAreas)
        txbArea.ListaDatos = listaConTodas
        txbArea.ValordelControl = AreaTodas
    End Function

    ''' <summary>
    ''' Always returns True, even when the API fails. When the API returns at least one type, the
    ''' first one is selected.
    ''' </summary>
    Private Async Function CargarTiposPresupuesto() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetTiposPresupuesto())
        If resultado.Item1.Resultado = ApiEstado.OK Then
            cbxTipoRubro.ItemsSource = resultado.Item2
            If resultado.Item2.Count > 0 Then cbxTipoRubro.SelectedIndex = 0
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando los tipos de presupuesto", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        If estaConsultando Then Exit Sub

        Dim ultimaFechaCorte As Date
        ' A cut date that cannot be parsed stops the query and puts focus back on the date picker.
        If Not Date.TryParse(dtpFechaCorte.ValordelControl, ultimaFechaCorte) Then
            PeldenixMensaje.Mostrar("La fecha de corte no es válida.", "Error Consultando Ejecución", MessageBoxButton.OK, MessageBoxImage.Error)
            dtpFechaCorte.Enfocar()
            Exit Sub
        End If

        ' Only the lower bound is checked. A cut date in the year before the working year is
        ' rejected, while a date after the working year is passed through to the API.
        If ultimaFechaCorte.Date < FechaDesdeVigencia Then
            PeldenixMensaje.Mostrar($"La fecha de corte debe estar dentro de la vigencia {Parametros.FechaTrabajo.Year}.", "Error Consultando Ejecución", MessageBoxButton.OK, MessageBoxImage.Error)
            dtpFechaCorte.Enfocar()
            Exit Sub
        End If

        ' Filters that are empty or cannot be parsed fall back to 0. For example, an empty unit
        ' gives unidadFiltro = 0, and an empty area gives 0, which is AreaTodas.
        Dim situacionFondosFiltro = If(txbSituacionFondos.ValordelControl, "").Trim.ToUpper
        Dim unidadFiltro As Short = 0
        Short.TryParse(txbUnidadEjecutora.ValordelControl, unidadFiltro)
        Dim areaFiltro As Integer = 0
        Integer.TryParse(txbArea.ValordelControl, areaFiltro)
        Dim tipoFiltro As Byte = 0
        Byte.TryParse(cbxTipoRubro.ValordelControl, tipoFiltro)

        ' Set before the Try so that Finally always clears it, whichever way the query ends.
        estaConsultando = True
        Try
            ' The grid is emptied before the call so old figures are not shown while the query
            ' runs or after it fails.
            grillaEjecucion.Datos = Nothing
            ListaInforme = New List(Of EjecucionPresupuestalReporte)
            PeldenixCargando.SetCargando(Me, "Consultando Ejecución Presupuestal...")

            Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetEjecucionPresupuestal(FechaDesdeVigencia, ultimaFechaCorte.Date,
                                                                                              situacionFondosFiltro, unidadFiltro,
                                                                                              areaFiltro, tipoFiltro))
            ' The overlay is removed here so that the messages below are not covered. Finally
            ' removes it again, which covers the path where an exception is thrown.
            PeldenixCargando.RemoveCargando(Me)

            If resultado.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Consultando Ejecución", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If

            ' The snapshot is updated only after an OK result. A failed query leaves the Filtro
            ' values of the previous one in place.
            FiltroFechaHasta = ultimaFechaCorte.Date
            FiltroSituacion = situacionFondosFiltro
            FiltroUnidad = unidadFiltro
            FiltroArea = areaFiltro
            FiltroTipoRubro = tipoFiltro

            ListaInforme = Helper.ArmarFilasEjecucion(resultado.Item2, ListaCuentasPresupuestales, ListaAreas, False)
            grillaEjecucion.Datos = ListaInforme

            If ListaInforme.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay movimientos presupuestales con los filtros seleccionados.", "Sin Información", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error consultando la ejecución presupuestal: {ex.Message}", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            estaConsultando = False
        End Try

        ' Runs after a successful query or a caught exception. The Exit Sub on an API error skips
        ' it.
        txbSituacionFondos.Enfocar()
    End Sub

#End Region

End Class
