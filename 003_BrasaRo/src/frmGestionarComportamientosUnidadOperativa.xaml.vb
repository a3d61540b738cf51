' A WPF user control that lists operational-unit behaviours in a grid, filtered by search text,
' state and origin, and lets the user add, edit or change a record's state through modal dialogs.
' Every refresh goes through ConsultarAsync, which builds a request from the filters, calls the
' warehouse API on a background thread and fills the grid with adapter items. Three flags
' coordinate the handlers: cargado makes loading run once, inicializandoFiltros keeps filter
' handlers quiet while code sets the filters, and consultando drops queries requested while one is
' already running.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Newtonsoft.Json.Linq
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Partial Public Class frmGestionarComportamientosUnidadOperativa
    Inherits System.Windows.Controls.UserControl

    Private cargado As Boolean
    Private consultando As Boolean
    Private inicializandoFiltros As Boolean
    Private columnasConfiguradas As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ConfigurarColumnas()
        If Not columnasConfiguradas Then
            columnasConfiguradas = True

            ' The last column has no data field; its buttons come from the
            ' tplAccionesComportamientoUnidadOperativa template in this control's resources.
            gridDatos.Columnas = New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Código"},
                New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .AutoAncho = True},
                New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripción"},
                New ColumnaGrilla With {.Dato = "OrigenRegistro", .Titulo = "Origen"},
                New ColumnaGrilla With {.Dato = "NombreEstado", .Titulo = "Estado"},
                New ColumnaGrilla With {
                    .Titulo = "Acciones",
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .PlantillaContenido = CType(Resources("tplAccionesComportamientoUnidadOperativa"), DataTemplate)
                }
                }
        End If
    End Sub

    Private Async Sub Buscar_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' F5 and the Right arrow key both refresh; marking the event handled stops it from routing
        ' further.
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
        ' Set so that SelectionChanged events raised by resetting the combos do not each start a
        ' query; a single query runs after the reset.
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
        Dim vista As New frmAgregarComportamientoUnidadOperativa()
        ' The grid is reloaded only when the dialog result converts to True; a cancelled dialog
        ' leaves the current rows untouched.
        If Not CBool(PeldenixVentana.Mostrar(vista, "Nuevo comportamiento", Me, 450, 500, False, False, 0, SizeToContent.Height, 0, 0, 0)) Then Return
        Await ConsultarAsync()
    End Sub

    Private Async Sub Editar_Click(sender As Object, e As RoutedEventArgs)
        ' Requires a selected row of the adapter type; with no selection the click does nothing.
        Dim comportamiento As ComportamientoUnidadOperativaAlmacenAdapter = TryCast(gridDatos.ItemSeleccionado, ComportamientoUnidadOperativaAlmacenAdapter)
        If comportamiento Is Nothing Then Return

        Dim vista As New frmEditarComportamientoUnidadOperativa With {.Comportamiento = comportamiento}
        If Not CBool(PeldenixVentana.Mostrar(vista, "Editar comportamiento", Me, 450, 500, False, False, 0, SizeToContent.Height, 0, 0, 0)) Then Return
        Await ConsultarAsync()
    End Sub

    Private Async Sub Estado_Click(sender As Object, e As RoutedEventArgs)
        Dim comportamiento As ComportamientoUnidadOperativaAlmacenAdapter = TryCast(gridDatos.ItemSeleccionado, ComportamientoUnidadOperativaAlmacenAdapter)
        If comportamiento Is Nothing Then Return

        ' System records are rejected here, before the state dialog is ever opened.
        If comportamiento.EsSistema Then
            PeldenixMensaje.Mostrar("Los registros de sistema están protegidos frente al cambio de estado.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim vista As New frmCambiarEstadoComportamientoUnidadOperativa With {.Comportamiento = comportamiento}
        If Not CBool(PeldenixVentana.Mostrar(vista, "Cambiar estado", Me, 300, 500, False, False, 0, SizeToContent.Height, 0, 0, 0)) Then Return
        Await ConsultarAsync()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire again when the control is re-added to the visual tree, so setup and the
        ' first query run only once.
        If cargado Then Return
        cargado = True
        inicializandoFiltros = True
        Try
            ConfigurarColumnas()
            inicializandoFiltros = False
            Await ConsultarAsync()
        Finally
            ' Cleared again here in case ConfigurarColumnas throws before the earlier reset.
            inicializandoFiltros = False
        End Try
    End Sub

    Private Async Function ConsultarAsync() As Task
        ' A call made while a query is running returns at once without queuing, so filter changes
        ' made meanwhile are not re-queried.
        If consultando Then Return
        consultando = True

        Try
            PeldenixCargando.SetCargando(Me, "Consultando comportamientos...")
            Dim request As New ComportamientoUnidadOperativaConsultaRequest With {
                .TextoBusqueda = Convert.ToString(txtBuscar.ValordelControl),
                .Estado = If(cmbEstado.ValordelControl, "Activo").ToString()
            }

            ' "Sistema" gives EsSistema True and "Usuario" gives False; any other value, including
            ' Nothing, leaves EsSistema as constructed.
            Select Case Convert.ToString(cmbOrigen.ValordelControl)
                Case "Sistema"
                    request.EsSistema = True
                Case "Usuario"
                    request.EsSistema = False
            End Select

            ' Running the API call on a worker thread keeps the UI responsive; the await resumes
            ' on the UI thread, where the grid is then updated.
            Dim respuesta As ApiResponse = Await Task.Run(Function()
                                                              Return ApiAlmacen.ConsultarComportamientosUnidadOperativa(request)
                                                          End Function)

            ' Any failure clears the grid so stale rows are not shown; the service's own detail
            ' text is shown when a response exists.
            If respuesta Is Nothing OrElse respuesta.Estado <> "OK" OrElse respuesta.ObjetoRes Is Nothing Then
                gridDatos.Datos = Nothing
                PeldenixMensaje.Mostrar(If(respuesta Is Nothing, "No hubo respuesta del servicio.", respuesta.DetalleTexto()), "Comportamientos", MessageBoxImage.Error)
                Return
            End If

            ' ObjetoRes must be a JObject; any other type makes the cast throw, which the Catch
            ' below handles.
            Dim data As ComportamientoUnidadOperativaAlmacenConsultaData = CType(respuesta.ObjetoRes, JObject).ToObject(Of ComportamientoUnidadOperativaAlmacenConsultaData)()
            gridDatos.Datos = UnidadesOperativasConversiones.ToAdapterItems(data.Items)
        Catch
            gridDatos.Datos = Nothing
            PeldenixMensaje.Mostrar("No fue posible consultar los comportamientos. Intente nuevamente.", "Comportamientos", MessageBoxImage.Error)
        Finally
            ' Runs on every path, including the early Return, so the loading overlay is removed
            ' and later queries are allowed again.
            PeldenixCargando.RemoveCargando(Me)
            consultando = False
        End Try
    End Function

    Private Async Sub Filtro_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If inicializandoFiltros OrElse consultando Then Return
        Await ConsultarAsync()
    End Sub

    Private Async Sub LimpiarFiltroCombo_Click(sender As Object, e As RoutedEventArgs)
        If inicializandoFiltros OrElse consultando Then Return

        Dim boton As Button = TryCast(sender, Button)
        If boton Is Nothing OrElse boton.Tag Is Nothing Then Return

        ' The button's Tag holds the name of the filter control to clear; FindName resolves it,
        ' and a name that is missing or not a PeldenixTexto is ignored.
        Dim combo As PeldenixTexto = TryCast(FindName(boton.Tag.ToString()), PeldenixTexto)
        If combo Is Nothing Then Return

        combo.ValordelControl = Nothing
        Await ConsultarAsync()
    End Sub
End Class
