' A WPF user control that lists warehouse operating units in a grid and filters them by search
' text, state, site, zone, type, behavior and responsible party. On first load it sets up the grid
' columns, fetches the type, behavior, site and third-party catalogs, binds them to the filter
' combos and then runs the first query. After that, filter changes, buttons and keys go through
' ConsultarAsync, which builds a request from the current control values, calls the API on a
' thread-pool task and fills the grid. Shared Boolean flags stop handlers from querying while
' filters are being set in code, and a counter of pending zone loads lets only the last site
' change trigger a query.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Newtonsoft.Json.Linq
Imports TordeVan
Imports VelraRo
Imports BelneLio
Imports AlbeNor

Partial Public Class frmGestionarUnidadesOperativas
    Inherits UserControl

    ''' <summary>
    ''' Set once by the Loaded handler and never reset, so a second Loaded event (WPF raises it
    ''' again when the control re-enters the visual tree) does not reload the catalogs, even if the
    ''' first load failed.
    ''' </summary>
    Private cargado As Boolean
    ''' <summary>
    ''' Guards ConsultarAsync against overlapping runs. A call made while one is running returns at
    ''' once and is not queued, so newer filter values wait for the next trigger.
    ''' </summary>
    Private ocupado As Boolean
    ''' <summary>
    ''' True for the whole first load, including the first query, so selection events raised while
    ''' the catalogs are bound do not start extra queries.
    ''' </summary>
    Private cargandoInicial As Boolean
    ''' <summary>
    ''' Set while filters are assigned in code (the initial catalog binding and Limpiar_Click) so
    ''' the SelectionChanged handlers ignore those changes.
    ''' </summary>
    Private inicializandoFiltros As Boolean
    ''' <summary>
    ''' True while the zone filter is being reloaded or cleared because of a site change, so the
    ''' resulting zone and filter events do not issue queries of their own.
    ''' </summary>
    Private actualizandoDependencias As Boolean
    ''' <summary>
    ''' Number of site-driven zone loads still awaiting; each site change increments it before
    ''' awaiting and decrements it afterwards.
    ''' </summary>
    Private cargasZonasEnCurso As Integer
    Private columnasConfiguradas As Boolean
    ''' <summary>
    ''' Adapter lists bound to the combos. The dialogs receive them cast back to the base catalog
    ''' types.
    ''' </summary>
    Private tipos As New List(Of TipoUnidadOperativaAlmacenAdapter)
    Private comportamientos As New List(Of ComportamientoUnidadOperativaAlmacenAdapter)
    Private sedes As New List(Of SedeAlmacen)
    Private zonasFiltro As New List(Of ZonaAlmacen)
    ''' <summary>
    ''' Used both as the responsible combo's data and to resolve responsible names in query results.
    ''' </summary>
    Private terceros As New List(Of Cliente)

    ''' <summary>
    ''' Idempotent. The two template columns take their DataTemplates from this control's resources,
    ''' so it runs from the Loaded handler.
    ''' </summary>
    Private Sub ConfigurarColumnas()
        If columnasConfiguradas Then
            Return
        End If

        columnasConfiguradas = True

        gridDatos.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código"},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Unidad Operativa", .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Prefijo", .Titulo = "Prefijo"},
            New ColumnaGrilla With {.Dato = "SedeNombre", .Titulo = "Sede"},
            New ColumnaGrilla With {.Dato = "ZonaNombre", .Titulo = "Zona"},
            New ColumnaGrilla With {.Dato = "TipoNombre", .Titulo = "Tipo"},
            New ColumnaGrilla With {
                .Dato = "ComportamientosVisuales",
                .Titulo = "Comportamientos",
                .AutoAncho = True,
                .AnchoMinimo = 260,
                .PlantillaContenido = CType(Me.Resources("tplComportamientosUnidadOperativa"), DataTemplate)
            },
            New ColumnaGrilla With {.Dato = "ResponsableNombre", .Titulo = "Responsable"},
            New ColumnaGrilla With {.Dato = "NombreEstado", .Titulo = "Estado"},
            New ColumnaGrilla With {
                .AlineacionHeader = HorizontalAlignment.Center,
                .Titulo = "Acciones",
                .PlantillaContenido = CType(Me.Resources("tplAccionesUnidadOperativa"), DataTemplate)
            }
        }
    End Sub

    ''' <summary>
    ''' The order matters: catalogs bind while inicializandoFiltros is set, and that flag is cleared
    ''' before the first query. A failed catalog call throws ApplicationException into the Catch,
    ''' which leaves the grid empty and shows one generic message. The Finally clears every flag so
    ''' later filter changes still work.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargado Then
            Return
        End If

        cargado = True
        cargandoInicial = True
        inicializandoFiltros = True

        Try
            ConfigurarColumnas()
            PeldenixCargando.SetCargando(Me, "Cargando catálogos de unidades operativas...")
            Await CargarCatalogosAsync()
            inicializandoFiltros = False
            ' Passes False because this method owns the overlay set above; the Finally removes it
            ' once.
            Await ConsultarAsync(False)
        Catch
            PeldenixMensaje.Mostrar("No fue posible inicializar la gestión de unidades operativas. Intente nuevamente.", "Unidades Operativas", PeldenixMostrarMensajeBoton.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            inicializandoFiltros = False
            cargandoInicial = False
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the active sites before the add and edit dialogs open. On a non-OK response or an
    ''' exception, the previous list stays and the dialog still opens with it.
    ''' </summary>
    Private Async Function CargarSedesAsync() As Task
        Try
            Dim request As New SedeConsultaRequest With {.Estado = "Activo"}
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.ConsultarSedes(request))
            If respuesta IsNot Nothing AndAlso respuesta.Estado = "OK" AndAlso respuesta.ObjetoRes IsNot Nothing Then
                ' A null Items collection becomes an empty list, so later code never sees Nothing.
                sedes = If(CType(respuesta.ObjetoRes, JObject).ToObject(Of SedeAlmacenConsultaData)().Items, New List(Of SedeAlmacen))
                cmbSede.ItemsSource = sedes
            End If
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Loads the four catalogs one after another, each on a thread-pool task. Any failed call
    ''' throws before the combos are bound, although the fields assigned earlier have already been
    ''' replaced.
    ''' </summary>
    Private Async Function CargarCatalogosAsync() As Task
        Dim requestTipos As New TipoUnidadOperativaConsultaRequest With {.Estado = "Activo"}
        Dim requestComportamientos As New ComportamientoUnidadOperativaConsultaRequest With {.Estado = "Activo"}
        Dim requestSedes As New SedeConsultaRequest With {.Estado = "Activo"}

        Dim respuestaTipos As ApiResponse = Await Task.Run(Function() ApiAlmacen.ConsultarTiposUnidadOperativa(requestTipos))
        If respuestaTipos Is Nothing OrElse respuestaTipos.Estado <> "OK" OrElse respuestaTipos.ObjetoRes Is Nothing Then Throw New ApplicationException()
        tipos = UnidadesOperativasConversiones.ToAdapterItems(If(CType(respuestaTipos.ObjetoRes, JObject).ToObject(Of TipoUnidadOperativaAlmacenConsultaData)().Items, New List(Of TipoUnidadOperativaAlmacen)))

        Dim respuestaComportamientos As ApiResponse = Await Task.Run(Function() ApiAlmacen.ConsultarComportamientosUnidadOperativa(requestComportamientos))
        If respuestaComportamientos Is Nothing OrElse respuestaComportamientos.Estado <> "OK" OrElse respuestaComportamientos.ObjetoRes Is Nothing Then Throw New ApplicationException()
        comportamientos = UnidadesOperativasConversiones.ToAdapterItems(If(CType(respuestaComportamientos.ObjetoRes, JObject).ToObject(Of ComportamientoUnidadOperativaAlmacenConsultaData)().Items, New List(Of ComportamientoUnidadOperativaAlmacen)))

        Dim respuestaSedes As ApiResponse = Await Task.Run(Function() ApiAlmacen.ConsultarSedes(requestSedes))
        If respuestaSedes Is Nothing OrElse respuestaSedes.Estado <> "OK" OrElse respuestaSedes.ObjetoRes Is Nothing Then Throw New ApplicationException()
        sedes = If(CType(respuestaSedes.ObjetoRes, JObject).ToObject(Of SedeAlmacenConsultaData)().Items, New List(Of SedeAlmacen))

        Dim respuestaTerceros As (respuesta As ApiResponse, listaData As List(Of Cliente)) = Await Task.Run(Function() ApiGeneral.GetTercero())
        ' Only an explicit non-OK state fails. A null response or a blank state is accepted as
        ' long as the list itself is not Nothing.
        If respuestaTerceros.listaData Is Nothing OrElse (respuestaTerceros.respuesta IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(respuestaTerceros.respuesta.Estado) AndAlso respuestaTerceros.respuesta.Estado <> "OK") Then Throw New ApplicationException()
        terceros = respuestaTerceros.listaData

        cmbTipo.ItemsSource = tipos
        cmbComportamiento.ItemsSource = comportamientos
        cmbSede.ItemsSource = sedes
        ' The responsible combo shows NombreTerceroConIdentificacion but yields Identificacion as
        ' its value, which ConsultarAsync parses into a Long.
        cmbResponsable.PropiedadMostrar = "NombreTerceroConIdentificacion"
        cmbResponsable.PropiedadValor = "Identificacion"
        cmbResponsable.ColumnasBusqueda = New ListaColumnaGrilla From {
                New ColumnaGrilla With {
                    .Dato = "Identificacion",
                    .Titulo = "Identificación",
                    .TipoDato = TipoDatoGrilla.Numero
                },
                New ColumnaGrilla With {
                    .Dato = "NombreTercero",
                    .Titulo = "Nombre",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AutoAncho = True
                }
            }
        cmbResponsable.ListaDatos = terceros
    End Function

    ''' <summary>
    ''' The zone is cleared first so a zone from the previous site is never sent with the new one.
    ''' With no site selected the zone combo stays empty and disabled.
    ''' </summary>
    Private Async Function CargarZonasFiltroAsync(Optional mostrarLoading As Boolean = True) As Task
        cmbZona.ValordelControl = Nothing
        cmbZona.ItemsSource = Nothing
        cmbZona.IsEnabled = False

        Dim sedeId As String = Convert.ToString(cmbSede.ValordelControl)
        ' Convert.ToString returns an empty string for Nothing, so this also covers a cleared
        ' site.
        If sedeId = "" Then Return

        Dim request As New ZonaConsultaRequest With {
            .SedeId = sedeId,
            .Estado = "Activo"
        }

        Try
            If mostrarLoading Then PeldenixCargando.SetCargando(Me, "Cargando zonas...")
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.ConsultarZonas(request))
            If respuesta Is Nothing OrElse respuesta.Estado <> "OK" OrElse respuesta.ObjetoRes Is Nothing Then
                PeldenixMensaje.Mostrar(If(respuesta Is Nothing, "No hubo respuesta del servicio.", respuesta.DetalleTexto()), "Zonas", PeldenixMostrarMensajeBoton.Error)
                Return
            End If

            zonasFiltro = If(CType(respuesta.ObjetoRes, JObject).ToObject(Of ZonaAlmacenConsultaData)().Items, New List(Of ZonaAlmacen))
            ' If the site changed during the await, the result is not bound, so an older site's
            ' zones never show under a newer site. The zonasFiltro field, however, already holds
            ' them.
            If Convert.ToString(cmbSede.ValordelControl) <> sedeId Then Return
            cmbZona.ItemsSource = zonasFiltro
            ' The zone combo is enabled only when the site has at least one active zone.
            cmbZona.IsEnabled = zonasFiltro.Any()
        Catch
            PeldenixMensaje.Mostrar("No fue posible cargar las zonas de la sede.", "Zonas", PeldenixMostrarMensajeBoton.Error)
        Finally
            If mostrarLoading Then PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

    ''' <summary>
    ''' Builds the request from whatever the controls hold now, queries on a thread-pool task, and
    ''' then converts, resolves and decorates the rows before binding them.
    ''' </summary>
    Private Async Function ConsultarAsync(Optional manejarLoading As Boolean = True) As Task
        If ocupado Then
            Return
        End If

        ocupado = True

        Try
            If manejarLoading Then PeldenixCargando.SetCargando(Me, "Consultando unidades operativas...")

            Dim request As New UnidadOperativaConsultaRequest With {
                .TextoBusqueda = Convert.ToString(txtBuscar.ValordelControl),
                .Estado = If(cmbEstado.ValordelControl, "Activo").ToString(),
                .IncluirHistoricoComportamientos = False
            }
            Dim sedeIdSeleccionada As String = Convert.ToString(cmbSede.ValordelControl)
            Dim zonaIdSeleccionada As String = Convert.ToString(cmbZona.ValordelControl)
            Dim tipoIdSeleccionado As String = Convert.ToString(cmbTipo.ValordelControl)
            Dim comportamientoCodigoSeleccionado As String = Convert.ToString(cmbComportamiento.ValordelControl)
            Dim responsableIdSeleccionado As String = Convert.ToString(cmbResponsable.ValordelControl)

            ' An empty filter leaves its request property at its default instead of sending an
            ' empty string.
            If sedeIdSeleccionada <> "" Then request.SedeId = sedeIdSeleccionada
            If zonaIdSeleccionada <> "" Then request.ZonaId = zonaIdSeleccionada
            If tipoIdSeleccionado <> "" Then request.TipoUnidadOperativaId = tipoIdSeleccionado
            ' The combo's value is the behavior Codigo, but the request needs the Id, so it is
            ' looked up in the cached catalog. An unknown code drops this filter silently.
            If comportamientoCodigoSeleccionado <> "" Then
                Dim comportamientoSeleccionado = comportamientos.FirstOrDefault(Function(x) x.Codigo = comportamientoCodigoSeleccionado)
                If comportamientoSeleccionado IsNot Nothing Then request.ComportamientoUnidadOperativaId = comportamientoSeleccionado.Id.ToString()
            End If

            Dim responsableId As Long
            ' An empty or non-numeric responsible value leaves ResponsableId unset.
            If Long.TryParse(responsableIdSeleccionado, responsableId) Then request.ResponsableId = responsableId

            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.ConsultarUnidadesOperativas(request))
            If respuesta Is Nothing OrElse respuesta.Estado <> "OK" OrElse respuesta.ObjetoRes Is Nothing Then
                ' The grid is emptied on failure so old rows are not shown as if they matched the
                ' new filters.
                gridDatos.Datos = Nothing
                PeldenixMensaje.Mostrar(If(respuesta Is Nothing, "No hubo respuesta del servicio.", respuesta.DetalleTexto()), "Unidades Operativas", PeldenixMostrarMensajeBoton.Error)
                Return
            End If

            Dim resultado As List(Of UnidadOperativaAlmacenAdapter) = UnidadesOperativasConversiones.ToAdapterItems(If(CType(respuesta.ObjetoRes, JObject).ToObject(Of UnidadOperativaAlmacenConsultaData)().Items, New List(Of UnidadOperativaAlmacen)))
            ' Responsible names come from the cached third-party list, and each row's behavior
            ' list is then built for the template column.
            UnidadesOperativasConversiones.ResolverResponsables(resultado, terceros)
            For Each item In resultado
                UnidadesOperativasConversiones.PoblarComportamientosVisuales(item)
            Next

            gridDatos.Datos = resultado
        Catch
            gridDatos.Datos = Nothing
            PeldenixMensaje.Mostrar("No fue posible consultar las unidades operativas. Intente nuevamente.", "Unidades Operativas", PeldenixMostrarMensajeBoton.Error)
        Finally
            If manejarLoading Then PeldenixCargando.RemoveCargando(Me)
            ' Reset in the Finally so an exception cannot leave every later query blocked.
            ocupado = False
        End Try
    End Function

    ''' <summary>
    ''' Shared handler for filters that have no dependent controls.
    ''' </summary>
    Private Async Sub Filtro_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If inicializandoFiltros OrElse actualizandoDependencias OrElse cargandoInicial Then
            Return
        End If

        Await ConsultarAsync()
    End Sub

    Private Async Sub SedeFiltro_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' A set actualizandoDependencias with zero pending loads comes from the clear button, so
        ' the event is ignored. With loads pending, a new site change is still allowed through.
        If inicializandoFiltros OrElse (actualizandoDependencias AndAlso cargasZonasEnCurso = 0) OrElse cargandoInicial Then
            Return
        End If

        ' For example, site A raises the count to 1 and site B to 2 before A returns. A then drops
        ' it to 1 and exits, and B drops it to 0 and runs the only query.
        actualizandoDependencias = True
        cargasZonasEnCurso += 1
        Try
            Await CargarZonasFiltroAsync(False)
        Finally
            cargasZonasEnCurso -= 1
            ' The flag stays True while other loads are pending, so the zone clearing they perform
            ' does not trigger queries.
            actualizandoDependencias = cargasZonasEnCurso > 0
        End Try

        If cargasZonasEnCurso > 0 Then Return
        Await ConsultarAsync()
    End Sub

    Private Async Sub ZonaFiltro_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If inicializandoFiltros OrElse actualizandoDependencias OrElse cargandoInicial Then
            Return
        End If

        Await ConsultarAsync()
    End Sub

    ''' <summary>
    ''' The button's Tag names the control to clear.
    ''' </summary>
    Private Async Sub LimpiarFiltroCombo_Click(sender As Object, e As RoutedEventArgs)
        If inicializandoFiltros OrElse actualizandoDependencias OrElse cargandoInicial Then
            Return
        End If

        Dim btn As Button = TryCast(sender, Button)
        If btn Is Nothing OrElse btn.Tag Is Nothing Then Return

        Dim nombreControl As String = btn.Tag.ToString()
        Select Case nombreControl
            Case "cmbSede"
                ' Site and zone are cleared under actualizandoDependencias so their handlers
                ' neither reload zones nor query; one query follows.
                actualizandoDependencias = True
                Try
                    cmbSede.ValordelControl = Nothing
                    cmbZona.ValordelControl = Nothing
                    cmbZona.ItemsSource = Nothing
                    cmbZona.IsEnabled = False
                Finally
                    actualizandoDependencias = False
                End Try
                Await ConsultarAsync()
            Case Else
                ' No query is issued on this path. The control is found only if it is a
                ' PeldenixTexto.
                Dim control = TryCast(FindName(nombreControl), PeldenixTexto)
                If control IsNot Nothing Then control.ValordelControl = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' F5 and the Right key both query. Handled stops the key from reaching other handlers.
    ''' </summary>
    Private Async Sub Buscar_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 Then
            e.Handled = True
            Await ConsultarAsync()
        ElseIf e.Key = Key.Right Then
            e.Handled = True
            Await ConsultarAsync()
        End If
    End Sub

    Private Async Sub Consultar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarAsync()
    End Sub

    ''' <summary>
    ''' All filters reset under inicializandoFiltros, so no handler queries per field; a single
    ''' query runs at the end.
    ''' </summary>
    Private Async Sub Limpiar_Click(sender As Object, e As RoutedEventArgs)
        inicializandoFiltros = True
        Try
            txtBuscar.ValordelControl = Nothing
            cmbEstado.ValordelControl = "Activo"
            cmbSede.ValordelControl = Nothing
            cmbZona.ValordelControl = Nothing
            cmbTipo.ValordelControl = Nothing
            cmbComportamiento.ValordelControl = Nothing
            cmbResponsable.ValordelControl = Nothing
            cmbZona.ItemsSource = Nothing
            cmbZona.IsEnabled = False
        Finally
            inicializandoFiltros = False
        End Try

        Await ConsultarAsync()
    End Sub

    ''' <summary>
    ''' Sites are refreshed before the dialog opens. Cast performs only reference conversions, so
    ''' each adapter must derive from its base catalog type, or Cast throws InvalidCastException. A
    ''' True result from the dialog triggers a new query.
    ''' </summary>
    Private Async Sub Agregar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarSedesAsync()
        If PeldenixVentana.Mostrar(New frmAgregarUnidadOperativa With {
                .Tipos = tipos.Cast(Of TipoUnidadOperativaAlmacen).ToList(),
                .Comportamientos = comportamientos.Cast(Of ComportamientoUnidadOperativaAlmacen).ToList(),
                .Sedes = sedes
            }, "Nueva unidad operativa", Me, 560, 820) Then
            Await ConsultarAsync()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing without a selected row. The selected adapter instance itself goes to the
    ''' dialog.
    ''' </summary>
    Private Async Sub Editar_Click(sender As Object, e As RoutedEventArgs)
        Dim unidadOperativa = TryCast(gridDatos.ItemSeleccionado, UnidadOperativaAlmacenAdapter)
        If unidadOperativa Is Nothing Then Return

        Await CargarSedesAsync()
        If PeldenixVentana.Mostrar(New frmEditarUnidadOperativa With {
                .UnidadOperativa = unidadOperativa,
                .Tipos = tipos.Cast(Of TipoUnidadOperativaAlmacen).ToList(),
                .Comportamientos = comportamientos.Cast(Of ComportamientoUnidadOperativaAlmacen).ToList(),
                .Sedes = Me.sedes
            }, "Editar unidad operativa", Me, 560, 820) Then
            Await ConsultarAsync()
        End If
    End Sub

    ''' <summary>
    ''' Only the selected unit goes to the dialog, so no catalogs are refreshed first; a True result
    ''' triggers a new query.
    ''' </summary>
    Private Async Sub Estado_Click(sender As Object, e As RoutedEventArgs)
        Dim unidadOperativa = TryCast(gridDatos.ItemSeleccionado, UnidadOperativaAlmacenAdapter)
        If unidadOperativa Is Nothing Then Return

        If PeldenixVentana.Mostrar(New frmCambiarEstadoUnidadOperativa With {
                .UnidadOperativa = unidadOperativa
            }, "Cambiar estado", Me, 300, 500, False, False, 0.0, SizeToContent.Height, 0D, 0D, 0D) Then
            Await ConsultarAsync()
        End If
    End Sub
End Class
