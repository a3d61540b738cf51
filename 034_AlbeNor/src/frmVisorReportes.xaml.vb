' Lists reports grouped by category with a text filter, and shows a selected report by loading its
' stored XML layout, running one stored procedure per data set of its JSON definition and binding
' the resulting DataSet. Selecting a tree node reads the definition and restores saved values from
' ParametrosJson. When any visible filter exists it asks for new values, then runs the queries off
' the UI thread and swaps the viewer's document. The selected report, its definition and the
' per-dataset values are shared fields, and ConsultarDatos and AplicarParametros both read them
' through ParametrosDe, so the stored procedures and the report parameters get the same values.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports Newtonsoft.Json
Imports DevExpress.Xpf.DocumentViewer
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports VelraRo.Dashboards
Imports VelraRo.Reportes

Public Class frmVisorReportes

    '==============================================================================================================
    ' VISOR DE REPORTES PARAMETRIZABLES (DevExpress)
    '==============================================================================================================

    Shared Sub New()
        'Permite deserializar los DataSet y DataTable incluidos en los diseños de reporte
        DevExpress.Utils.DeserializationSettings.RegisterTrustedClass(GetType(System.Data.DataTable))
        ' The shared constructor runs once, before the first instance is created, so both classes
        ' are registered before any layout is loaded in ArmarReporte.
        DevExpress.Utils.DeserializationSettings.RegisterTrustedClass(GetType(System.Data.DataSet))
    End Sub
    ''' <summary>
    ''' Stays False until UserControl_Loaded has awaited the first CargarReportes, so search text
    ''' typed or set earlier does not trigger a repaint.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Nothing until CargarReportes succeeds; PintarReportes then shows an empty tree instead of
    ''' failing.
    ''' </summary>
    Private Categorias As List(Of CategoriaReporteDto)

    '==============================================================================================================
    ' Selección actual
    '==============================================================================================================
    Private ReporteSeleccionado As ReporteDto
    Private DefinicionActual As DashDefinition
    Private ParametrosActuales As Dictionary(Of String, Dictionary(Of String, Object))

    '==============================================================================================================
    ' INICIALIZACION DEL FORMULARIO
    '==============================================================================================================
    Public Sub New()
        CargoForm = False
        InitializeComponent()
    End Sub
    Private Sub CargarImagenesFormulario()
        ' Relative pack-style URIs resolve to images embedded as resources in the AlbeNor
        ' assembly.
        btnRecargar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        btnParametros.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Parametriza_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    '==============================================================================================================
    ' PINTADO DEL ARBOL AGRUPADO POR CATEGORIA
    '==============================================================================================================
    Private Sub PintarReportes()

        Dim Busqueda As String = txbBuscar.Text.Trim()
        ' One flag drives three things: whether categories open expanded, which summary wording is
        ' used, and whether an empty result reads as "no matches" or "no reports".
        Dim FiltraActivo As Boolean = (Busqueda.Length > 0)

        Dim Nodos As New List(Of NodoCategoriaReporte)()
        Dim Total As Integer = 0

        If Not IsNothing(Categorias) Then
            For Each Cat As CategoriaReporteDto In Categorias

                Dim Visibles As List(Of ReporteDto) = Coincidencias(Cat, Busqueda)
                If Visibles.Count = 0 Then Continue For

                ' Categories start expanded only while searching, so the matches are visible
                ' without clicking; with no search they start collapsed.
                Dim NodoCat As New NodoCategoriaReporte With {.Nombre = Cat.Nombre, .Cantidad = Visibles.Count, .Expandido = FiltraActivo}
                For Each Rep As ReporteDto In Visibles
                    NodoCat.Reportes.Add(New NodoReporte With {.Titulo = Rep.Nombre,
                                                               .Descripcion = Rep.Descripcion,
                                                               .Reporte = Rep})
                Next

                Nodos.Add(NodoCat)
                Total += Visibles.Count
            Next
        End If

        ' A new list is assigned on every repaint, so the tree rebuilds completely and does not
        ' keep the previous expansion state.
        trvReportes.ItemsSource = Nodos
        lblResumen.Text = TextoResumen(Total, FiltraActivo)

    End Sub

    ''' <summary>
    ''' If the search text matches the category name, every report in it is kept. Otherwise only
    ''' reports whose name or description contains the text are kept. A category whose Reportes is
    ''' Nothing yields an empty list, and PintarReportes then skips it.
    ''' </summary>
    Private Shared Function Coincidencias(categoria As CategoriaReporteDto, busqueda As String) As List(Of ReporteDto)
        Dim Todos As List(Of ReporteDto) = If(categoria.Reportes, New List(Of ReporteDto))
        If busqueda.Length = 0 OrElse Contiene(categoria.Nombre, busqueda) Then Return Todos
        Return Todos.Where(Function(r) Contiene(r.Nombre, busqueda) OrElse Contiene(r.Descripcion, busqueda)).ToList()
    End Function

    Private Shared Function Contiene(texto As String, busqueda As String) As Boolean
        ' A null or empty field never matches. Otherwise the match is a culture-aware,
        ' case-insensitive substring test, so "VENTA" finds "Ventas mensuales".
        Return Not String.IsNullOrEmpty(texto) AndAlso (texto.IndexOf(busqueda, StringComparison.CurrentCultureIgnoreCase) >= 0)
    End Function
    Private Shared Function TextoResumen(visibles As Integer, hayFiltro As Boolean) As String
        ' For example, (0, True) gives "Sin resultados", (1, False) gives "1 reporte disponibles"
        ' and (3, True) gives "3 reportes encontrados"; the plural of the verb word is not
        ' adjusted.
        If visibles = 0 Then Return If(hayFiltro, "Sin resultados", "No hay reportes disponibles")
        Dim Etiqueta As String = If(visibles = 1, "reporte", "reportes")
        Return If(hayFiltro, $"{visibles} {Etiqueta} encontrados", $"{visibles} {Etiqueta} disponibles")
    End Function

    '==============================================================================================================
    ' ARMADO DEL REPORTE: DATASET + PLANTILLA + PARAMETROS
    '==============================================================================================================
    Private Function ConsultarDatos() As DataSet

        ' With no definition or no data sets, an empty DataSet is returned, and EjecutarYMostrar
        ' treats that as a query with no rows.
        Dim Datos As New DataSet("DatosPeldenix")
        If IsNothing(DefinicionActual) OrElse IsNothing(DefinicionActual.DataSets) Then Return Datos

        For Each DsMeta As DashDataSourceMetadata In DefinicionActual.DataSets

            ' A data set with no DataSource gets no table at all, because its schema and procedure
            ' are unknown.
            If IsNothing(DsMeta) OrElse IsNothing(DsMeta.DataSource) Then Continue For

            ' Runs on a worker thread through Task.Run in EjecutarYMostrar. It reads
            ' DefinicionActual and ParametrosActuales, which only the UI thread assigns.
            Dim Result As ExecuteReportResult = ApiReportes.EjecutarSp(New ExecuteReportRequest With {
                .SchemaName = DsMeta.DataSource.Schema,
                .ProcedureName = DsMeta.DataSource.Procedure,
                .Parameters = ParametrosDe(DsMeta)
            })

            Dim Tabla As DataTable = Nothing
            If Not IsNothing(Result) AndAlso Not IsNothing(Result.Data) Then
                Tabla = Result.Data
                AgregarSalidas(Tabla, DsMeta, Result)
            End If

            ' When the call returns no table, an empty table with the declared field and output
            ' columns is used, so the report's bindings still find their columns.
            If IsNothing(Tabla) Then Tabla = TablaVaciaDe(DsMeta)
            ' The table is named with the same key used for parameter state, which is the name the
            ' layout's data members are expected to refer to.
            Tabla.TableName = ClaveDe(DsMeta)
            Datos.Tables.Add(Tabla)

        Next
        Return Datos

    End Function
    ''' <summary>
    ''' The order matters. The layout is loaded first because it defines the report parameters that
    ''' AplicarParametros fills, and DataSource is set after it so the layout cannot replace the
    ''' queried DataSet.
    ''' </summary>
    Private Function ArmarReporte(reporte As ReporteDto, datos As DataSet) As XtraReport
        Dim Rpt As New XtraReport With {.DisplayName = reporte.Nombre}
        Using Flujo As New MemoryStream(reporte.Archivo)
            Rpt.LoadLayoutFromXml(Flujo, True)
        End Using
        AplicarParametros(Rpt)
        Rpt.DataSource = datos

        ' The handler is attached to the report's own printing system, so it is released together
        ' with the report in LiberarDocumento.
        AddHandler Rpt.PrintingSystem.CreateDocumentException,
            AddressOf ReportarErrorDocumento

        Return Rpt

    End Function

    Private Sub ReportarErrorDocumento(sender As Object, e As ExceptionEventArgs)
        ' Marking the exception handled keeps document creation from propagating it. The message
        ' is copied into a local and posted through the Dispatcher so the message box opens on the
        ' UI thread whatever thread raised the event.
        e.Handled = True
        Dim Mensaje As String = e.Exception.Message
        Dispatcher.InvokeAsync(Sub()
                                   PeldenixMensaje.Mostrar($"No se pudo armar el reporte: {Mensaje}", "Visor de Reportes", MessageBoxButton.OK, MessageBoxImage.Error)
                               End Sub)
    End Sub

    Private Sub AplicarParametros(rpt As XtraReport)

        ' Turning off the parameter request and hiding every parameter means users cannot edit
        ' values inside the viewer; they change them only through frmParametrosDashboard.
        rpt.RequestParameters = False
        For Each Parametro As Parameters.Parameter In rpt.Parameters.Cast(Of Parameters.Parameter)()
            Parametro.Visible = False
        Next

        If IsNothing(DefinicionActual) OrElse IsNothing(DefinicionActual.DataSets) Then Return
        For Each DsMeta As DashDataSourceMetadata In DefinicionActual.DataSets

            If IsNothing(DsMeta) OrElse IsNothing(DsMeta.Filters) Then Continue For
            Dim DsParams As Dictionary(Of String, Object) = ParametrosDe(DsMeta)

            For Each Filtro As DashParameterMetadata In DsMeta.Filters
                If IsNothing(Filtro) Then Continue For

                ' Report parameters are matched by the cleaned filter name, ignoring case, so the
                ' filter "@Fecha Inicio" fills a report parameter named "fechainicio".
                Dim Param As Parameters.Parameter = BuscarParametro(rpt, LimpiarNombreParametro(Filtro.Name))
                If IsNothing(Param) Then Continue For

                Dim Valor As Object = Nothing
                ' The value is looked up under the raw filter name, the key ParametrosDe uses. A
                ' missing value leaves Valor as Nothing, which AllowNull lets the parameter
                ' accept.
                DsParams.TryGetValue(Filtro.Name, Valor)
                Param.AllowNull = True

                ' If Convert.ChangeType cannot turn the value into Param.Type, the parameter keeps
                ' the value it had in the layout.
                Try
                    Param.Value = ConvertirValor(Valor, Param.Type)
                Catch
                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' Null, DBNull, empty and whitespace all become Nothing. Anything else goes through its string
    ''' form, so the number 12 for a Decimal parameter becomes "12" and then 12D, using the current
    ''' culture.
    ''' </summary>
    Private Shared Function ConvertirValor(valor As Object, tipo As Type) As Object
        If IsNothing(valor) OrElse valor Is DBNull.Value Then Return Nothing
        Dim Texto As String = valor.ToString()
        If String.IsNullOrWhiteSpace(Texto) Then Return Nothing
        Return Convert.ChangeType(Texto, tipo)
    End Function

    '==============================================================================================================
    ' PERSISTENCIA DE PARAMETROS (REPORTE.ParametrosJson)
    '==============================================================================================================
    Private Function ParametrosGuardadosDe(reporte As ReporteDto) As Dictionary(Of String, Dictionary(Of String, Object))

        ' The saved JSON is flat (name to value), so it can only be mapped once the definition's
        ' data sets and filters are known. SeleccionarReporte therefore sets DefinicionActual
        ' first.
        If IsNothing(DefinicionActual) OrElse IsNothing(DefinicionActual.DataSets) Then Return Nothing
        If String.IsNullOrWhiteSpace(reporte.ParametrosJson) Then Return Nothing

        ' Unparseable JSON yields an empty dictionary, which counts here the same as no saved
        ' values.
        Dim Plano As Dictionary(Of String, Object) = LeerParametrosPlanos(reporte.ParametrosJson)
        If Plano.Count = 0 Then Return Nothing

        Dim Estado As New Dictionary(Of String, Dictionary(Of String, Object))
        For Each DsMeta As DashDataSourceMetadata In DefinicionActual.DataSets
            If IsNothing(DsMeta) OrElse IsNothing(DsMeta.Filters) Then Continue For

            Dim DsParams As New Dictionary(Of String, Object)
            For Each Filtro As DashParameterMetadata In DsMeta.Filters
                If IsNothing(Filtro) Then Continue For

                Dim Val As Object = Nothing
                ' Saved keys are matched against cleaned filter names, ignoring case. The JSON key
                ' "FechaInicio" fills the filter "@Fecha Inicio" and is stored under that raw
                ' name. A key shared by several data sets' filters fills each of them.
                If Plano.TryGetValue(LimpiarNombreParametro(Filtro.Name), Val) Then
                    DsParams(Filtro.Name) = Val
                End If
            Next

            If DsParams.Count > 0 Then
                Estado(ClaveDe(DsMeta)) = DsParams
            End If
        Next

        ' Returning Nothing when nothing matched makes ParametrosDe fall back to the filter
        ' defaults instead of using an empty state.
        Return If(Estado.Count > 0, Estado, Nothing)
    End Function

    Private Shared Function LeerParametrosPlanos(json As String) As Dictionary(Of String, Object)
        ' The case-insensitive comparer is what lets LimpiarNombreParametro's output match saved
        ' keys. If the JSON holds two keys that differ only in case, the later one wins.
        Dim Resultado As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim Crudo As Dictionary(Of String, Object)
        Try
            Crudo = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(json)
        Catch
            Return Resultado
        End Try
        If IsNothing(Crudo) Then Return Resultado

        For Each Par As KeyValuePair(Of String, Object) In Crudo
            Resultado(Par.Key) = Par.Value
        Next
        Return Resultado
    End Function

    '==============================================================================================================
    ' HELPERS AUXILIARES DEL ARMADO DEL DATASET
    '==============================================================================================================
    Private Function ParametrosDe(dsMeta As DashDataSourceMetadata) As Dictionary(Of String, Object)

        Dim Estado As Dictionary(Of String, Object) = Nothing
        ' When a state exists for this data set, it is returned as is, even if it lacks some
        ' filters. Defaults are not merged in, so those filters get no value.
        If Not IsNothing(ParametrosActuales) AndAlso ParametrosActuales.TryGetValue(ClaveDe(dsMeta), Estado) Then Return Estado

        Dim Valores As New Dictionary(Of String, Object)
        If IsNothing(dsMeta.Filters) Then Return Valores

        For Each Filtro As DashParameterMetadata In dsMeta.Filters
            ' Defaults are passed as the raw strings from the definition, and empty defaults are
            ' left out entirely.
            If Not String.IsNullOrEmpty(Filtro.DefaultValue) Then Valores(Filtro.Name) = Filtro.DefaultValue
        Next
        Return Valores

    End Function

    ''' <summary>
    ''' Output parameters are scalar values. Each one becomes a column, and every row is given the
    ''' same value, so layouts can bind to them like fields. An output the result does not report is
    ''' written as DBNull.
    ''' </summary>
    Private Shared Sub AgregarSalidas(tabla As DataTable, dsMeta As DashDataSourceMetadata, resultado As ExecuteReportResult)

        If IsNothing(dsMeta.OutputParameters) Then Return

        For Each Salida As DashOutputParameterMetadata In dsMeta.OutputParameters
            If IsNothing(Salida) OrElse String.IsNullOrWhiteSpace(Salida.Name) Then Continue For
            If Not tabla.Columns.Contains(Salida.Name) Then tabla.Columns.Add(Salida.Name, ObtenerTipo(Salida.Type))

            Dim Valor As Object = DBNull.Value
            If Not IsNothing(resultado.OutputParameters) AndAlso resultado.OutputParameters.ContainsKey(Salida.Name) Then
                Valor = If(resultado.OutputParameters(Salida.Name), DBNull.Value)
            End If

            ' On a table with no rows the column is still added but the value is lost, since there
            ' is no row to hold it.
            For Each Fila As DataRow In tabla.Rows
                Fila(Salida.Name) = Valor
            Next
        Next
    End Sub

    ''' <summary>
    ''' Columns are declared first from Fields and then from OutputParameters. A name already
    ''' present is skipped, so an output named like a field keeps the field's type.
    ''' </summary>
    Private Shared Function TablaVaciaDe(dsMeta As DashDataSourceMetadata) As DataTable
        Dim Tabla As New DataTable()
        If Not IsNothing(dsMeta.Fields) Then
            For Each Campo As DashFieldMetadata In dsMeta.Fields
                If IsNothing(Campo) OrElse Tabla.Columns.Contains(Campo.Name) Then Continue For
                Tabla.Columns.Add(Campo.Name, ObtenerTipo(Campo.Type))
            Next
        End If

        If Not IsNothing(dsMeta.OutputParameters) Then
            For Each Salida As DashOutputParameterMetadata In dsMeta.OutputParameters
                If IsNothing(Salida) OrElse Tabla.Columns.Contains(Salida.Name) Then Continue For
                Tabla.Columns.Add(Salida.Name, ObtenerTipo(Salida.Type))
            Next
        End If

        Return Tabla

    End Function

    Private Shared Function BuscarParametro(rpt As XtraReport, nombre As String) As Parameters.Parameter
        If IsNothing(rpt) OrElse String.IsNullOrEmpty(nombre) Then Return Nothing
        ' Returns Nothing when no parameter has that name, and AplicarParametros then skips the
        ' filter.
        Return rpt.Parameters.Cast(Of Parameters.Parameter)().FirstOrDefault(Function(p) String.Equals(p.Name, nombre, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function LimpiarNombreParametro(nombre As String) As String
        If String.IsNullOrWhiteSpace(nombre) Then Return ""
        ' Removes spaces, "@", "-" and ".": "@Fecha Inicio" becomes "FechaInicio" and
        ' "fecha-fin.x" becomes "fechafinx". Blank input gives "", which BuscarParametro never
        ' matches.
        Return nombre.Replace(" ", "").Replace("@", "").Replace("-", "").Replace(".", "")
    End Function

    Private Shared Function ObtenerTipo(tipoSql As String) As Type
        ' The length suffix is dropped before matching: "DECIMAL(18,2)" becomes "decimal" and maps
        ' to Decimal. "nvarchar(50)", an unknown name or Nothing all fall back to String.
        Select Case (If(tipoSql, "")).ToLowerInvariant().Split("("c)(0).Trim()
            Case "int", "integer", "smallint", "tinyint" : Return GetType(Integer)
            Case "bigint" : Return GetType(Long)
            Case "decimal", "numeric", "money", "smallmoney", "float", "real" : Return GetType(Decimal)
            Case "date", "datetime", "datetime2", "smalldatetime" : Return GetType(DateTime)
            Case "bit", "bool", "boolean" : Return GetType(Boolean)
            Case Else : Return GetType(String)
        End Select
    End Function

    Private Shared Function ClaveDe(dsMeta As DashDataSourceMetadata) As String
        Dim Clave As String = dsMeta.DataSource.DisplayName
        ' DisplayName is preferred and Procedure is the fallback. Both blank or null give "", so
        ' such data sets share one key for parameter state.
        If String.IsNullOrWhiteSpace(Clave) Then Clave = dsMeta.DataSource.Procedure
        Return (If(Clave, "")).Trim()
    End Function
    Private Shared Function LeerDefinicion(reporte As ReporteDto) As DashDefinition
        ' Missing or invalid JSON gives Nothing, which the other methods treat as a report with no
        ' data sets or parameters.
        If String.IsNullOrWhiteSpace(reporte.DefinitionJson) Then Return Nothing
        Try
            Return JsonConvert.DeserializeObject(Of DashDefinition)(reporte.DefinitionJson)
        Catch
            Return Nothing
        End Try
    End Function

    Private Function TieneParametros() As Boolean
        If IsNothing(DefinicionActual) OrElse IsNothing(DefinicionActual.DataSets) Then Return False
        ' Only filters marked Visible count, so a report whose filters are all hidden runs
        ' straight away with saved or default values.
        Return DefinicionActual.DataSets.Where(Function(ds) Not IsNothing(ds) AndAlso Not IsNothing(ds.Filters)).Any(Function(ds) ds.Filters.Any(Function(f) Not IsNothing(f) AndAlso f.Visible))
    End Function

    '==============================================================================================================
    ' FLUJO DE PARAMETROS + CICLO DE VIDA DE UN REPORTE + MANEJO DE UI
    '==============================================================================================================
    Private Function PedirParametros() As Dictionary(Of String, Dictionary(Of String, Object))
        ' The current values are passed as the dialog's starting values. Any result that is not
        ' the nested dictionary, such as closing without accepting, becomes Nothing.
        Return TryCast(PeldenixVentana.Mostrar(New frmParametrosDashboard() With {.NombreDashboard = ReporteSeleccionado.Nombre,
                                                         .DataSets = DefinicionActual.DataSets,
                                                         .ValoresIniciales = ParametrosActuales}, "Parámetros del Reporte", Me, 0, 0, False, False, 0R, SizeToContent.Manual, 0D, 0D, 0D), Dictionary(Of String, Dictionary(Of String, Object)))
    End Function

    Private Sub LimpiarSeleccion()
        ReporteSeleccionado = Nothing
        DefinicionActual = Nothing
        ParametrosActuales = Nothing
        btnParametros.IsEnabled = False
        ' Releasing the document here also disposes the displayed report, so nothing from the
        ' previous selection stays alive.
        LiberarDocumento()
        lblTituloReporte.Text = "Seleccione un reporte"
        lblDescripcionReporte.Text = "Seleccione un reporte para visualizarlo"
        PintarReportes()
    End Sub

    Private Sub TxbBuscar_TextChanged(sender As Object, e As TextChangedEventArgs)
        ' This skips the repaint until the first list load has ended.
        If CargoForm Then
            PintarReportes()
        End If
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarSeleccion()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub TrvReportes_SelectedItemChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object))
        ' Category nodes are not NodoReporte, so selecting one does nothing.
        Dim Nodo As NodoReporte = TryCast(e.NewValue, NodoReporte)
        If IsNothing(Nodo) Then Return
        Await SeleccionarReporte(Nodo.Reporte)
    End Sub

    Private Async Function SeleccionarReporte(reporte As ReporteDto) As Task

        ReporteSeleccionado = reporte
        DefinicionActual = LeerDefinicion(reporte)
        ' Must run after DefinicionActual is set, because mapping the saved values depends on the
        ' definition.
        ParametrosActuales = ParametrosGuardadosDe(reporte)

        lblTituloReporte.Text = reporte.Nombre
        lblDescripcionReporte.Text = reporte.Descripcion

        ' The button state is set before the dialog opens. If the dialog is cancelled, the report
        ' stays selected with its saved values, and the button can reopen the dialog.
        btnParametros.IsEnabled = TieneParametros()
        If TieneParametros() Then
            Dim Nuevo As Dictionary(Of String, Dictionary(Of String, Object)) = PedirParametros()
            ' A cancelled dialog leaves the previous document in the viewer and runs nothing.
            If IsNothing(Nuevo) Then Return
            ParametrosActuales = Nuevo
        End If

        Await EjecutarYMostrar()

    End Function

    Private Async Function EjecutarYMostrar() As Task
        ' The selection is copied locally so the same report is used across the await.
        Dim Reporte As ReporteDto = ReporteSeleccionado
        If IsNothing(Reporte) Then Return
        If IsNothing(Reporte.Archivo) OrElse Reporte.Archivo.Length = 0 Then
            PeldenixMensaje.Mostrar("El reporte no tiene un diseño guardado.", "Visor de Reportes", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        PeldenixCargando.SetCargando(Me, "Consultando información del reporte...")
        Try
            ' The queries run off the UI thread; the await resumes on the UI thread, which the
            ' viewer and message calls below need.
            Dim Datos As DataSet = Await Task.Run(AddressOf ConsultarDatos)
            ' A DataSet with no tables, or with only empty tables, sums to zero. The old document
            ' is cleared so it is not shown as if it matched the new filters.
            If Datos.Tables.Cast(Of DataTable)().Sum(Function(t) t.Rows.Count) = 0 Then
                LiberarDocumento()
                PeldenixMensaje.Mostrar("La consulta no devolvió información con esos filtros." & vbCrLf & vbCrLf &
                                     "Use el botón Parámetros para cambiarlos e intentar de nuevo.", "Visor de Reportes", MessageBoxButton.OK, MessageBoxImage.Information)
                Return
            End If

            ' The new report is built before the old one is released, so if building throws, the
            ' previous document stays visible and the error is reported.
            Dim Nuevo As XtraReport = ArmarReporte(Reporte, Datos)
            LiberarDocumento()
            docVisor.DocumentSource = Nuevo

        Catch Ex As Exception
            PeldenixMensaje.Mostrar($"Error al generar el reporte: {Ex.Message}", "Visor de Reportes", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function
    Private Sub LiberarDocumento()
        Dim Anterior As XtraReport = TryCast(docVisor.DocumentSource, XtraReport)
        ' The viewer is detached before Dispose so it never holds a disposed report.
        docVisor.DocumentSource = Nothing
        If Not IsNothing(Anterior) Then Anterior.Dispose()
    End Sub

    Private Async Sub BtnParametros_Click(sender As Object, e As RoutedEventArgs)

        ' Guards against a click with no selection, or with a report whose filters are all hidden.
        If IsNothing(ReporteSeleccionado) OrElse Not TieneParametros() Then Return

        Dim Nuevo As Dictionary(Of String, Dictionary(Of String, Object)) = PedirParametros()
        If IsNothing(Nuevo) Then Return ' Cerró sin aceptar
        ParametrosActuales = Nuevo
        Await EjecutarYMostrar()

    End Sub

    Private Async Sub BtnRecargar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarReportes()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarImagenesFormulario()
        Await CargarReportes()
        ' The flag is set once the first load has ended, even when it failed.
        CargoForm = True
    End Sub
    Private Async Function CargarReportes() As Task
        PeldenixCargando.SetCargando(Me, "Cargando Listado de Reportes...")
        Try
            ' The API call runs on a worker thread; the assignment back to Categorias happens
            ' after the await, on the UI thread.
            Categorias = Await Task.Run(Function() ApiReportes.GetCategoriasConReportes())

        Catch Ex As Exception
            PeldenixMensaje.Mostrar($"Error al cargar el listado de reportes: {Ex.Message}", "Visor de Reportes", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
        ' The tree is repainted only when loading succeeded. If the API call throws, the error is
        ' shown and the spinner is still removed.
        PintarReportes()
    End Function
End Class
