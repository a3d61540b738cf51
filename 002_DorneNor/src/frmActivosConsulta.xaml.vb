' Provides a fixed-asset query screen. When the control first loads, the filter boxes for office,
' asset class, accounting group, asset type and responsible third party are filled with choice
' lists from ApiActivos and ApiGeneral. btnBuscar then sends the chosen values to
' ApiActivos.GetInformeActivoFijo and shows the returned rows in gridListaActivosFijos. Those grid
' rows are the source for both the Excel export and the report built by ReportControllerActivos.
' The cargoForm flag limits the loading sequence to one run, after which the control attaches to
' Observable so the office and responsible lists can be reloaded on notification.
Imports System.ComponentModel
Imports PrireNor
Imports VelraRo
Imports VelraRo.Seguridad
Imports BelneLio
Imports MelnoLia
Imports AlbeNor
Imports DevExpress.XtraReports.UI
Imports RepMaster = AlbeNor.Parametros
Imports DevExpress.XtraPrinting

''' <summary>
''' Implements IObserver so that Observable can push list-refresh events through
''' UpdateFromObservable once the control has attached itself at the end of loading.
''' </summary>
Public Class frmActivosConsulta
    Implements IObserver
    ''' <summary>
    ''' Both permission fields start as True and are read only in Transacciones, so any change to
    ''' them has to happen before loading finishes to reach the buttons.
    ''' </summary>
    <PermisoSistema(23064)> Private PermiteImprimir As Boolean = True
    <PermisoSistema(23065)> Private PermiteExportar As Boolean = True
    ''' <summary>
    ''' Set to True only as the last step of UserControl_Loaded; until then, a repeated Loaded event
    ''' would run the loading sequence again.
    ''' </summary>
    Private cargoForm As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Applies the permission fields to the print button and the grid's export button; it is called
    ''' after the lists are loaded, so both controls keep their defaults while loading.
    ''' </summary>
    Private Sub Transacciones()
        btnImprimir.IsEnabled = PermiteImprimir
        gridListaActivosFijos.MostrarBotonExportar = PermiteExportar
    End Sub
    ''' <summary>
    ''' Each icon is loaded as a relative pack URI from the AlbeNor assembly's resources, so that
    ''' assembly must be referenced and must contain these paths.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Defines the result grid's columns once, before any data exists; it runs from
    ''' UserControl_Loaded ahead of the list loads, so the layout is in place before btnBuscar can
    ''' fill Datos.
    ''' </summary>
    Private Sub CrearGrillaListaActivos()
        Dim columnas As New ListaColumnaGrilla

        ' Each Dato is paired with the header text in Titulo; code columns use
        ' TipoDatoGrilla.Numero with left alignment, and AutoAncho is set only on the name-style
        ' text columns.
        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "Clase",
                     .Titulo = "N°Clase",
                     .TipoDato = TipoDatoGrilla.Numero,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "NombreClase",
                     .Titulo = "Nombre Clase",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left,
                     .AutoAncho = True})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "TipoActivo",
                     .Titulo = "N°Tipo",
                     .TipoDato = TipoDatoGrilla.Numero,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "NombreTipo",
                    .Titulo = "Nombre Tipo",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Left,
                    .AutoAncho = True})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "GrupoCon",
                    .Titulo = "N°Grupo",
                    .TipoDato = TipoDatoGrilla.Numero,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "NombreGrupo",
                    .Titulo = "Nombre Grupo",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Left,
                    .AutoAncho = True})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "CodACT",
                    .Titulo = "CodACT",
                    .TipoDato = TipoDatoGrilla.Numero,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "NumPlaca",
                     .Titulo = "Numero Placa",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "Nombre",
                     .Titulo = "Nombre",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left,
                     .AutoAncho = True})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "NumSerie",
                     .Titulo = "N° Serie",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "Referencia",
                     .Titulo = "Referencia",
                     .TipoDato = TipoDatoGrilla.Numero,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                         .Dato = "Oficina",
                         .Titulo = "Oficina",
                         .TipoDato = TipoDatoGrilla.Numero,
                         .AlineacionHeader = HorizontalAlignment.Center,
                         .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                         .Dato = "UbActual",
                         .Titulo = "UbActual",
                         .TipoDato = TipoDatoGrilla.Numero,
                         .AlineacionHeader = HorizontalAlignment.Center,
                         .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "NombreUbicacion",
                     .Titulo = "Nombre Ubicacion",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                         .Dato = "responsable",
                         .Titulo = "Responsable",
                         .TipoDato = TipoDatoGrilla.Numero,
                         .AlineacionHeader = HorizontalAlignment.Center,
                         .Alineacion = HorizontalAlignment.Left})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "NombreResponsable",
                    .Titulo = "Nombre Responsable",
                     .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Left,
                    .AutoAncho = True})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "FormaPierdeValor",
                    .Titulo = "Forma piede Valor",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center})

        ' The five money columns from here on use DecimalCondicionado and right alignment, unlike
        ' the left-aligned code and text columns above.
        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "VrHistorico",
                     .Titulo = "Vlr Histórico",
                     .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Right})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "Devaluacion",
                     .Titulo = "Devaluación",
                     .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Right})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "Deterioro",
                     .Titulo = "Deterioro",
                     .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Right})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "Valorizacion",
                     .Titulo = "Valorización",
                     .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Right})

        columnas.Add(New ColumnaGrilla() With {
                     .Dato = "VrLibros",
                     .Titulo = "Vlr Libro",
                     .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Right})

        ' The grid receives the whole list in one assignment, so columns must be added to the
        ' local list before this line to take effect.
        gridListaActivosFijos.Columnas = columnas
    End Sub
    ''' <summary>
    ''' Handles the grid's export request by exporting the rows currently in Datos; whether the
    ''' button appears at all depends on PermiteExportar via Transacciones.
    ''' </summary>
    Private Sub gridListaActivosFijos_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridListaActivosFijos.ExportarExcel("", Nothing)
    End Sub
    ''' <summary>
    ''' Enter on the responsible-party box moves focus to btnBuscar through the async helper instead
    ''' of starting the search directly.
    ''' </summary>
    Private Sub txbTercero_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            AlbeNor.Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub
    ''' <summary>
    ''' Clears exactly the five filters that btnBuscar passes to GetInformeActivoFijo, so a later
    ''' search with nothing chosen sends Nothing for every filter.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        txbOficina.ValordelControl = Nothing
        txbClaseActivo.ValordelControl = Nothing
        txbGrupoContable.ValordelControl = Nothing
        txbTipoActivo.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        ' Emptying Datos also makes btnImprimir_Click do nothing until a new search fills the
        ' grid.
        gridListaActivosFijos.Datos = Nothing

        txbOficina.Enfocar()
    End Sub
    ''' <summary>
    ''' Pressing Enter in a blank office box fills it with the code of Parametros.OficinaIngreso; a
    ''' box that already holds text is left unchanged.
    ''' </summary>
    Private Sub txbOficina_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' In WPF, Key.Return and Key.Enter are the same enum value, so this test matches the one
        ' in txbTercero_PresionaTecla.
        If e.Key = Key.Return Then
            If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
                txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes this control through PeldenixVentana; any loaded data and grid contents are not
    ''' saved.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Loads the asset-type choices; on an empty list it shows an error and leaves the existing
    ''' ListaDatos unchanged, and it always returns True, so callers await it only for completion.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Function CargarListaTipoActivo() As Task(Of Boolean)
        ' The API call runs on a worker thread, and the tuple's first item carries the status
        ' while the second carries the rows.
        Dim solicitudApi = Await Task.Run(Function() ApiActivos.GetTiposActivos(0, False))
        If solicitudApi.Item1.Resultado = ApiEstado.OK Then
            If solicitudApi.Item2.Count > 0 Then
                txbTipoActivo.ListaDatos = solicitudApi.Item2
            Else
                PeldenixMensaje.Mostrar("No existe Registros a Mostrar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(solicitudApi.Item1.DetalleTexto, "Error Cargando la lista de Tipos de Activos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Works like CargarListaTipoActivo but fills the accounting-group box, with an error message
    ''' on an empty list and an unconditional True result.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Function CargarListaGruposContable() As Task(Of Boolean)
        Dim solicitudApi = Await Task.Run(Function() ApiActivos.GetActivosGrupos(0))
        If solicitudApi.Item1.Resultado = ApiEstado.OK Then
            If solicitudApi.Item2.Count > 0 Then
                txbGrupoContable.ListaDatos = solicitudApi.Item2
            Else
                PeldenixMensaje.Mostrar("No Existe Ningun Registro a Mostrar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(solicitudApi.Item1.DetalleTexto, "Error Cargando la lista de Grupos Activos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Unlike the other loaders, this one assigns the office list even when it is empty, so an
    ''' empty result clears the office choices without any message.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim solicitudApi = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0L, False))

        If solicitudApi.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = solicitudApi.Item2
        Else
            PeldenixMensaje.Mostrar(solicitudApi.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Fills the responsible-party box; an empty result is ignored silently and the previous list
    ''' stays, while an API failure shows its DetalleTexto.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Function CargarTerceroResponsable() As Task(Of Boolean)
        Dim solicitudApi = Await Task.Run(Function() ApiGeneral.GetTerceroResponsable())
        If solicitudApi.Item1.Resultado = ApiEstado.OK Then
            If solicitudApi.Item2.Count > 0 Then
                txbTercero.ListaDatos = solicitudApi.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(solicitudApi.Item1.DetalleTexto, "Error consultando Responsables", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Runs the search with the current filter values and replaces the grid contents according to
    ''' the result.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' The filter values are read into locals on the UI thread before Task.Run, because WPF
        ' controls may only be accessed from the thread that created them.
        Dim oficina = txbOficina.ValordelControl
        Dim clase = txbClaseActivo.ValordelControl
        Dim grupo = txbGrupoContable.ValordelControl
        Dim tipo = txbTipoActivo.ValordelControl
        Dim tercero = txbTercero.ValordelControl

        ' The loading overlay is removed right after the await, before the result is checked, so
        ' it disappears whether the call succeeds, returns no rows or fails.
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Activos Fijos...")
        Dim solicitudApi = Await Task.Run(Function() ApiActivos.GetInformeActivoFijo(oficina, clase, grupo, tipo, tercero))
        PeldenixCargando.RemoveCargando(Me)
        If solicitudApi.Item1.Resultado = ApiEstado.OK Then
            If solicitudApi.Item2.Count > 0 Then
                gridListaActivosFijos.Datos = solicitudApi.Item2
                txbOficina.Enfocar()
            Else
                ' A successful search with zero rows clears the grid, so stale rows from an
                ' earlier search cannot be printed or exported.
                PeldenixMensaje.Mostrar("No Existe un Registro de Activos Fijos Con los Rangos Digitados", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                gridListaActivosFijos.Datos = Nothing
                txbOficina.Enfocar()
            End If
        Else
            ' On an API failure the grid keeps its previous rows and focus is not moved.
            PeldenixMensaje.Mostrar(solicitudApi.Item1.DetalleTexto, "Error Cargando Lista de Activos Fijos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
    ''' <summary>
    ''' Builds and previews the report from the rows currently in the grid; with no rows it does
    ''' nothing and shows no message.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(gridListaActivosFijos.Datos) = False Then
            ' The rows are copied into a local variable on the UI thread so that the worker lambda
            ' below never touches the grid control.
            Dim datos = gridListaActivosFijos.Datos
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

            ' The report is built off the UI thread from the session parameters and the grid rows,
            ' then the overlay is removed before the preview opens.
            Dim rptActFijo As XtraReport = Await Task.Run(Function() ReportControllerActivos.ImprimirActivoFijo(RepMaster.GetReportSesion(), datos))

            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rptActFijo, Nothing, True)
        End If
    End Sub
    ''' <summary>
    ''' Runs the one-time setup: it builds the images and columns, loads all five choice lists in
    ''' sequence under one overlay, then attaches to Observable and applies permissions.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' In WPF, Loaded can fire again when the control is re-added to the visual tree; this
        ' guard keeps the lists and columns from being rebuilt each time.
        If cargoForm = True Then Exit Sub

        CargarImagenesFormulario()
        CrearGrillaListaActivos()


        ' SetCargando opens the overlay once, and the later SetText calls only change its message,
        ' so a single RemoveCargando closes it after the last list.
        PeldenixCargando.SetCargando(Me, "Cargando Clase de Activos...")
        Await CargarListaActivos()

        PeldenixCargando.SetText("Cargando Lista de Oficinas...", Me)
        Await CargarOficinas()

        PeldenixCargando.SetText("Cargando Lista de Grupo Contable...", Me)
        Await CargarListaGruposContable()

        PeldenixCargando.SetText("Cargando Lista de Tipos de Activos...", Me)
        Await CargarListaTipoActivo()

        PeldenixCargando.SetText("Cargando Lista de Terceros...", Me)
        Await CargarTerceroResponsable()

        PeldenixCargando.RemoveCargando(Me)

        ' Attaching only after the initial loads means refresh notifications sent during loading
        ' are not received, and cannot race with the first CargarOficinas or
        ' CargarTerceroResponsable.
        Observable.Attach(Me)

        txbOficina.Enfocar()
        Transacciones()

        ' The flag is set at the very end, so a Loaded event that arrives while the awaits above
        ' are still pending is not blocked.
        cargoForm = True
    End Sub
    ''' <summary>
    ''' Called by Observable; only office and responsible-party refresh events reload a list, and
    ''' any other event type falls through the Select Case with no effect.
    ''' </summary>
    <DebuggerStepThrough>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceroResponsable()
        End Select
    End Sub
    ''' <summary>
    ''' Despite its name, this loader fills the asset-class box txbClaseActivo; it is the first list
    ''' loaded in UserControl_Loaded.
    ''' </summary>
    <DebuggerStepThrough>
    Private Async Function CargarListaActivos() As Task(Of Boolean)
        Dim solicitudApi = Await Task.Run(Function() ApiActivos.GetActivosFijos(0, False))
        If solicitudApi.Item1.Resultado = ApiEstado.OK Then
            ' As in the other loaders, an empty result leaves the previous class list in place and
            ' only shows an error, and the function returns True in every case.
            If solicitudApi.Item2.Count > 0 Then
                txbClaseActivo.ListaDatos = solicitudApi.Item2
            Else
                PeldenixMensaje.Mostrar("No existe Registros a Mostrar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(solicitudApi.Item1.DetalleTexto, "Error Cargando la lista de Activos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
End Class
