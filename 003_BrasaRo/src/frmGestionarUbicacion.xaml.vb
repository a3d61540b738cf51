' A WPF user control that lists warehouse sites (sedes) and, below them, the zones of the selected
' site, with filters for each list and dialogs to add, edit or change the state of either. On
' first load it sets up the grid columns and loads the municipality catalog while filter events
' are suppressed, then runs ConsultarAsync. ConsultarAsync fetches the sites and all zones, counts
' zones per site, resolves municipality names, selects a site and loads its zones through
' ConsultarZonasAsync. Three fields coordinate the handlers: consultando blocks overlapping
' queries, inicializandoFiltros mutes filter events during programmatic resets, and versionZonas
' discards stale zone responses. After a dialog returns true, the lists are requeried with the
' site and zone ids so both selections are restored.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports TordeVan
Imports BelneLio
Imports AlbeNor

Partial Public Class frmGestionarUbicacion
    Inherits UserControl

    ''' <summary>
    ''' Guards UserControl_Loaded so initialization runs only once, since WPF raises Loaded again
    ''' each time the control is re-added to the visual tree.
    ''' </summary>
    Private cargado As Boolean = False
    ''' <summary>
    ''' True for the whole of ConsultarAsync, including its awaited zone load. Filter handlers and
    ''' gridSedes_SelectionChanged check it so they neither start a second query nor load zones on
    ''' their own.
    ''' </summary>
    Private consultando As Boolean = False
    ''' <summary>
    ''' Incremented by every zone query and whenever the site selection is cleared, so a query can
    ''' tell that newer work replaced it. For example, query A captures 3 and query B then captures
    ''' 4; when A returns, versionZonas is 4, so A leaves the grid alone.
    ''' </summary>
    Private versionZonas As Integer = 0
    ''' <summary>
    ''' Set while code assigns filter values, so the filter change handlers do not start a query for
    ''' each assignment.
    ''' </summary>
    Private inicializandoFiltros As Boolean = False
    Private columnasConfiguradas As Boolean = False
    ''' <summary>
    ''' Last site list shown in gridSedes; it is also handed to frmEditarZona.
    ''' </summary>
    Private sedes As New List(Of SedeAlmacen)
    ''' <summary>
    ''' Municipality catalog, loaded once. It feeds the filter combo and the name lookup in
    ''' ConsultarAsync; if loading fails it stays empty and names are left unresolved.
    ''' </summary>
    Private municipios As New List(Of Municipios)

    ''' <summary>
    ''' Idempotent through columnasConfiguradas. The action columns render the DataTemplates
    ''' tplAccionesSede and tplAccionesZona taken from this control's resources.
    ''' </summary>
    Private Sub ConfigurarColumnas()
        If columnasConfiguradas Then
            Return
        End If
        columnasConfiguradas = True
        gridSedes.Columnas = New ListaColumnaGrilla() From {
            New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "Código"},
            New ColumnaGrilla() With {.Dato = "NombreDireccion", .Titulo = "Nombre y dirección", .AutoAncho = True},
            New ColumnaGrilla() With {.Dato = "MunicipioNombre", .Titulo = "Municipio"},
            New ColumnaGrilla() With {.Dato = "CantidadZonas", .Titulo = "Zonas"},
            New ColumnaGrilla() With {.Dato = "NombreEstado", .Titulo = "Estado"},
            New ColumnaGrilla() With {.Titulo = "Acciones", .AlineacionHeader = HorizontalAlignment.Center, .PlantillaContenido = CType(Me.Resources("tplAccionesSede"), DataTemplate)}
        }
        gridZonas.Columnas = New ListaColumnaGrilla() From {
            New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "Código"},
            New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre", .AutoAncho = True},
            New ColumnaGrilla() With {.Dato = "Descripcion", .Titulo = "Descripción"},
            New ColumnaGrilla() With {.Dato = "NombreEstado", .Titulo = "Estado"},
            New ColumnaGrilla() With {.Titulo = "Acciones", .AlineacionHeader = HorizontalAlignment.Center, .PlantillaContenido = CType(Me.Resources("tplAccionesZona"), DataTemplate)}
        }
    End Sub

    ''' <summary>
    ''' Falls back to "Activo" when the combo is empty, the same value Limpiar_Click resets it to.
    ''' </summary>
    Private Function EstadoFiltro() As String
        Return If(cmbEstado.ValordelControl, "Activo").ToString()
    End Function

    Private Function EstadoZonasFiltro() As String
        Return If(cmbEstadoZona.ValordelControl, "Todos").ToString()
    End Function

    ''' <summary>
    ''' Calls GetMunicipios on a thread-pool thread with empty filters. The tuple's Item1 carries a
    ''' status and Item2 the list. It counts as failure when the list is Nothing, or when the status
    ''' is non-empty and not "OK"; an empty status with a list is accepted. The Throw sends both
    ''' failure paths to the single Catch message.
    ''' </summary>
    Private Async Function CargarMunicipiosAsync() As Task
        PeldenixCargando.SetCargando(Me, "Cargando municipios...")
        Try
            Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetMunicipios("", "", ""))
            If resultado.Item2 Is Nothing OrElse (resultado.Item1 IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(resultado.Item1.Estado) AndAlso resultado.Item1.Estado <> "OK") Then
                Throw New ApplicationException()
            End If
            municipios = resultado.Item2
            ' Display, value and search columns are set before ListaDatos is assigned.
            cmbMunicipioFiltro.PropiedadMostrar = "NombreMunicipioCompleto"
            cmbMunicipioFiltro.PropiedadValor = "IdMunicipio"
            cmbMunicipioFiltro.ColumnasBusqueda = New ListaColumnaGrilla() From {
                New ColumnaGrilla() With {.Dato = "CodigoMunicipio", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Texto},
                New ColumnaGrilla() With {.Dato = "NombreMunicipioCompleto", .Titulo = "Municipio", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True}
            }
            cmbMunicipioFiltro.ListaDatos = municipios
        Catch
            PeldenixMensaje.Mostrar("No fue posible cargar el catálogo de municipios.", "Ubicaciones", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

    ''' <summary>
    ''' sedeId and zonaId name the site and zone to reselect after reloading. Without sedeId, the
    ''' currently selected site is captured before the grid is replaced, so a plain refresh keeps
    ''' the user's selection.
    ''' </summary>
    Private Async Function ConsultarAsync(Optional sedeId As Guid? = Nothing, Optional zonaId As Guid? = Nothing) As Task
        ' While a query is running, further calls are dropped, not queued.
        If consultando Then
            Exit Function
        End If
        If Not sedeId.HasValue Then
            Dim sedeActual = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
            If sedeActual IsNot Nothing Then
                sedeId = sedeActual.Id
            End If
        End If
        consultando = True
        PeldenixCargando.SetCargando(Me, "Consultando ubicaciones...")
        Try
            Dim requestSedes As New SedeConsultaRequest() With {
                .TextoBusqueda = Convert.ToString(txtBuscar.ValordelControl),
                .Estado = EstadoFiltro()
            }
            ' An empty municipality value means no filter, and MunicipioId is left unset.
            Dim municipioFiltro = Convert.ToString(cmbMunicipioFiltro.ValordelControl)
            If municipioFiltro <> "" Then
                requestSedes.MunicipioId = municipioFiltro
            End If
            Dim requestZonas As New ZonaConsultaRequest() With {.Estado = "Todos"}
            Dim resultadoSedes = Await Task.Run(Function() TordeVan.ApiAlmacen.ConsultarSedes(requestSedes))
            ' On a service failure the detail is shown and processing continues with an empty
            ' list, so the grid is cleared rather than left stale.
            If resultadoSedes Is Nothing OrElse resultadoSedes.Estado <> "OK" OrElse resultadoSedes.ObjetoRes Is Nothing Then
                PeldenixMensaje.Mostrar(If(resultadoSedes Is Nothing, "No hubo respuesta del servicio.", resultadoSedes.DetalleTexto), "Ubicaciones", MessageBoxImage.Error)
                sedes = New List(Of SedeAlmacen)()
            Else
                ' ObjetoRes is expected to be a JObject. Any other shape yields Nothing through
                ' TryCast and ?., which becomes an empty list.
                Dim dataSedes = TryCast(resultadoSedes.ObjetoRes, Newtonsoft.Json.Linq.JObject)?.ToObject(Of SedeAlmacenConsultaData)()
                sedes = If(dataSedes?.Items, New List(Of SedeAlmacen)())
            End If
            Dim resultadoZonas = Await Task.Run(Function() TordeVan.ApiAlmacen.ConsultarZonas(requestZonas))
            ' If the zone count call fails, counts are set to Nothing so the column shows no value
            ' rather than a misleading 0.
            If resultadoZonas Is Nothing OrElse resultadoZonas.Estado <> "OK" OrElse resultadoZonas.ObjetoRes Is Nothing Then
                For Each item In sedes
                    item.CantidadZonas = Nothing
                Next
            Else
                Dim dataZonas = TryCast(resultadoZonas.ObjetoRes, Newtonsoft.Json.Linq.JObject)?.ToObject(Of ZonaAlmacenConsultaData)()
                Dim zonas = If(dataZonas?.Items, New List(Of ZonaAlmacen)())
                ' For zones with SedeId A, A, B the dictionary is {A: 2, B: 1}; a site C with no
                ' zones gets 0 in the loop below.
                Dim zonasPorSede = zonas.GroupBy(Function(z) z.SedeId).ToDictionary(Function(g) g.Key, Function(g) g.Count)
                For Each item In sedes
                    item.CantidadZonas = If(zonasPorSede.ContainsKey(item.Id), zonasPorSede(item.Id), 0)
                Next
            End If
            ' Keyed by IdMunicipio as a string. GroupBy with First keeps ToDictionary from
            ' throwing on duplicate ids. A site whose id is not in the catalog keeps its existing
            ' MunicipioNombre.
            Dim municipiosPorId = municipios.GroupBy(Function(x) Convert.ToString(x.IdMunicipio)).ToDictionary(Function(g) g.Key, Function(g) g.First.NombreMunicipio)
            For Each sede In sedes
                Dim nombre As String = Nothing
                If municipiosPorId.TryGetValue(Convert.ToString(sede.MunicipioId), nombre) Then
                    sede.MunicipioNombre = nombre
                End If
            Next
            ' The zone grid is cleared and the add button disabled before reselecting. If
            ' assigning ItemSeleccionado raises gridSedes_SelectionChanged, that handler exits
            ' because consultando is still true, so zones are loaded explicitly below.
            gridSedes.Datos = sedes
            gridZonas.Datos = Nothing
            btnAgregarZona.IsEnabled = False
            txtSedeSeleccionada.Text = "Seleccione una sede."
            ' If the requested site is filtered out, the first site is used; with no sites nothing
            ' is selected and the zone grid stays empty.
            Dim sedeSeleccionada = If(sedeId.HasValue, sedes.FirstOrDefault(Function(x) x.Id = sedeId.Value), Nothing)
            If sedeSeleccionada Is Nothing Then
                sedeSeleccionada = sedes.FirstOrDefault()
            End If
            If sedeSeleccionada IsNot Nothing Then
                gridSedes.ItemSeleccionado = sedeSeleccionada
                ' mostrarLoading is False because this method's overlay is still shown.
                Await ConsultarZonasAsync(sedeSeleccionada, zonaId, False)
            End If
        Catch
            ' Any exception leaves the view in the same empty, add-disabled state as a fresh
            ' start.
            sedes = New List(Of SedeAlmacen)()
            gridSedes.Datos = sedes
            gridZonas.Datos = Nothing
            btnAgregarZona.IsEnabled = False
            PeldenixMensaje.Mostrar("No fue posible consultar las ubicaciones. Intente nuevamente.", "Ubicaciones", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ' Reset only after the awaited zone load, so the full reload counts as one query.
            consultando = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the zones of one site using the zone filters and can reselect zonaId. The version and
    ''' site id are captured before the await and checked after it, so only the latest request for
    ''' the still-selected site updates the view. mostrarLoading is False when the caller already
    ''' shows the loading overlay.
    ''' </summary>
    Private Async Function ConsultarZonasAsync(sede As SedeAlmacen, Optional zonaId As Guid? = Nothing, Optional mostrarLoading As Boolean = True) As Task
        versionZonas += 1
        Dim versionActual = versionZonas
        Dim sedeIdActual = sede.Id
        ' Cleared up front so zones from the previous site cannot be acted on while the new ones
        ' load.
        gridZonas.Datos = Nothing
        btnAgregarZona.IsEnabled = False
        txtSedeSeleccionada.Text = $"Consultando zonas de {sede.Codigo} - {sede.Nombre}..."
        Dim request As New ZonaConsultaRequest() With {
            .SedeId = sedeIdActual.ToString(),
            .Estado = EstadoZonasFiltro(),
            .TextoBusqueda = Convert.ToString(txtBuscarZona.ValordelControl)
        }
        If mostrarLoading Then
            PeldenixCargando.SetCargando(Me, "Consultando zonas...")
        End If
        Try
            Dim resultado = Await Task.Run(Function() TordeVan.ApiAlmacen.ConsultarZonas(request))
            Dim sedeActual As SedeAlmacen = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
            ' A newer call, or a different or cleared site selection, discards this result without
            ' any message.
            If versionActual <> versionZonas OrElse sedeActual Is Nothing OrElse sedeActual.Id <> sedeIdActual Then
                Exit Function
            End If
            If resultado Is Nothing OrElse resultado.Estado <> "OK" OrElse resultado.ObjetoRes Is Nothing Then
                gridZonas.Datos = Nothing
                PeldenixMensaje.Mostrar(If(resultado Is Nothing, "No hubo respuesta del servicio.", resultado.DetalleTexto), "Zonas", MessageBoxImage.Error)
                Exit Function
            End If
            ' CType, unlike TryCast in ConsultarAsync, throws when ObjetoRes is not a JObject,
            ' which lands in the Catch. A Nothing Items list shows as empty, and reselection
            ' happens only when zonaId is given and found.
            Dim zonas = CType(resultado.ObjetoRes, Newtonsoft.Json.Linq.JObject).ToObject(Of ZonaAlmacenConsultaData)().Items
            gridZonas.Datos = If(zonas, New List(Of ZonaAlmacen)())
            If zonaId.HasValue AndAlso zonas IsNot Nothing Then
                Dim zona = zonas.FirstOrDefault(Function(x) x.Id = zonaId.Value)
                If zona IsNot Nothing Then
                    gridZonas.ItemSeleccionado = zona
                End If
            End If
        Catch
            Dim sedeActual As SedeAlmacen = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
            ' The error is shown only if this request is still current, so a superseded failure
            ' stays silent.
            If versionActual = versionZonas AndAlso sedeActual IsNot Nothing AndAlso sedeActual.Id = sedeIdActual Then
                gridZonas.Datos = Nothing
                PeldenixMensaje.Mostrar("No fue posible consultar las zonas de la sede.", "Zonas", MessageBoxImage.Error)
            End If
        Finally
            Dim sedeActual As SedeAlmacen = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
            ' Runs after the early exits too, but only for the current request. It restores the
            ' header and enables adding zones only when the site is active.
            If versionActual = versionZonas AndAlso sedeActual IsNot Nothing AndAlso sedeActual.Id = sedeIdActual Then
                txtSedeSeleccionada.Text = $"Zonas asociadas a {sede.Codigo} - {sede.Nombre}."
                btnAgregarZona.IsEnabled = sede.Activo
            End If
            If mostrarLoading Then
                PeldenixCargando.RemoveCargando(Me)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Any site filter change reruns the full query unless filters are being reset or a query is
    ''' already running.
    ''' </summary>
    Private Async Sub Filtro_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If inicializandoFiltros OrElse consultando Then
            Exit Sub
        End If
        Await ConsultarAsync()
    End Sub

    ''' <summary>
    ''' A zone filter change reloads only the selected site's zones.
    ''' </summary>
    Private Async Sub FiltroZona_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If inicializandoFiltros OrElse consultando Then
            Exit Sub
        End If
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        If sede Is Nothing Then
            Exit Sub
        End If
        Await ConsultarZonasAsync(sede)
    End Sub

    ''' <summary>
    ''' The button's Tag holds the name of the PeldenixTexto to clear, found with FindName. This
    ''' handler only clears the value and starts no query itself.
    ''' </summary>
    Private Async Sub LimpiarFiltroCombo_Click(sender As Object, e As RoutedEventArgs)
        If inicializandoFiltros OrElse consultando Then
            Exit Sub
        End If
        Dim button = TryCast(sender, Button)
        If button IsNot Nothing AndAlso button.Tag IsNot Nothing Then
            Dim combo = TryCast(FindName(button.Tag.ToString()), PeldenixTexto)
            If combo IsNot Nothing Then
                combo.ValordelControl = Nothing
            End If
        End If
    End Sub

    Private Async Sub Buscar_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' F5 and the Right arrow both run the query, and Handled keeps the key from being
        ' processed further.
        If e.Key = Key.F5 Then
            e.Handled = True
            Await ConsultarAsync()
        ElseIf e.Key = Key.Right Then
            e.Handled = True
            Await ConsultarAsync()
        End If
    End Sub

    Private Async Sub BuscarZona_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Same keys as Buscar_PresionaTecla, but only the selected site's zones are reloaded; with
        ' no site selected, nothing happens.
        If e.Key = Key.F5 Then
            e.Handled = True
            Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
            If sede IsNot Nothing Then
                Await ConsultarZonasAsync(sede)
            End If
        ElseIf e.Key = Key.Right Then
            e.Handled = True
            Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
            If sede IsNot Nothing Then
                Await ConsultarZonasAsync(sede)
            End If
        End If
    End Sub

    Private Async Sub ConsultarZonasFiltro_Click(sender As Object, e As RoutedEventArgs)
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        If sede Is Nothing Then
            PeldenixMensaje.Mostrar("Seleccione una sede para filtrar sus zonas.", "Zonas", MessageBoxImage.Warning)
            Exit Sub
        End If
        Await ConsultarZonasAsync(sede)
    End Sub

    Private Async Sub LimpiarZonasFiltro_Click(sender As Object, e As RoutedEventArgs)
        ' Both zone filters are reset under inicializandoFiltros, so their change events do not
        ' each start a reload; one reload follows.
        inicializandoFiltros = True
        Try
            txtBuscarZona.ValordelControl = Nothing
            cmbEstadoZona.ValordelControl = "Todos"
        Finally
            inicializandoFiltros = False
        End Try
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        If sede IsNot Nothing Then
            Await ConsultarZonasAsync(sede)
        End If
    End Sub

    Private Async Sub Consultar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarAsync()
    End Sub

    Private Async Sub Limpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Site filters return to the defaults used by EstadoFiltro and then by the single query
        ' below.
        inicializandoFiltros = True
        Try
            txtBuscar.ValordelControl = Nothing
            cmbEstado.ValordelControl = "Activo"
            cmbMunicipioFiltro.ValordelControl = Nothing
        Finally
            inicializandoFiltros = False
        End Try
        Await ConsultarAsync()
    End Sub

    Private Async Sub gridSedes_SelectionChanged(sender As Object, e As EventArgs)
        ' Skipped during ConsultarAsync, which loads zones itself.
        If consultando Then
            Exit Sub
        End If
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        If sede Is Nothing Then
            ' Bumping the version makes any zone query still in flight discard its result.
            versionZonas += 1
            gridZonas.Datos = Nothing
            btnAgregarZona.IsEnabled = False
            Exit Sub
        End If
        Await ConsultarZonasAsync(sede)
    End Sub

    Private Async Sub AgregarSede_Click(sender As Object, e As RoutedEventArgs)
        ' CBool treats a Nothing result as False. A new site reloads without ids, so
        ' ConsultarAsync keeps the current selection.
        Dim result = PeldenixVentana.Mostrar(New frmAgregarSede(), "Nueva sede", Me, 480, 600, False, False, 0, SizeToContent.Height, 0, 0, 0)
        If CBool(result) Then
            Await ConsultarAsync()
        End If
    End Sub

    Private Async Sub EditarSede_Click(sender As Object, e As RoutedEventArgs)
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        If sede Is Nothing Then
            Exit Sub
        End If
        Dim zona = TryCast(gridZonas.ItemSeleccionado, ZonaAlmacen)
        ' The selected zone id is captured before the dialog so the reload can restore both
        ' selections.
        Dim zonaId As Guid? = If(zona IsNot Nothing, zona.Id, CType(Nothing, Guid?))
        Dim result = PeldenixVentana.Mostrar(New frmEditarSede() With {.Sede = sede}, "Editar sede", Me, 480, 600, False, False, 0, SizeToContent.Height, 0, 0, 0)
        If CBool(result) Then
            Await ConsultarAsync(sede.Id, zonaId)
        End If
    End Sub

    Private Async Sub EstadoSede_Click(sender As Object, e As RoutedEventArgs)
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        If sede Is Nothing Then
            Exit Sub
        End If
        Dim zona = TryCast(gridZonas.ItemSeleccionado, ZonaAlmacen)
        Dim zonaId As Guid? = If(zona IsNot Nothing, zona.Id, CType(Nothing, Guid?))
        ' The same state dialog serves sites and zones, told apart by EsSede.
        Dim result = PeldenixVentana.Mostrar(New frmCambiarEstadoUbicacion() With {
            .Id = sede.Id,
            .Nombre = sede.Nombre,
            .ActivoActual = sede.Activo,
            .EsSede = True
        }, "Estado sede", Me, 250, 500, False, False, 0, SizeToContent.Height, 0, 0, 0)
        If CBool(result) Then
            Await ConsultarAsync(sede.Id, zonaId)
        End If
    End Sub

    Private Async Sub AgregarZona_Click(sender As Object, e As RoutedEventArgs)
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        If sede Is Nothing Then
            Exit Sub
        End If
        Dim zona = TryCast(gridZonas.ItemSeleccionado, ZonaAlmacen)
        ' After adding, the previously selected zone is reselected, not the new one.
        Dim zonaId As Guid? = If(zona IsNot Nothing, zona.Id, CType(Nothing, Guid?))
        Dim result = PeldenixVentana.Mostrar(New frmAgregarZona() With {.Sede = sede}, "Nueva zona", Me, 440, 560, False, False, 0, SizeToContent.Height, 0, 0, 0)
        If CBool(result) Then
            Await ConsultarAsync(sede.Id, zonaId)
        End If
    End Sub

    Private Async Sub EditarZona_Click(sender As Object, e As RoutedEventArgs)
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        Dim zona = TryCast(gridZonas.ItemSeleccionado, ZonaAlmacen)
        If sede Is Nothing OrElse zona Is Nothing Then
            Exit Sub
        End If
        ' The dialog receives the currently loaded site list along with the zone.
        Dim result = PeldenixVentana.Mostrar(New frmEditarZona() With {
            .Zona = zona,
            .Sedes = sedes
        }, "Editar zona", Me, 440, 560, False, False, 0, SizeToContent.Height, 0, 0, 0)
        If CBool(result) Then
            Await ConsultarAsync(sede.Id, zona.Id)
        End If
    End Sub

    Private Async Sub EstadoZona_Click(sender As Object, e As RoutedEventArgs)
        Dim sede = TryCast(gridSedes.ItemSeleccionado, SedeAlmacen)
        Dim zona = TryCast(gridZonas.ItemSeleccionado, ZonaAlmacen)
        If sede Is Nothing OrElse zona Is Nothing Then
            Exit Sub
        End If
        Dim result = PeldenixVentana.Mostrar(New frmCambiarEstadoUbicacion() With {
            .Id = zona.Id,
            .Nombre = zona.Nombre,
            .ActivoActual = zona.Activo,
            .EsSede = False
        }, "Estado zona", Me, 250, 500, False, False, 0, SizeToContent.Height, 0, 0, 0)
        If CBool(result) Then
            Await ConsultarAsync(sede.Id, zona.Id)
        End If
    End Sub

    ''' <summary>
    ''' Runs once. Municipalities load before the first query so its name lookup has data, and
    ''' inicializandoFiltros mutes filter events during setup. The Finally clears the flag even if
    ''' setup fails.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargado Then
            Exit Sub
        End If
        cargado = True
        inicializandoFiltros = True
        Try
            ConfigurarColumnas()
            Await CargarMunicipiosAsync()
        Finally
            inicializandoFiltros = False
        End Try
        Await ConsultarAsync()
    End Sub
End Class
