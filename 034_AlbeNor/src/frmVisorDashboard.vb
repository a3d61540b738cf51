Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.DashboardCommon
Imports DevExpress.DashboardWpf
Imports VelraRo
Imports VelraRo.Reportes
Imports VelraRo.Dashboards
Imports Newtonsoft.Json

''' <summary>
''' Viewer control that lists dashboards by category, asks for parameters when a dashboard declares
''' visible filters, runs each data set's procedure through the API and hands the resulting tables
''' to the dashboard control.
''' </summary>
Public Class frmVisorDashboard
    '-----------------------------------------------------------------------------------------------------------
    'Propiedades y atributos del componente
    '-----------------------------------------------------------------------------------------------------------
    Private Categorias As List(Of CategoriaDashboardDto)
    Private DashboardSeleccionado As DashboardDto
    Private DefinicionActual As DashDefinition
    ''' <summary>
    ''' Outer key is ClaveDe of a data set, inner key is the filter name. Nothing means no values
    ''' have been chosen, so ParametrosDe falls back to the declared defaults.
    ''' </summary>
    Private ParametrosActuales As Dictionary(Of String, Dictionary(Of String, Object))
    ''' <summary>
    ''' Set once the first list load has ended (even when it failed), so search changes made before
    ''' then do not repaint the tree.
    ''' </summary>
    Private CargoForm As Boolean = False

    '-----------------------------------------------------------------------------------------------------------
    'Tablas ya ejecutadas para cada origen de datos del dashboard. El visor las pide por nombre al cargar los
    'datos y se le entrega la tabla correspondiente
    '-----------------------------------------------------------------------------------------------------------
    Private ReadOnly DatosPorDataSource As New Dictionary(Of String, DataTable)(StringComparer.CurrentCultureIgnoreCase)

    '-----------------------------------------------------------------------------------------------------------
    'Habilitamos la deserialización de datatables y datasets en los dashboards
    '-----------------------------------------------------------------------------------------------------------
    Shared Sub New()
        ' A shared constructor runs once for the type, before the first viewer is created, so the
        ' registration is in place before any dashboard loads.
        DevExpress.Utils.DeserializationSettings.RegisterTrustedClass(GetType(DataTable))
        DevExpress.Utils.DeserializationSettings.RegisterTrustedClass(GetType(DataSet))
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    'Es necesario implementar los eventos para acceder a los datos desde el cliente.
    '
    '   No basta con ejecutar el SP sino que hay que darle los datos al visor
    '   El visor pide los datos de cada origen por su nombre y se le envía la tabla que
    '   ya se ha ejecutado
    '
    '------------------------------------------------------------------------------------------------------------------
    Private Sub DashVisor_AsyncDataLoading(ByVal sender As Object, ByVal e As DataLoadingEventArgs)
        ' The name lookup is case-insensitive because of the dictionary comparer. When neither the
        ' name nor the component name matches, a single loaded table is used. Otherwise the viewer
        ' gets an empty table rather than Nothing.
        Dim datos As DataTable = Nothing

        'Se llega con el nombre del datasource o su componente
        If Not DatosPorDataSource.TryGetValue(If(e.DataSourceName, ""), datos) Then DatosPorDataSource.TryGetValue(If(e.DataSourceComponentName, ""), datos)

        'Si no se encontró por nombre y solo hay una tabla cargada, se usa esa
        If (IsNothing(datos) AndAlso DatosPorDataSource.Count = 1) Then datos = DatosPorDataSource.Values.First

        'Se asigna la tabla
        e.Data = If(datos, New DataTable)

    End Sub

    '-----------------------------------------------------------------------
    'En algunos casos la sesión no tiene la estructura de procedimientos que
    'requiere el dashboard. Es mejor tomar el control del error y comunicarlo
    'al usuario
    '-----------------------------------------------------------------------
    Private Sub DashVisor_DataLoadingError(ByVal sender As Object, ByVal e As DataLoadingErrorEventArgs)

        ' Marking the event handled replaces the control's own error handling with the single
        ' message below, which lists every failed source.
        e.Handled = True

        ' Each failed source becomes one line, e.g. " - Ventas: <error text>".
        Dim detalles = String.Join(
            vbCrLf,
            e.Errors.Select(Function(x) $" - {x.DataSourceName}: {x.Error}")
        )


        PeldenixMensaje.Mostrar(
            $"No fue posible cargar los datos del dashboard:{vbCrLf}{vbCrLf}{detalles}",
            "Visualizador de Dashboard",
            MessageBoxButton.OK,
            MessageBoxImage.Warning
        )
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    'Configura las imágenes utilizadas en el formulario de usuario
    '------------------------------------------------------------------------------------------------------------------
    Private Sub CargarImagenesFormulario()

        btnRecargar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        btnParametros.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Parametriza_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub
    '------------------------------------------------------------------------------------------------------------------
    'Carga o refresca el árbol de dashboards por categoría
    '------------------------------------------------------------------------------------------------------------------
    Private Sub PintarDashboards()
        ' Trimming makes a whitespace-only search count as no filter.
        Dim busqueda = txbBuscar.Text.Trim()
        Dim hayFiltro = busqueda.Length > 0

        ' The list is rebuilt on every repaint and replaces ItemsSource, so expansion state always
        ' comes back from Expandido.
        Dim nodos As New List(Of NodoCategoria)
        Dim total = 0

        If Not IsNothing(Categorias) Then

            For Each categoria In Categorias

                Dim filtrados = Coincidencias(categoria, busqueda)

                '-----------------------------------------------------------
                'No renderizamos categorías sin resultados
                '-----------------------------------------------------------
                If filtrados.Count <> 0 Then

                    ' Expandido is bound OneWay, so repainting without a filter collapses every
                    ' category.
                    Dim nodo As New NodoCategoria With {
                        .Nombre = categoria.Nombre,
                        .Cantidad = filtrados.Count,
                        .Expandido = hayFiltro
                    }

                    'Con filtro se expande directamente para facilitar la localización del dashboard
                    For Each d In filtrados
                        nodo.Dashboards.Add(New NodoDashboard With {
                        .Titulo = d.Nombre,
                        .Descripcion = d.Descripcion,
                        .Dashboard = d
                    })
                    Next

                    nodos.Add(nodo)
                    total += filtrados.Count
                End If
            Next

        End If

        trvDashboards.ItemsSource = nodos
        lblResumen.Text = TextoResumen(total, hayFiltro)
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    'Dashboards de la categoría que coinciden con la búsqueda, o todos si no hay búsqueda
    '------------------------------------------------------------------------------------------------------------------
    Private Shared Function Coincidencias(
    ByVal categoria As CategoriaDashboardDto,
    ByVal busqueda As String) As List(Of DashboardDto)

        ' A category whose Dashboards is Nothing yields an empty list and is left out of the tree.
        ' If the category name matches the search, all of its dashboards are returned even when
        ' none match on their own. For example, searching "ven" shows every dashboard under
        ' "Ventas".
        Dim total As List(Of DashboardDto) = If(categoria.Dashboards, New List(Of DashboardDto))

        '-------------------------------------------------------------------
        ' Si no busca nada o el nombre de la categoría coincide con la
        ' búsqueda, se devuelve el listado completo de dashboards de la
        ' categoría
        '-------------------------------------------------------------------
        If busqueda.Length = 0 OrElse Contiene(categoria.Nombre, busqueda) Then Return total

        'Filtrar
        Return total.Where(Function(d) Contiene(d.Nombre, busqueda) OrElse Contiene(d.Descripcion, busqueda)).ToList

    End Function
    '------------------------------------------------------------------------------------------------------------------
    'Evalúa si el texto contiene la búsqueda
    '------------------------------------------------------------------------------------------------------------------
    Private Shared Function Contiene(ByVal texto As String, ByVal busqueda As String) As Boolean
        ' Null or empty text never matches. The comparison is case-insensitive under the current
        ' culture.
        Return Not String.IsNullOrEmpty(texto) AndAlso
               texto.IndexOf(busqueda, StringComparison.CurrentCultureIgnoreCase) >= 0
    End Function
    '------------------------------------------------------------------------------------------------------------------
    'Texto de pie con resumen filtrado
    '------------------------------------------------------------------------------------------------------------------
    Private Shared Function TextoResumen(ByVal visibles As Integer, ByVal hayFiltro As Boolean) As String

        ' Zero results give different texts depending on whether a filter is active.
        If visibles = 0 Then
            Return If(hayFiltro, "Sin resultados", "No hay dashboards disponibles")
        End If

        ' For example, 3 results with a filter gives "3 dashboards encontrados".
        Dim unidad = If(visibles = 1, "dashboard", "dashboards")
        Return If(hayFiltro,
               $"{visibles} {unidad} encontrados",
               $"{visibles} {unidad} disponibles")
    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Deserializa la definición del dashboard
    '------------------------------------------------------------------------------------------------------------------
    Private Shared Function LeerDefinicion(ByVal dashboard As DashboardDto) As DashDefinition

        ' A blank definition yields Nothing. The dashboard then has no parameters and no data sets
        ' to run, and the viewer receives empty tables.
        If String.IsNullOrWhiteSpace(dashboard.DefinitionJson) Then Return Nothing

        ' Any deserialization failure is reported to the user and then handled the same as a blank
        ' definition.
        Try
            Return JsonConvert.DeserializeObject(Of DashDefinition)(dashboard.DefinitionJson)
        Catch ex As Exception
            PeldenixMensaje.Mostrar(
            $"No fue posible leer la definición del dashboard: {ex.Message}",
            "Visualizador de Dashboard", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return Nothing
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Evalúa si el dashboard seleccionado declara parámetros
    '------------------------------------------------------------------------------------------------------------------
    Private Function TieneParametros() As Boolean

        ' Only visible filters count. Hidden filters with defaults are still sent through
        ' ParametrosDe, but they never trigger the dialog.
        If IsNothing(DefinicionActual) OrElse IsNothing(DefinicionActual.DataSets) Then
            Return False
        End If

        Return DefinicionActual.DataSets.
        Where(Function(d) Not IsNothing(d) AndAlso Not IsNothing(d.Filters)).
        Any(Function(d) d.Filters.Any(
            Function(f) Not IsNothing(f) AndAlso f.Visible
        ))

    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Solicita parámetros mediante el formulario específico para dashboards
    '------------------------------------------------------------------------------------------------------------------
    Private Function PedirParametros() As Dictionary(Of String, Dictionary(Of String, Object))

        ' ValoresIniciales lets the dialog reopen with the last choices. It is Nothing the first
        ' time because CargarDashboard resets it.
        Dim ventana As New frmParametrosDashboard With {
        .NombreDashboard = DashboardSeleccionado.Nombre,
        .DataSets = DefinicionActual.DataSets,
        .ValoresIniciales = ParametrosActuales
    }

        ' A cancelled dialog or a result of any other type gives Nothing. Callers treat that as a
        ' cancel and keep their current state.
        Return TryCast(PeldenixVentana.Mostrar(ventana, "Parámetros del Dashboard", Me, 0, 0, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D), Dictionary(Of String, Dictionary(Of String, Object)))

    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Devuelve los parámetros elegidos
    '------------------------------------------------------------------------------------------------------------------
    Private Function ParametrosDe(ByVal dataSet As DashDataSourceMetadata) As Dictionary(Of String, Object)

        Dim porDataSource As Dictionary(Of String, Object) = Nothing

        ' A stored entry is returned as is and is not merged with defaults. A data set that has an
        ' entry only sends the values chosen in the dialog.
        If Not IsNothing(ParametrosActuales) AndAlso
                 ParametrosActuales.TryGetValue(ClaveDe(dataSet), porDataSource) Then Return porDataSource

        '-----------------------------------------------------------------------------------------
        ' Si no hay valores elegidos para este origen se toman los valores por defecto
        ' declarados en sus filtros.
        '-----------------------------------------------------------------------------------------
        Dim resultado As New Dictionary(Of String, Object)

        If IsNothing(dataSet.Filters) Then Return resultado

        For Each p In dataSet.Filters

            ' Defaults are passed as their raw strings. Empty defaults are omitted from the
            ' request.
            If Not String.IsNullOrEmpty(p.DefaultValue) Then
                resultado(p.Name) = p.DefaultValue
            End If

        Next

        Return resultado

    End Function


    '------------------------------------------------------------------------------------------------------------------
    'Clave del origen de datos: su nombre visible o, si no tiene, el procedimiento
    '------------------------------------------------------------------------------------------------------------------
    Private Shared Function ClaveDe(ByVal dataSet As DashDataSourceMetadata) As String
        ' Precondition: dataSet.DataSource is not Nothing. The only caller path,
        ' CargarDatosDashboard, skips data sets without one.
        Dim clave = dataSet.DataSource.DisplayName
        If String.IsNullOrWhiteSpace(clave) Then clave = dataSet.DataSource.Procedure

        ' A DisplayName of " Ventas " gives "Ventas". A blank DisplayName with Procedure "spX"
        ' gives "spX". If both are Nothing the key is "". Data sets that share a key share
        ' parameters, and the later table overwrites the earlier one.
        Return If(clave, "").Trim()
    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Deja el visor limpio y refresca el árbol
    '------------------------------------------------------------------------------------------------------------------
    Private Sub LimpiarSeleccion()

        DashboardSeleccionado = Nothing
        DefinicionActual = Nothing
        ParametrosActuales = Nothing

        ' Clearing the tables ensures no stale data can reach AsyncDataLoading.
        DatosPorDataSource.Clear()

        btnParametros.IsEnabled = False
        dashVisor.DashboardSource = Nothing
        dashVisor.Dashboard = Nothing

        lblTituloDashboard.Text = "Seleccione un dashboard"
        lblDescripcionDashboard.Text = "Seleccione un dashboard para visualizarlo"
        PintarDashboards()
    End Sub


    '------------------------------------------------------------------------------------------------------------------
    'Refresca el árbol con el texto de búsqueda
    '------------------------------------------------------------------------------------------------------------------

    Private Sub TxbBuscar_TextChanged(sender As Object, e As TextChangedEventArgs)
        If CargoForm Then PintarDashboards()
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    'Limpia la selección actual
    '------------------------------------------------------------------------------------------------------------------

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarSeleccion()
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    'Sale de forma limpia cerrando la ventana
    '------------------------------------------------------------------------------------------------------------------

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


    '------------------------------------------------------------------------------------------------------------------
    'Carga las categorías con dashboards y el árbol inicial
    '------------------------------------------------------------------------------------------------------------------
    Private Async Function CargarDashboards() As Task

        ' The overlay is removed in Finally even when the API call throws. The exception is not
        ' caught here, so it propagates to the caller.
        PeldenixCargando.SetCargando(Me, "Cargando Listado de Dashboards...")

        Try
            ' The API call runs off the UI thread. The assignment happens after the await, back on
            ' the UI context.
            Categorias = Await Task.Run(Function() ApiDashboard.GetCategoriasConDashboards())
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

        ' Repainting uses the current search text, so an active filter survives a reload.
        PintarDashboards()
    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Al seleccionar un nodo de dashboard (no de categoría) se carga ese dashboard
    '------------------------------------------------------------------------------------------------------------------

    Private Async Sub TrvDashboards_SelectedItemChanged(ByVal sender As Object, ByVal e As RoutedPropertyChangedEventArgs(Of Object))

        ' Category nodes are ignored, and so is a Nothing value, which the tree reports when its
        ' ItemsSource is replaced.
        Dim nodo = TryCast(e.NewValue, NodoDashboard)
        If IsNothing(nodo) Then Return

        Await CargarDashboard(nodo.Dashboard)
    End Sub


    '------------------------------------------------------------------------------------------------------------------
    'Carga y renderiza el Dashboard
    '
    ' Lee la definición, pide los parámetros si los declara y ejecuta sus orígenes de datos
    '------------------------------------------------------------------------------------------------------------------
    Private Async Function CargarDashboard(ByVal dashboard As DashboardDto) As Task

        DashboardSeleccionado = dashboard
        DefinicionActual = LeerDefinicion(dashboard)

        '--------------------------------------------------------
        ' Reiniciamos el estado de parámetros y ajustamos el btn
        '--------------------------------------------------------
        ParametrosActuales = Nothing

        lblTituloDashboard.Text = dashboard.Nombre
        lblDescripcionDashboard.Text = dashboard.Descripcion

        ' TieneParametros depends on DefinicionActual, so it must run after LeerDefinicion.
        btnParametros.IsEnabled = TieneParametros()

        '-------------------------------------------------------
        'Pedimos los parámetros antes de renderizar
        '-------------------------------------------------------
        If TieneParametros() Then
            Dim pPedidos = PedirParametros()
            ' Cancelling the dialog skips execution. The parameters button stays enabled, so the
            ' user can retry.
            If IsNothing(pPedidos) Then Return
            ParametrosActuales = pPedidos
        End If

        Await EjecutarYMostrar()

    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Obtiene el archivo del dashboard, ejecuta sus orígenes de datos y lo renderiza
    '------------------------------------------------------------------------------------------------------------------
    Private Async Function EjecutarYMostrar() As Task

        ' The local copy keeps the Id captured by the lambda fixed across the awaits.
        Dim dashboard = DashboardSeleccionado
        If IsNothing(dashboard) Then Return

        PeldenixCargando.SetCargando(Me, "Cargando Dashboard...")

        Try

            ' The file is fetched first. A missing or empty file aborts before any procedure runs.
            Dim archivo = Await Task.Run(Function() ApiDashboard.GetArchivoDashboard(dashboard.Id))

            If IsNothing(archivo) OrElse archivo.Length = 0 Then
                PeldenixMensaje.Mostrar("No fue posible obtener el dashboard.",
                                 "Visualizador de Dashboard",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Warning)
                Return
            End If

            '----------------------------------------------------
            'Ejecutamos las consultas de los orígenes de datos
            '----------------------------------------------------
            Dim sinDatos = Await CargarDatosDashboard()

            '----------------------------------------------------
            'Renderizamos el dashboard.
            '
            ' El visor carga el dashboard desde un stream,
            ' por lo que el array de bytes se envuelve en un
            ' MemoryStream
            '----------------------------------------------------
            Using ms As New MemoryStream(archivo)
                ' Tables are loaded before LoadDashboard, so they are already in
                ' DatosPorDataSource when the viewer requests data through AsyncDataLoading.
                dashVisor.LoadDashboard(ms)
            End Using

            '-----------------------------------------------------
            ' Se avisa de los orígenes que no devolvieron datos
            '-----------------------------------------------------
            If sinDatos.Count > 0 Then
                PeldenixMensaje.Mostrar(
                $"El dashboard abrió, pero estos orígenes de datos no devolvieron información:{vbCrLf}{vbCrLf}{String.Join(vbCrLf, sinDatos)}",
                "Visualizador de Dashboard", MessageBoxButton.OK, MessageBoxImage.Warning)
            End If

        Catch ex As Exception
            ' Any failure, including one while running a procedure, aborts the whole load. Only
            ' ex.Message is shown.
            PeldenixMensaje.Mostrar(
            $"Error al cargar el dashboard: {ex.Message}",
            "Visualizador de Dashboard", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Ejecuta el procedimiento de cada DataSet del dashboard y guarda la tabla resultante por origen de datos.
    ' Devuelve la lista de orígenes que no devolvieron datos.
    '------------------------------------------------------------------------------------------------------------------
    Private Async Function CargarDatosDashboard() As Task(Of List(Of String))

        Dim sinDatos As New List(Of String)()
        ' Clearing happens before the early return, so a dashboard without data sets never
        ' receives tables from a previous one.
        DatosPorDataSource.Clear()

        '-------------------------------------------------
        'Algunos dashboards pueden no declarar DataSets
        '-------------------------------------------------
        If IsNothing(DefinicionActual) OrElse IsNothing(DefinicionActual.DataSets) Then Return sinDatos

        ' Data sets run one after another, so total time is the sum of all procedure calls.
        For Each dataSet In DefinicionActual.DataSets

            'Saltamos los vacíos o sin origen
            If IsNothing(dataSet) OrElse IsNothing(dataSet.DataSource) Then Continue For

            Dim parametros = ParametrosDe(dataSet)

            Dim request As New ExecuteReportRequest With {
             .SchemaName = dataSet.DataSource.Schema,
             .ProcedureName = dataSet.DataSource.Procedure,
             .Parameters = parametros
        }

            Dim resultado = Await Task.Run(Function() ApiReportes.EjecutarSp(request))

            ' Only a Nothing result or Nothing Data is reported. An empty table counts as data.
            ' Entries look like " - dbo.spVentas".
            If IsNothing(resultado) OrElse IsNothing(resultado.Data) Then
                sinDatos.Add($" - {dataSet.DataSource.Schema}.{dataSet.DataSource.Procedure}")
            Else
                ' When two data sets share a key, the later one overwrites the earlier table.
                DatosPorDataSource(ClaveDe(dataSet)) = resultado.Data
            End If

        Next

        Return sinDatos

    End Function

    '------------------------------------------------------------------------------------------------------------------
    'Click sobre el botón de ajustes de parámetros
    '------------------------------------------------------------------------------------------------------------------

    Private Async Sub BtnParametros_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)

        If IsNothing(DashboardSeleccionado) OrElse
       Not TieneParametros() Then Return

        Dim pPedidos = PedirParametros()
        ' Cancelling keeps the previous parameters and the dashboard already shown.
        If IsNothing(pPedidos) Then Return

        ParametrosActuales = pPedidos

        Await EjecutarYMostrar()
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    'Realiza el refresco de las categorías
    '------------------------------------------------------------------------------------------------------------------

    Private Async Sub BtnRecargar_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)

        Try
            Await CargarDashboards()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(
            $"Error al cargar el listado de dashboards: {ex.Message}",
            "Visualizador de Dashboard", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    'Proceso base de renderizado
    '------------------------------------------------------------------------------------------------------------------

    Private Async Sub UserControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)

        CargarImagenesFormulario()

        '------------------------------------------------------
        ' Los orígenes de objetos del dashboard se cargan sin
        ' su tipo de datos, sin pedir confirmación; los datos
        ' se entregan desde AsyncDataLoading
        '------------------------------------------------------
        dashVisor.ObjectDataSourceLoadingBehavior = DevExpress.DataAccess.DocumentLoadingBehavior.LoadSafely

        '------------------------------------------------------
        ' Los eventos implementados permiten entregar al visor
        ' los datos ejecutados y controlar los errores de carga
        '------------------------------------------------------
        AddHandler dashVisor.AsyncDataLoading, AddressOf DashVisor_AsyncDataLoading
        ' Both handlers are attached before the first dashboard can be loaded.
        AddHandler dashVisor.DataLoadingError, AddressOf DashVisor_DataLoadingError

        '------------------------------------------------------
        'Carga el listado inicial
        '------------------------------------------------------
        Try
            Await CargarDashboards()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(
            $"Error al cargar el listado de dashboards: {ex.Message}",
            "Visualizador de Dashboard", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        ' Reached whether or not the initial load succeeded, so search stays usable.
        CargoForm = True
    End Sub
End Class
