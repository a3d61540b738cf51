' Manages warehouse movement types and their numbering configurations through two linked grids and
' a detail card. A type query fills the Tipos grid and attaches per-type counts from a separate
' query that covers all states. It then restores a selected type. Selecting a type loads that
' type's full configuration list and then its filtered list, and the selected row feeds the card
' and the action buttons. Busy flags and pending re-query flags serialize the two queries, so a
' request made while one runs is deferred and replayed when it ends. After a create, edit or
' state-change dialog is confirmed, counts, the full list and the filtered list are reloaded in
' that order.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports TordeVan
Imports AlbeNor

Public Class frmConsecutivos
    Inherits UserControl

    ''' <summary>
    ''' Set on the first Loaded event; the state-filter Checked handlers do nothing until it is set.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Raised during the initial load so the state-filter Checked handlers return instead of
    ''' querying; inicializandoFiltros is also raised while the search boxes are cleared.
    ''' </summary>
    Private cargandoInicial As Boolean
    Private inicializandoFiltros As Boolean
    ''' <summary>
    ''' Makes ConfigurarColumnas build the column lists only once.
    ''' </summary>
    Private columnasConfiguradas As Boolean
    ''' <summary>
    ''' Each busy flag stays set for the whole query, including its nested awaits, and a request
    ''' that finds it set is deferred.
    ''' </summary>
    Private consultandoTipos As Boolean
    Private consultandoConfiguraciones As Boolean
    ''' <summary>
    ''' Set when a configuration query is requested while one is running, or together with
    ''' reconsultaTiposPendiente; the configuration query then runs once more after the running
    ''' query ends.
    ''' </summary>
    Private reconsultaConfiguracionesPendiente As Boolean
    ''' <summary>
    ''' Set when a type query is requested while another query is still running. The type query
    ''' then runs once more after that query ends.
    ''' </summary>
    Private reconsultaTiposPendiente As Boolean

    ''' <summary>
    ''' Remembered Ids are matched against new query results by Id, not by reference, to select the
    ''' same rows again.
    ''' </summary>
    Private ultimoTipoId As String
    Private ultimoConsecutivoId As String
    ''' <summary>
    ''' Decides which type's configurations are queried; its Id is compared after each await so that
    ''' replies for a previous type are dropped.
    ''' </summary>
    Private tipoActual As TipoMovimientoAlmacen
    Private consecutivoActual As ConsecutivoAlmacen
    ''' <summary>
    ''' All configurations of tipoActual in every state, ignoring the search text and state filter,
    ''' so ExisteActivaParaTipo sees an active one even when the filtered grid hides it; reset to
    ''' empty on every type change.
    ''' </summary>
    Private configuracionesTipoCompletas As New List(Of ConsecutivoAlmacen)()

    ''' <summary>
    ''' Último conteo conocido de consecutivos por Tipo. Solo "-1" en CantidadConsecutivos significa
    ''' "conteo aún no disponible". Un diccionario vacío (consulta exitosa sin datos) NO debe
    ''' degradar los datos; un valor 0 debe mostrarse como 0 consecutivos, no como "Sin datos".
    ''' </summary>
    Private _conteoConsecutivos As New Dictionary(Of String, Integer)()

    ''' <summary>
    ''' Dato names the item property each column reads; the Consecutivos column reads
    ''' CantidadConsecutivosTexto, not the raw count.
    ''' </summary>
    Private Sub ConfigurarColumnas()
        If Me.columnasConfiguradas Then : Exit Sub : End If

        Me.columnasConfiguradas = True

        Me.gridTipos.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "CantidadConsecutivosTexto", .Titulo = "Consecutivos", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "NombreEstado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center}
        }

        Me.gridConsecutivos.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "PeriodicidadTexto", .Titulo = "Periodicidad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "NombreEstado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}
        }
    End Sub

    Private Function ObtenerEstadoTipo() As String
        If Me.rbtTipoInactivos IsNot Nothing AndAlso Me.rbtTipoInactivos.IsChecked = True Then : Return "INACTIVO" : End If
        If Me.rbtTipoTodos IsNot Nothing AndAlso Me.rbtTipoTodos.IsChecked = True Then : Return "TODOS" : End If

        Return "ACTIVO"
    End Function

    ''' <summary>
    ''' Same mapping for the configuration-state radios, read again on every configuration query.
    ''' </summary>
    Private Function ObtenerEstadoConsecutivo() As String
        If Me.rbtConsecutivoInactivos IsNot Nothing AndAlso Me.rbtConsecutivoInactivos.IsChecked = True Then : Return "INACTIVO" : End If
        If Me.rbtConsecutivoTodos IsNot Nothing AndAlso Me.rbtConsecutivoTodos.IsChecked = True Then : Return "TODOS" : End If

        Return "ACTIVO"
    End Function

    ''' <summary>
    ''' Called from both the failed-reply path and the exception path of the count load;
    ''' AplicarConteosAsync then gives every type -1 until a later count load succeeds.
    ''' </summary>
    Private Sub MarcarConteoDegradado()
        ' No se puede determinar si los tipos tienen consecutivos activos (falló la consulta del conteo).
        ' Se deja en Nothing (no vacío) para que los tipos muestren el conteo como no disponible.
        _conteoConsecutivos = Nothing
        PeldenixNotificacion.Mostrar("No fue posible obtener el total de consecutivos por Tipo.", "Consecutivos", 3, Nothing, Brushes.Yellow)
    End Sub

    ''' <summary>
    ''' Picks the row to show: the remembered configuration if preservarConsecutivo is set and its
    ''' Id is still listed, otherwise the first active row, otherwise the first row. For example,
    ''' with rows [X inactive, Y active] and a remembered Id that is gone, Y is chosen. An empty
    ''' list clears the card.
    ''' </summary>
    Private Sub RestaurarSeleccionConsecutivo(lista As List(Of ConsecutivoAlmacen), preservarConsecutivo As Boolean)
        Dim item As ConsecutivoAlmacen = Nothing

        If preservarConsecutivo AndAlso Not String.IsNullOrWhiteSpace(ultimoConsecutivoId) Then
            item = lista.FirstOrDefault(Function(c) c.Id = ultimoConsecutivoId)
        End If

        If item Is Nothing Then
            item = lista.FirstOrDefault(Function(c) c.Activo)
        End If

        If item Is Nothing Then
            item = lista.FirstOrDefault()
        End If

        If item Is Nothing Then
            LimpiarCard()
            ActualizarHabilitacionAcciones()
            Exit Sub
        End If

        Me.gridConsecutivos.ItemSeleccionado = item
        MostrarCard(item)
    End Sub

    ''' <summary>
    ''' Focus and selection do the same work: track the row as current, remember its Id for later
    ''' restores, and refresh the card and buttons. With no row selected, the previous state is
    ''' kept.
    ''' </summary>
    Private Sub gridConsecutivos_EnfocaItem(sender As Object, e As EventArgs)
        Dim item = CType(Me.gridConsecutivos.ItemSeleccionado, ConsecutivoAlmacen)

        If item IsNot Nothing Then
            consecutivoActual = item
            ultimoConsecutivoId = item.Id
            MostrarCard(item)
            ActualizarHabilitacionAcciones()
        End If
    End Sub

    ''' <summary>
    ''' Same handling as focus, so either grid event keeps the card in step with the grid.
    ''' </summary>
    Private Sub gridConsecutivos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item = CType(Me.gridConsecutivos.ItemSeleccionado, ConsecutivoAlmacen)

        If item IsNot Nothing Then
            consecutivoActual = item
            ultimoConsecutivoId = item.Id
            MostrarCard(item)
            ActualizarHabilitacionAcciones()
        End If
    End Sub

    ''' <summary>
    ''' Fills the card from one configuration. Missing prefix, suffix, length or separator show "-",
    ''' a configuration never used shows "Sin uso", and the last-use time is formatted as yyyy-MM-dd
    ''' HH:mm.
    ''' </summary>
    Private Sub MostrarCard(item As ConsecutivoAlmacen)
        consecutivoActual = item
        ultimoConsecutivoId = item.Id

        If item Is Nothing Then
            LimpiarCard()
            ActualizarHabilitacionAcciones()
            Exit Sub
        End If

        txbDetalleTipo.Text = $"{item.TipoCodigo} - {item.TipoNombre}"
        txbDetalleEstado.Text = item.NombreEstado
        txbDetalleCodigo.Text = item.Codigo
        txbDetalleNombre.Text = item.Nombre
        txbDetallePeriodicidad.Text = item.PeriodicidadTexto
        txbDetalleValorDesde.Text = item.ValorDesde.ToString()
        txbDetalleValorHasta.Text = item.ValorHastaTexto
        txbDetalleIncremento.Text = item.Incremento.ToString()
        txbDetallePrefijo.Text = If(String.IsNullOrEmpty(item.Prefijo), "-", item.Prefijo)
        txbDetalleSufijo.Text = If(String.IsNullOrEmpty(item.Sufijo), "-", item.Sufijo)
        txbDetalleLongitud.Text = If(item.LongitudNumerica Is Nothing, "-", item.LongitudNumerica.Value.ToString())
        txbDetalleSeparador.Text = If(String.IsNullOrEmpty(item.Separador), "-", item.Separador)
        txbDetalleUltimoUso.Text = If(item.FechaUltimoUso Is Nothing, "Sin uso", item.FechaUltimoUso.Value.ToString("yyyy-MM-dd HH:mm"))
        ' The creating user is always shown; the last modifier shows "-" when empty.
        txbDetalleAuditoria.Text = $"Crea: {item.UsuarioCreacion} · Modifica: {If(String.IsNullOrEmpty(item.UsuarioUltimaModificacion), "-", item.UsuarioUltimaModificacion)}"

        ActualizarHabilitacionAcciones()
    End Sub

    ''' <summary>
    ''' Clears the current configuration and resets every card field to "-"; the button refresh then
    ''' turns off Editar, Desactivar and Reactivar.
    ''' </summary>
    Private Sub LimpiarCard()
        consecutivoActual = Nothing

        txbDetalleTipo.Text = "-"
        txbDetalleEstado.Text = "-"
        txbDetalleCodigo.Text = "-"
        txbDetalleNombre.Text = "-"
        txbDetallePeriodicidad.Text = "-"
        txbDetalleValorDesde.Text = "-"
        txbDetalleValorHasta.Text = "-"
        txbDetalleIncremento.Text = "-"
        txbDetallePrefijo.Text = "-"
        txbDetalleSufijo.Text = "-"
        txbDetalleLongitud.Text = "-"
        txbDetalleSeparador.Text = "-"
        txbDetalleUltimoUso.Text = "-"
        txbDetalleAuditoria.Text = "-"

        ActualizarHabilitacionAcciones()
    End Sub

    ''' <summary>
    ''' Drops the selected type and everything derived from it (filtered grid, full list, card) and
    ''' restores the prompt texts; used when no type can be shown or a type query fails.
    ''' </summary>
    Private Sub LimpiarDetalle()
        tipoActual = Nothing

        Me.gridConsecutivos.Datos = Nothing
        configuracionesTipoCompletas = New List(Of ConsecutivoAlmacen)()
        LimpiarCard()

        txtContextoGrid.Text = "Seleccione un Tipo para consultar sus configuraciones."
        txtContextoConsecutivo.Text = "Seleccione una configuración para ver su detalle."
    End Sub

    ''' <summary>
    ''' Nuevo needs an active type with no active configuration in the full list. Editar needs any
    ''' selected configuration, Desactivar an active one, and Reactivar an inactive one.
    ''' </summary>
    Private Sub ActualizarHabilitacionAcciones()
        Dim puedeAdministrarConfiguraciones As Boolean

        puedeAdministrarConfiguraciones = tipoActual IsNot Nothing AndAlso tipoActual.Activo

        btnNuevoConsecutivo.IsEnabled = puedeAdministrarConfiguraciones AndAlso Not ExisteActivaParaTipo()
        btnEditarConsecutivo.IsEnabled = consecutivoActual IsNot Nothing
        btnDesactivarConsecutivo.IsEnabled = consecutivoActual IsNot Nothing AndAlso consecutivoActual.Activo
        btnReactivarConsecutivo.IsEnabled = consecutivoActual IsNot Nothing AndAlso Not consecutivoActual.Activo

        ' The tooltip gives the first reason that applies. For example, an inactive type that
        ' already has an active configuration gets the "desactívelo primero" text rather than the
        ' "Tipo activo" text.
        If btnNuevoConsecutivo.IsEnabled Then
            btnNuevoConsecutivo.ToolTip = "Crear una nueva configuración de consecutivo para el Tipo seleccionado."
        ElseIf tipoActual IsNot Nothing AndAlso ExisteActivaParaTipo() Then
            btnNuevoConsecutivo.ToolTip = "El Tipo ya tiene un consecutivo activo; desactívelo primero."
        ElseIf Not puedeAdministrarConfiguraciones Then
            btnNuevoConsecutivo.ToolTip = "Seleccione un Tipo activo para crear un consecutivo."
        End If
    End Sub

    ''' <summary>
    ''' Reads the unfiltered list, not the grid, so an active configuration hidden by the filters
    ''' still counts; it is false when no type is selected.
    ''' </summary>
    Private Function ExisteActivaParaTipo() As Boolean
        Return tipoActual IsNot Nothing AndAlso configuracionesTipoCompletas.Any(Function(c) c.Activo)
    End Function

    ''' <summary>
    ''' Loads counts before the first type query so AplicarConteosAsync has data.
    ''' inicializandoFiltros is lowered before querying, but cargandoInicial stays up until the end,
    ''' so radio events during the load start no parallel queries. Any exception produces one error
    ''' message, and both flags are lowered in Finally.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' WPF can raise Loaded again when the control re-enters the visual tree; CargoForm limits
        ' the setup to the first time.
        If Me.CargoForm Then : Exit Sub : End If

        Me.cargandoInicial = True
        Me.inicializandoFiltros = True
        Me.CargoForm = True

        Try
            ConfigurarColumnas()

            ' Precargar el conteo de consecutivos (incluye inactivos) antes de la primera consulta
            ' para que la grilla de Tipos muestre el contador correcto desde el primer momento.
            Await CargarConteoConsecutivosAsync(False)

            Me.inicializandoFiltros = False
            Await ConsultarTiposAsync(True)
        Catch
            PeldenixMensaje.Mostrar("No fue posible inicializar la gestión de consecutivos. Intente nuevamente.", "Consecutivos", MessageBoxImage.Error)
        Finally
            Me.inicializandoFiltros = False
            Me.cargandoInicial = False
        End Try
    End Sub

    ''' <summary>
    ''' Queries types with the search text and state filter, shows them, applies counts and restores
    ''' the type selection, which may in turn load that type's configurations. A failed reply or an
    ''' exception empties the Tipos grid and the detail and shows one error.
    ''' </summary>
    Private Async Function ConsultarTiposAsync(Optional preservarConsecutivo As Boolean = True) As Task
        ' While either query is running, a new type query is not started. It only flags that
        ' types and configurations must be re-queried once the running query ends.
        If Me.consultandoTipos Then : reconsultaTiposPendiente = True : reconsultaConfiguracionesPendiente = True : Exit Function : End If
        If Me.consultandoConfiguraciones Then : reconsultaTiposPendiente = True : reconsultaConfiguracionesPendiente = True : Exit Function : End If

        Me.consultandoTipos = True

        Try
            Dim requestTipos As New TipoMovimientoConsultaRequest With {
                .TextoBusqueda = txtBuscarTipo.ValordelControl,
                .Estado = ObtenerEstadoTipo()
            }

            ' The service call runs on a worker thread; the code after Await resumes on the UI
            ' thread, where the grids and texts are updated.
            Dim respuesta = Await Task.Run(Function()
                                               Return ApiAlmacen.ConsultarTiposMovimiento(requestTipos)
                                           End Function)

            If respuesta Is Nothing OrElse Not respuesta.Ok Then
                Me.gridTipos.Datos = Nothing
                LimpiarDetalle()
                PeldenixMensaje.Mostrar("No fue posible consultar los Tipos de Movimiento.", "Consecutivos", MessageBoxImage.Error)
                Exit Function
            End If

            Dim lista = respuesta.ObtenerLista(Of TipoMovimientoAlmacen)()
            Me.gridTipos.Datos = lista

            If lista.Count = 0 Then
                LimpiarDetalle()
                Exit Function
            End If

            ' Counts are written onto the returned type objects before the selection is restored.
            Await AplicarConteosAsync(lista)
            Await RestaurarSeleccionTipo(lista, preservarConsecutivo)

        Catch
            Me.gridTipos.Datos = Nothing
            LimpiarDetalle()
            PeldenixMensaje.Mostrar("No fue posible consultar los Tipos de Movimiento.", "Consecutivos", MessageBoxImage.Error)
        Finally
            ' Cleared before the pending checks below so the replayed query is not deferred again.
            Me.consultandoTipos = False
        End Try

        ' Replays requests deferred while this query ran. A replayed type query runs its own
        ' pending-configuration check at its end and clears that flag, so the check below may find
        ' nothing left to do.
        If Me.reconsultaTiposPendiente Then
            Me.reconsultaTiposPendiente = False
            Await Me.ConsultarTiposAsync(True)
        End If

        If Me.reconsultaConfiguracionesPendiente Then
            Me.reconsultaConfiguracionesPendiente = False
            Await Me.ConsultarConfiguracionesAsync(True)
        End If
    End Function

    ''' <summary>
    ''' Loads every configuration of every type in all states only to count them per type. For
    ''' example, configurations with TipoMovimientoId A, A and B give {A: 2, B: 1}. On failure the
    ''' dictionary becomes Nothing instead of keeping its old counts.
    ''' </summary>
    Private Async Function CargarConteoConsecutivosAsync(Optional mostrarLoading As Boolean = True) As Task
        Try
            Dim requestConteo As New ConsecutivoConsultaRequest With {
                .Estado = "TODOS"
            }

            Dim respuestaConteo = Await Task.Run(Function()
                                                     Return ApiAlmacen.ConsultarConsecutivos(requestConteo)
                                                 End Function)

            If respuestaConteo Is Nothing OrElse Not respuestaConteo.Ok Then
                MarcarConteoDegradado()
                Exit Function
            End If

            ' Agrupa consecutivos por TipoMovimientoId para conocer cuántas configuraciones existen
            ' por Tipo, haya o no uno activo vigente.
            _conteoConsecutivos = respuestaConteo.ObtenerLista(Of ConsecutivoAlmacen)().
                GroupBy(Function(c) c.TipoMovimientoId).
                ToDictionary(Function(g) g.Key, Function(g) g.Count())

        Catch
            MarcarConteoDegradado()
        End Try
    End Function

    ''' <summary>
    ''' Copies the counts onto each type: a Nothing dictionary gives every type -1, and a type
    ''' missing from the dictionary gives 0. For example, with {A: 2}, types A and C get 2 and 0.
    ''' </summary>
    Private Async Function AplicarConteosAsync(lista As List(Of TipoMovimientoAlmacen)) As Task
        If lista Is Nothing OrElse lista.Count = 0 Then : Exit Function : End If

        If _conteoConsecutivos Is Nothing Then
            For Each tipo In lista
                tipo.CantidadConsecutivos = -1
            Next
            Exit Function
        End If

        For Each tipo In lista
            Dim cantidad As Integer = Nothing

            If _conteoConsecutivos.TryGetValue(tipo.Id, cantidad) Then
                tipo.CantidadConsecutivos = cantidad
            Else
                tipo.CantidadConsecutivos = 0
            End If
        Next
    End Function

    ''' <summary>
    ''' Reselects the remembered type by Id, or else the first row. If that type is already
    ''' tipoActual, it only sets the grid selection and returns, so the configuration grid is not
    ''' reloaded; Actualizar_Click and LimpiarFiltros_Click therefore query configurations
    ''' themselves.
    ''' </summary>
    Private Async Function RestaurarSeleccionTipo(lista As List(Of TipoMovimientoAlmacen), preservarConsecutivo As Boolean) As Task
        Dim item As TipoMovimientoAlmacen = Nothing

        If Not String.IsNullOrWhiteSpace(ultimoTipoId) Then
            item = lista.FirstOrDefault(Function(t) t.Id = ultimoTipoId)
        End If

        If item Is Nothing AndAlso lista.Count > 0 Then
            item = lista.First()
        End If

        If item Is Nothing Then
            LimpiarDetalle()
            Exit Function
        End If

        Me.gridTipos.ItemSeleccionado = item

        If tipoActual IsNot Nothing AndAlso tipoActual.Id = item.Id Then
            Exit Function
        End If

        Await SeleccionarTipoAsync(item, preservarConsecutivo)
    End Function

    ''' <summary>
    ''' Clears the configuration grid, card and full list first so nothing of the previous type
    ''' remains. It loads the full list before recomputing the buttons, then runs the filtered
    ''' query. With preservarConsecutivo, the remembered configuration Id is searched for in the new
    ''' list; if it is absent, the first active row is chosen.
    ''' </summary>
    Private Async Function SeleccionarTipoAsync(tipo As TipoMovimientoAlmacen, Optional preservarConsecutivo As Boolean = True) As Task
        tipoActual = tipo
        ultimoTipoId = tipo.Id
        txtContextoGrid.Text = $"Configuraciones del Tipo {tipo.Codigo} - {tipo.Nombre}"
        txtContextoConsecutivo.Text = $"Detalle del Tipo {tipo.Codigo} - {tipo.Nombre}"
        Me.gridConsecutivos.Datos = Nothing
        LimpiarCard()
        configuracionesTipoCompletas = New List(Of ConsecutivoAlmacen)()

        Await CargarConfiguracionesCompletasTipoAsync()

        ActualizarHabilitacionAcciones()
        Await ConsultarConfiguracionesAsync(preservarConsecutivo)
    End Function

    ''' <summary>
    ''' Captures the type Id before awaiting and discards the reply if tipoActual has changed
    ''' meanwhile, so a slow reply cannot install another type's list.
    ''' </summary>
    Private Async Function CargarConfiguracionesCompletasTipoAsync() As Task
        Dim tipoConsultadoId As String = tipoActual?.Id

        Dim requestCompleto As New ConsecutivoConsultaRequest With {
            .Estado = "TODOS",
            .TipoMovimientoId = tipoConsultadoId
        }

        Try
            Dim respuestaCompleta = Await Task.Run(Function()
                                                       Return ApiAlmacen.ConsultarConsecutivos(requestCompleto)
                                                   End Function)

            If respuestaCompleta Is Nothing OrElse Not respuestaCompleta.Ok Then : Exit Function : End If
            If tipoActual Is Nothing OrElse tipoActual.Id <> tipoConsultadoId Then : Exit Function : End If

            configuracionesTipoCompletas = respuestaCompleta.ObtenerLista(Of ConsecutivoAlmacen)()
        Catch
            ' A failed call is treated like a failed reply and keeps the previous contents.
        End Try
    End Function

    ''' <summary>
    ''' Runs the filtered configuration query for tipoActual and restores the configuration
    ''' selection. A failed reply or an exception empties the grid and card but keeps the type's
    ''' context text and shows one error.
    ''' </summary>
    Private Async Function ConsultarConfiguracionesAsync(Optional preservarConsecutivo As Boolean = True) As Task
        ' Further requests made during a run collapse into a single replay after it ends.
        If Me.consultandoConfiguraciones Then : reconsultaConfiguracionesPendiente = True : Exit Function : End If

        Me.consultandoConfiguraciones = True

        Try
            If tipoActual Is Nothing Then
                LimpiarDetalle()
                Exit Function
            End If

            Dim tipoConsultadoId As String = tipoActual.Id
            Dim copiaRequest = New ConsecutivoConsultaRequest With {
                .TextoBusqueda = txtBuscarConsecutivo.ValordelControl,
                .Estado = ObtenerEstadoConsecutivo(),
                .TipoMovimientoId = tipoConsultadoId
            }

            Dim respuesta = Await Task.Run(Function()
                                               Return ApiAlmacen.ConsultarConsecutivos(copiaRequest)
                                           End Function)

            ' Si el Tipo seleccionado cambió mientras se consultaba, se descarta el resultado
            ' obsoleto para no pisar el grid ni la card con configuraciones de otro Tipo.
            If tipoActual Is Nothing OrElse tipoActual.Id <> tipoConsultadoId Then : Exit Function : End If

            If respuesta Is Nothing OrElse Not respuesta.Ok Then
                Me.gridConsecutivos.Datos = Nothing
                LimpiarCard()
                Me.txtContextoConsecutivo.Text = $"Detalle del Tipo {tipoActual?.Codigo} - {tipoActual?.Nombre}"
                PeldenixMensaje.Mostrar("No fue posible consultar las configuraciones del Tipo seleccionado.", "Consecutivos", MessageBoxImage.Error)
                Exit Function
            End If

            Dim lista = respuesta.ObtenerLista(Of ConsecutivoAlmacen)()
            Me.gridConsecutivos.Datos = lista

            ' When the result is empty the card is cleared, and the buttons are recomputed so
            ' Nuevo still reflects the full list.
            If lista.Count = 0 Then
                LimpiarCard()
                Me.txtContextoConsecutivo.Text = $"Detalle del Tipo {tipoActual.Codigo} - {tipoActual.Nombre}"
                ActualizarHabilitacionAcciones()
                Exit Function
            End If

            RestaurarSeleccionConsecutivo(lista, preservarConsecutivo)
        Catch
            Me.gridConsecutivos.Datos = Nothing
            LimpiarCard()
            Me.txtContextoConsecutivo.Text = $"Detalle del Tipo {tipoActual?.Codigo} - {tipoActual?.Nombre}"
            PeldenixMensaje.Mostrar("No fue posible consultar las configuraciones del Tipo seleccionado.", "Consecutivos", MessageBoxImage.Error)
        Finally
            Me.consultandoConfiguraciones = False
        End Try

        ' When this runs inside a type query, consultandoTipos is still set, so a pending type
        ' re-query is left for that outer query to replay instead of being nested here.
        If Me.reconsultaTiposPendiente AndAlso Not Me.consultandoTipos Then
            Me.reconsultaTiposPendiente = False
            Await ConsultarTiposAsync(True)
        End If

        If Me.reconsultaConfiguracionesPendiente Then
            Me.reconsultaConfiguracionesPendiente = False
            Await ConsultarConfiguracionesAsync(True)
        End If
    End Function

    ''' <summary>
    ''' Grid focus and selection both switch type, skipping the reload when the row is already the
    ''' current type.
    ''' </summary>
    Private Async Sub gridTipos_EnfocaItem(sender As Object, e As EventArgs)
        Dim tipo = CType(Me.gridTipos.ItemSeleccionado, TipoMovimientoAlmacen)
        If tipo Is Nothing OrElse (tipoActual IsNot Nothing AndAlso tipoActual.Id = tipo.Id) Then : Exit Sub : End If

        Await SeleccionarTipoAsync(tipo)
    End Sub

    Private Async Sub gridTipos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim tipo = CType(Me.gridTipos.ItemSeleccionado, TipoMovimientoAlmacen)
        If tipo Is Nothing OrElse (tipoActual IsNot Nothing AndAlso tipoActual.Id = tipo.Id) Then : Exit Sub : End If

        Await SeleccionarTipoAsync(tipo)
    End Sub

    ''' <summary>
    ''' F5 and the Right key both re-run the type query with the current search text.
    ''' </summary>
    Private Async Sub BuscarTipo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 Then
            e.Handled = True
            Await ConsultarTiposAsync(True)
        ElseIf e.Key = Key.Right Then
            e.Handled = True
            Await ConsultarTiposAsync(True)
        End If
    End Sub

    ''' <summary>
    ''' F5 and the Right key both re-run the configuration query for the current type.
    ''' </summary>
    Private Async Sub BuscarConsecutivo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F5 Then
            e.Handled = True
            Await ConsultarConfiguracionesAsync(True)
        ElseIf e.Key = Key.Right Then
            e.Handled = True
            Await ConsultarConfiguracionesAsync(True)
        End If
    End Sub

    ''' <summary>
    ''' Ignored until the first load has finished, so Checked events raised during setup start no
    ''' queries.
    ''' </summary>
    Private Async Sub rbtEstadoTipo_Checked(sender As Object, e As RoutedEventArgs)
        If Not CargoForm OrElse inicializandoFiltros OrElse cargandoInicial Then : Exit Sub : End If
        Await ConsultarTiposAsync(True)
    End Sub

    Private Async Sub rbtEstadoConsecutivo_Checked(sender As Object, e As RoutedEventArgs)
        If Not CargoForm OrElse inicializandoFiltros OrElse cargandoInicial Then : Exit Sub : End If
        Await ConsultarConfiguracionesAsync(True)
    End Sub

    ''' <summary>
    ''' Empties both search boxes with inicializandoFiltros raised, then queries types and
    ''' configurations in turn; the state radios are left as they are.
    ''' </summary>
    Private Async Sub LimpiarFiltros_Click(sender As Object, e As RoutedEventArgs)
        inicializandoFiltros = True
        Try
            txtBuscarTipo.ValordelControl = Nothing
            txtBuscarConsecutivo.ValordelControl = Nothing
        Finally
            inicializandoFiltros = False
        End Try

        Await ConsultarTiposAsync(True)
        Await ConsultarConfiguracionesAsync(True)
    End Sub

    ''' <summary>
    ''' The type query runs first; the configuration call afterwards is what reloads configurations
    ''' when the selected type did not change.
    ''' </summary>
    Private Async Sub Actualizar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarTiposAsync(True)
        Await ConsultarConfiguracionesAsync(True)
    End Sub

    Private Async Sub RefrescarTipos_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarTiposAsync(True)
    End Sub

    ''' <summary>
    ''' Applies the same rules as the Nuevo button (an active type and no active configuration in
    ''' the full list) before opening the dialog.
    ''' </summary>
    Private Async Sub NuevoConsecutivo_Click(sender As Object, e As RoutedEventArgs)
        If tipoActual Is Nothing OrElse Not tipoActual.Activo Then
            PeldenixNotificacion.Mostrar("Debe seleccionar un Tipo activo antes de agregar un consecutivo", "Consecutivos", 3)
            Exit Sub
        End If

        If ExisteActivaParaTipo() Then
            PeldenixNotificacion.Mostrar("El Tipo ya tiene un consecutivo activo; desactívelo primero.", "Consecutivos", 3, Nothing, System.Windows.Media.Brushes.Red)
            Exit Sub
        End If

        Dim formulario As New frmAgregarConsecutivo With {.Tipo = tipoActual}
        Dim resultado = PeldenixVentana.Mostrar(formulario, "Nuevo consecutivo", Me, 420, 640)

        ' Only a true dialog result leads to a refresh; otherwise nothing changes.
        If Not CBool(resultado) Then
            Exit Sub
        End If

        ' Refresh order: per-type counts, then the full list so ExisteActivaParaTipo is current,
        ' then the filtered grid, whose end recomputes the buttons. The new counts reach the Tipos
        ' grid on its next type query, which applies them.
        Await CargarConteoConsecutivosAsync(False)
        Await CargarConfiguracionesCompletasTipoAsync()
        Await ConsultarConfiguracionesAsync(True)
    End Sub

    ''' <summary>
    ''' Opens the edit dialog for the selected configuration and its type, and refreshes in the same
    ''' order as creation once confirmed.
    ''' </summary>
    Private Async Sub EditarConsecutivo_Click(sender As Object, e As RoutedEventArgs)
        If consecutivoActual Is Nothing Then
            Exit Sub
        End If

        Dim formulario As New frmEditarConsecutivo With {
            .Consecutivo = consecutivoActual,
            .Tipo = tipoActual
        }

        Dim resultado = PeldenixVentana.Mostrar(formulario, "Editar consecutivo", Me, 420, 700)

        If Not CBool(resultado) Then
            Exit Sub
        End If

        Await CargarConteoConsecutivosAsync(False)
        Await CargarConfiguracionesCompletasTipoAsync()
        Await ConsultarConfiguracionesAsync(True)
    End Sub

    ''' <summary>
    ''' Only an active configuration can be deactivated; the same state-change dialog serves both
    ''' directions, and the title names the action.
    ''' </summary>
    Private Async Sub DesactivarConsecutivo_Click(sender As Object, e As RoutedEventArgs)
        If consecutivoActual Is Nothing OrElse Not consecutivoActual.Activo Then
            Exit Sub
        End If

        Dim formulario As New frmCambiarEstadoConsecutivo With {.Consecutivo = consecutivoActual}
        Dim resultado = PeldenixVentana.Mostrar(formulario, "Desactivar consecutivo", Me, 300, 500, False, False, 0, SizeToContent.Height)

        If Not CBool(resultado) Then
            Exit Sub
        End If

        Await CargarConteoConsecutivosAsync(False)
        Await CargarConfiguracionesCompletasTipoAsync()
        Await ConsultarConfiguracionesAsync(True)
    End Sub

    ''' <summary>
    ''' Mirror of deactivation for an inactive configuration, with the same refresh order once
    ''' confirmed.
    ''' </summary>
    Private Async Sub ReactivarConsecutivo_Click(sender As Object, e As RoutedEventArgs)
        If consecutivoActual Is Nothing OrElse consecutivoActual.Activo Then
            Exit Sub
        End If

        Dim formulario As New frmCambiarEstadoConsecutivo With {.Consecutivo = consecutivoActual}
        Dim resultado = PeldenixVentana.Mostrar(formulario, "Reactivar consecutivo", Me, 300, 500, False, False, 0, SizeToContent.Height)

        If Not CBool(resultado) Then
            Exit Sub
        End If

        Await CargarConteoConsecutivosAsync(False)
        Await CargarConfiguracionesCompletasTipoAsync()
        Await ConsultarConfiguracionesAsync(True)
    End Sub
End Class
