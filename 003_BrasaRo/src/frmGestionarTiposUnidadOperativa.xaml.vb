' A WPF user control that lists operational unit types in a grid, filtered by search text, state
' and origin, and opens modal windows to add, edit or change the state of a type. Every action
' that alters the list or its filters ends in ConsultarAsync, which reads the three filter
' controls, calls the service on a background thread and fills the grid. The inicializandoFiltros
' and consultando flags are shared guards: the first keeps filter events from querying while
' filters are set in code, the second lets only one query run at a time.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Partial Public Class frmGestionarTiposUnidadOperativa
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Makes the Loaded setup run once, since WPF raises Loaded again whenever the control is
    ''' re-added to the visual tree.
    ''' </summary>
    Private cargado As Boolean
    Private consultando As Boolean
    ''' <summary>
    ''' True while filters are assigned in code, so the SelectionChanged handlers do not start one
    ''' query per assignment.
    ''' </summary>
    Private inicializandoFiltros As Boolean
    Private columnasConfiguradas As Boolean

    Private Sub ConfigurarColumnas()
        If columnasConfiguradas Then
            Return
        End If

        ' Set before building the list so repeated calls leave the columns as first configured.
        columnasConfiguradas = True
        ' The last column has no Dato and renders the action buttons from the resource template
        ' instead.
        gridDatos.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código"},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción"},
            New ColumnaGrilla With {.Dato = "OrigenRegistro", .Titulo = "Origen"},
            New ColumnaGrilla With {.Dato = "PermiteResponsableExternoTexto", .Titulo = "Responsable externo"},
            New ColumnaGrilla With {.Dato = "NombreEstado", .Titulo = "Estado"},
            New ColumnaGrilla With {
                .Titulo = "Acciones",
                .AlineacionHeader = HorizontalAlignment.Center,
                .PlantillaContenido = DirectCast(Resources("tplAccionesTipoUnidadOperativa"), DataTemplate)
            }
        }
    End Sub

    ''' <summary>
    ''' F5 and Right arrow both refresh; Handled stops the key from routing further.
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

    Private Async Sub Limpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Three filter assignments would otherwise trigger three queries; Finally clears the guard
        ' even if a setter throws, then a single query runs.
        inicializandoFiltros = True
        Try
            txtBuscar.ValordelControl = Nothing
            cmbEstado.ValordelControl = "Activo"
            cmbOrigen.ValordelControl = "Todos"
        Finally
            inicializandoFiltros = False
        End Try
        Await ConsultarAsync()
    End Sub

    Private Async Sub Agregar_Click(sender As Object, e As RoutedEventArgs)
        ' The list is refreshed only when Mostrar returns True.
        If PeldenixVentana.Mostrar(New frmAgregarTipoUnidadOperativa, "Nuevo tipo", Me, 450, 500) Then
            Await ConsultarAsync()
        End If
    End Sub

    Private Async Sub Editar_Click(sender As Object, e As RoutedEventArgs)
        ' With no selection, or a selected item of another type, nothing happens.
        Dim adapter = TryCast(gridDatos.ItemSeleccionado, TipoUnidadOperativaAlmacenAdapter)
        If adapter Is Nothing Then
            Return
        End If

        If PeldenixVentana.Mostrar(New frmEditarTipoUnidadOperativa With {.Tipo = adapter}, "Editar tipo", Me, 450, 500) Then
            Await ConsultarAsync()
        End If
    End Sub

    Private Async Sub Estado_Click(sender As Object, e As RoutedEventArgs)
        Dim adapter = TryCast(gridDatos.ItemSeleccionado, TipoUnidadOperativaAlmacenAdapter)
        If adapter Is Nothing Then
            Return
        End If

        ' System records are rejected before the state dialog opens.
        If adapter.EsSistema Then
            PeldenixMensaje.Mostrar("Los registros de sistema están protegidos frente al cambio de estado.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        If PeldenixVentana.Mostrar(New frmCambiarEstadoTipoUnidadOperativa With {.Tipo = adapter}, "Cambiar estado", Me, 300, 500) Then
            Await ConsultarAsync()
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargado Then
            Return
        End If

        cargado = True
        inicializandoFiltros = True
        Try
            ConfigurarColumnas()
            ' Cleared before querying; the Finally repeats it in case ConfigurarColumnas throws.
            inicializandoFiltros = False
            Await ConsultarAsync()
        Finally
            inicializandoFiltros = False
        End Try
    End Sub

    Private Async Function ConsultarAsync() As Task
        ' A call made while a query runs returns at once, so that request is dropped, not queued.
        If consultando Then
            Return
        End If

        consultando = True
        Try
            PeldenixCargando.SetCargando(Me, "Consultando tipos...")

            ' An empty state combo falls back to "Activo".
            Dim request = New TipoUnidadOperativaConsultaRequest With {
                .TextoBusqueda = Convert.ToString(txtBuscar.ValordelControl),
                .Estado = If(cmbEstado.ValordelControl, "Activo").ToString()
            }

            Select Case Convert.ToString(cmbOrigen.ValordelControl)
                Case "Sistema"
                    request.EsSistema = True
                Case "Usuario"
                    request.EsSistema = False
            End Select

            ' Running the call in Task.Run keeps the UI responsive; the await resumes on the UI
            ' thread, where the grid is updated.
            Dim response = Await Task.Run(Function() ApiAlmacen.ConsultarTiposUnidadOperativa(request))
            ' A missing response, a non-OK state or an empty payload all clear the grid; the
            ' service detail is shown when a response exists.
            If response Is Nothing OrElse response.Estado <> "OK" OrElse response.ObjetoRes Is Nothing Then
                gridDatos.Datos = Nothing
                PeldenixMensaje.Mostrar(If(response Is Nothing, "No hubo respuesta del servicio.", response.DetalleTexto()), "Tipos de Unidad Operativa", MessageBoxImage.Error)
                Return
            End If

            ' ObjetoRes must be a JObject; any other type makes the cast throw, which the Catch
            ' below handles.
            Dim data = CType(response.ObjetoRes, Newtonsoft.Json.Linq.JObject).ToObject(Of TipoUnidadOperativaAlmacenConsultaData)()
            gridDatos.Datos = UnidadesOperativasConversiones.ToAdapterItems(data.Items)
        Catch
            gridDatos.Datos = Nothing
            PeldenixMensaje.Mostrar("No fue posible consultar los tipos de unidad operativa. Intente nuevamente.", "Tipos de Unidad Operativa", MessageBoxImage.Error)
        Finally
            ' Runs on every exit, including the early Return, so the loading indicator and the
            ' guard are always reset.
            PeldenixCargando.RemoveCargando(Me)
            consultando = False
        End Try
    End Function

    Private Async Sub Filtro_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If inicializandoFiltros OrElse consultando Then
            Return
        End If

        Await ConsultarAsync()
    End Sub

    Private Async Sub LimpiarFiltroCombo_Click(sender As Object, e As RoutedEventArgs)
        If inicializandoFiltros OrElse consultando Then
            Return
        End If

        Dim boton = TryCast(sender, Button)
        If boton Is Nothing OrElse boton.Tag Is Nothing Then
            Return
        End If

        ' The button's Tag holds the x:Name of the filter control to clear, which must be a
        ' PeldenixTexto.
        Dim combo = TryCast(Me.FindName(boton.Tag.ToString()), PeldenixTexto)
        If combo Is Nothing Then
            Return
        End If

        combo.ValordelControl = Nothing
        Await ConsultarAsync()
    End Sub
End Class
