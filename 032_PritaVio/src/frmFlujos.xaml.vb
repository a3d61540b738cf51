' A WPF user control for keeping workflow definitions. It lists flows in gridFlujo, edits the name
' of a draft flow, and lists the selected flow's steps in gridPasos. On first load it builds both
' grids' columns, fetches the flows and then runs the permission message. Selecting a flow sets
' FlujoActual, switches between add and save mode depending on whether its Codigo is "BORRADOR",
' and loads its steps through cargarPasosFlujo, which the step actions reuse to refresh.
' FlujoActual is shared state: the diagram, publish, new-version and step handlers read it, and
' most of them first take it from the current grid selection.
Imports System.Windows
Imports System.Windows.Media
Imports VelraRo
Imports BelneLio
Imports SolvoTra
Imports AlbeNor

Partial Public Class frmFlujos
    Inherits System.Windows.Controls.UserControl
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Guards UserControl_Loaded so the setup runs once. Loaded can be raised again when the
    ''' control re-enters the visual tree, and a second run would append the fixed grid columns
    ''' again.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Backing field of FlujoActual. Setting the property raises PropertyChanged so that bindings
    ''' against DataContext, which is set to Me on load, pick up the change.
    ''' </summary>
    Private _flujoActual As DefinicionesFlujos
    Public Property FlujoActual As DefinicionesFlujos
        Get
            Return _flujoActual
        End Get
        Set(value As DefinicionesFlujos)
            _flujoActual = value
            OnPropertyChanged("FlujoActual")
        End Set
    End Property

    ''' <summary>
    ''' Holds the draft found after a new version is created. FirstOrDefault replaces it, so it can
    ''' be Nothing after that lookup.
    ''' </summary>
    Public SetFlujoActual As New DefinicionesFlujos
    Private listaFlujos As New List(Of DefinicionesFlujos)
    Private listaPasos As New List(Of PasosFlujos)
    Private listaPasosDTO As New List(Of PasoFlujoDto)
    ''' <summary>
    ''' Taken from the first response group in cargarPasosFlujo (0 when there are no groups) and
    ''' passed to frmAgregarPaso.
    ''' </summary>
    Private TotalRegistros As Integer
    Private PasoActual As New PasoFlujoDto
    ''' <summary>
    ''' Id of the draft being edited. Only SetFlujo sets it, and a successful update clears it.
    ''' btnGuardarFlujo_Click returns early while it is Nothing.
    ''' </summary>
    Private _idDefinicionFlujo As String
    Private Edicion As Boolean
    Private ConsultaPasosFlujos As New List(Of PasosFlujoResponse)
    Private MensajesValidacion As List(Of ErrorValidacionFlujo)
    ''' <summary>
    ''' Starts as True. ValidarTransaccion reads it once, after the first load of flows.
    ''' </summary>
    <PermisoSistema(34001)>
    Private PuedeVerDiagramaFlujo As Boolean = True


    ''' <summary>
    ''' Points AppLogger at an ApiAppLogWriter for the given service path and tags the entries with
    ''' the signed-in user's login.
    ''' </summary>
    Private Sub SetLogger()
        AppLogger.Configure(
            New ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"),
            Parametros.UsuarioIngreso.Login
        )
    End Sub

    ''' <summary>
    ''' The four fixed columns come first. Any columns already on gridFlujo are appended after them,
    ''' and the combined list replaces Columnas. A second call would therefore add the fixed columns
    ''' again.
    ''' </summary>
    Private Sub CrearGrillaFlujos()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla() With {.Dato = "NombreFlujo", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Left, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "FechaCrea", .Titulo = "Fecha Creación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "UsuarioCrea", .Titulo = "Creado por", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        ' The "Estado" column shows the row's Nombre property.
        columnas.Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        For Each columna In gridFlujo.Columnas
            columnas.Add(columna)
        Next
        gridFlujo.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Same pattern as CrearGrillaFlujos: the fixed step columns go first, then the existing ones.
    ''' OrdenPaso is numeric with a fixed width of 50 instead of auto width.
    ''' </summary>
    Private Sub CrearGrillaPasos()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla() With {.Dato = "NombrePaso", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "NombreFlujo", .Titulo = "Flujo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla() With {.Dato = "OrdenPaso", .Titulo = "Orden", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Ancho = 50})
        For Each columna In gridPasos.Columnas
            columnas.Add(columna)
        Next
        gridPasos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Only shows a message when the flag is False. It does not disable any button or stop the form
    ''' from loading.
    ''' </summary>
    Private Sub ValidarTransaccion()
        If Not PuedeVerDiagramaFlujo Then
            PeldenixMensaje.Mostrar("No tiene permisos para ver el diagrama de flujo")
        End If
    End Sub

    ''' <summary>
    ''' Walks the whole visual tree under grid. Every required PeldenixTexto or PeldenixBusq is
    ''' flagged or unflagged, so flags from an earlier failed attempt are cleared. It doesn't stop
    ''' at the first error. Returns True only when no required control is empty or whitespace-only.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim hayError As Boolean = False

        ' Visits children depth-first. GetChildrenCount is evaluated once per level, and the loop
        ' runs zero times for a leaf.
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim control As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf control Is PeldenixTexto Then
                Dim txt As PeldenixTexto = CType(control, PeldenixTexto)
                If txt.EsObligatorio AndAlso String.IsNullOrWhiteSpace(txt.ValordelControl) Then
                    txt.TieneErrorControl = True
                    hayError = True
                Else
                    txt.TieneErrorControl = False
                End If
            End If

            If TypeOf control Is PeldenixBusq Then
                Dim cmb As PeldenixBusq = CType(control, PeldenixBusq)
                If cmb.EsObligatorio AndAlso String.IsNullOrWhiteSpace(cmb.ValordelControl) Then
                    cmb.TieneErrorControl = True
                    hayError = True
                Else
                    cmb.TieneErrorControl = False
                End If
            End If


            ' The nested result is folded into hayError rather than returned directly, so later
            ' siblings are still checked and flagged after an error deeper down.
            If VisualTreeHelper.GetChildrenCount(control) > 0 Then
                If Not ValidarControles(control) Then
                    hayError = True
                End If

            End If
        Next

        Return Not hayError
    End Function

    ''' <summary>
    ''' Returns the text exactly as typed, without trimming. Leading or trailing spaces are sent in
    ''' the JSON.
    ''' </summary>
    Private Function GetFlujo() As String
        Return txtNombreFlujo.ValordelControl
    End Function

    ''' <summary>
    ''' Stores the Id for btnGuardarFlujo_Click and shows the name. limpiarCampos does not clear the
    ''' Id, so it stays until an update succeeds.
    ''' </summary>
    Private Sub SetFlujo(flujo As DefinicionesFlujos)
        _idDefinicionFlujo = flujo.Id
        txtNombreFlujo.ValordelControl = flujo.NombreFlujo
    End Sub

    ''' <summary>
    ''' Clears only the name box. _idDefinicionFlujo, FlujoActual and both grids are left as they
    ''' are.
    ''' </summary>
    Private Sub limpiarCampos()
        txtNombreFlujo.ValordelControl = ""
    End Sub

    Private Sub gridFlujo_EnfocaItem(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Takes the selected flow as FlujoActual and passes both the object and its Id to frmDiagrama.
    ''' </summary>
    Private Sub btnVerDiagramaFlujo_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        FlujoActual = gridFlujo.ItemSeleccionado

        PeldenixVentana.Mostrar(New frmDiagrama() With {.DefinicionFlujoActual = Me.FlujoActual, .IdDefinicionFlujo = Me.FlujoActual.Id}, "Diagrama", Me)
    End Sub

    Private Sub btnVerPaso_Click(sender As Object, e As System.Windows.RoutedEventArgs)

    End Sub

    Private Sub btnEditarPaso_Click(sender As Object, e As System.Windows.RoutedEventArgs)

    End Sub

    Private Sub cbxTipoTramite_ComboSelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)

    End Sub

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Raises PropertyChanged with Me as sender and the given property name.
    ''' </summary>
    Protected Sub OnPropertyChanged(propName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propName))
    End Sub

    ''' <summary>
    ''' Deletes the selected step after confirmation. The request carries the step's Id and its
    ''' flow's Id. Nothing happens when no step is selected or the user answers No.
    ''' </summary>
    Private Sub btnEliminarPaso_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim pasoFlujoDto As New PasoFlujoDto

        If Not gridPasos.ItemSeleccionado Is Nothing Then
            pasoFlujoDto = gridPasos.ItemSeleccionado

            Dim json = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.IdPasoFlujo = pasoFlujoDto.Id, .IdFlujo = pasoFlujoDto.IdDefinicionFlujo})

            If PeldenixMensaje.Mostrar("¿Está seguro de que desea elimar este paso del flujo?, se eliminiran relacion y permisos relacionados a este paso", "Confirmar edición", System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxImage.Question) =
               System.Windows.MessageBoxResult.Yes Then
                If Not IsNothing(json) Then
                    PeldenixCargando.SetCargando(Me, "Eliminando Paso...")
                    ' The delete call runs on the UI thread between SetCargando and
                    ' RemoveCargando, so the handler continues only after the server answers.
                    Dim respuesta = ApiTramites.SetEliminarPasoDeFlujo(json)
                    PeldenixCargando.RemoveCargando(Me)
                    If respuesta.Resultado = ApiEstado.Ok Then
                        PeldenixNotificacion.Mostrar("Paso eliminado correctamente", "Flujos", 3, Nothing, System.Windows.Media.Brushes.Green)
                        ' The reload uses FlujoActual.Id, so the grid again shows the steps of the
                        ' flow selected in gridFlujo.
                        Dim json2 = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.IdDefinicionFlujo = FlujoActual.Id})
                        cargarPasosFlujo(json2)
                    End If
                End If
            End If

        End If



    End Sub

    Private Sub btnSalir_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Closes the hosting window with Nothing as its result.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Loads the button icons from resources in the AlbeNor assembly through relative pack URIs.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        btnSalir.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnRefrescar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Returns the form to add mode: the save button is hidden, the add button is shown and the
    ''' step grid is emptied. FlujoActual and _idDefinicionFlujo keep their values.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        limpiarCampos()
        btnGuardaFlujo.Visibility = Visibility.Collapsed
        btnAgregarFlujo.Visibility = Visibility.Visible
        gridPasos.Datos = Nothing
    End Sub

    ''' <summary>
    ''' Order matters here. Columns are built before data is bound, and the flows are awaited before
    ''' the permission message. DataContext = Me makes the control's own properties, such as
    ''' FlujoActual, visible to XAML bindings.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            DataContext = Me

            CrearGrillaFlujos()
            CrearGrillaPasos()
            Await CargarFlujos()
            ValidarTransaccion()
            CargoForm = True
            CargarImagenesFormulario()

        End If
    End Sub

    ''' <summary>
    ''' GetFlujos runs on a worker thread through Task.Run so the busy indicator can render. Its
    ''' result is a tuple of status and list. On success listaFlujos is replaced, and the
    ''' new-version handler later searches it. On failure the old list and grid stay and the error
    ''' is shown. The function returns True in both cases.
    ''' </summary>
    Private Async Function CargarFlujos() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando flujos...")
        Dim resp = Await Task.Run(Function() ApiTramites.GetFlujos())
        PeldenixCargando.RemoveCargando(Me)
        If resp.Item1.Resultado = ApiEstado.Ok Then
            listaFlujos = resp.Item2
            gridFlujo.Datos = listaFlujos
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error consultando los flujos", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarTiposTramite() As Task(Of Boolean)

    End Function

    ''' <summary>
    ''' Creates a flow from the name box. Required fields under gridContenedorUpsert are checked
    ''' first and flagged if empty. The body is {"NombreFlujo": name}, and SetFlujos is called
    ''' synchronously. Only after an Ok result is the box cleared and the list reloaded.
    ''' </summary>
    Private Async Sub btnAgregarFlujo_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        If Not ValidarControles(gridContenedorUpsert) Then
            PeldenixMensaje.Mostrar("Complete los campos obligatorios.", "Validación", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)
            Return
        End If
        Dim flujo = New With {.NombreFlujo = GetFlujo()}

        Dim json = Newtonsoft.Json.JsonConvert.SerializeObject(flujo)
        If IsNothing(flujo) Then Return
        PeldenixCargando.SetCargando(Me, "guardando datos...")
        Dim respuesta = ApiTramites.SetFlujos(json)
        PeldenixCargando.RemoveCargando(Me)
        If Not respuesta.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error")
            Return
        End If
        limpiarCampos()
        Await CargarFlujos()
        PeldenixNotificacion.Mostrar("Flujo guardado correctamente", "Flujos", 3, Nothing, System.Windows.Media.Brushes.Green)
    End Sub

    ''' <summary>
    ''' Publishes the selected flow in two server steps. First GetFlujoDiagrama fetches the diagram,
    ''' whose third item carries validation errors. After the user confirms, PublicarFlujo receives
    ''' that same third item. The confirmation is asked whether or not errors were found.
    ''' </summary>
    Private Async Sub btnPublicarFlujo_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        FlujoActual = gridFlujo.ItemSeleccionado

        PeldenixCargando.SetCargando(Me, "Validando flujo...")

        Dim resp = Await Task.Run(Function() ApiTramites.GetFlujoDiagrama(FlujoActual.Id))

        PeldenixCargando.RemoveCargando(Me)

        ' When the first item of the diagram response is Nothing, the handler ends without asking
        ' or showing anything.
        If Not resp.Item1 Is Nothing Then

            ' Reset on every attempt, so errors from an earlier publish attempt are not listed
            ' again.
            MensajesValidacion = New List(Of ErrorValidacionFlujo)

            If resp.Item3.Errores.Count <> 0 Then
                MensajesValidacion = resp.Item3.Errores
            End If

            If PeldenixMensaje.Mostrar("Está a punto de publicar el flujo." &
                            Environment.NewLine &
                            "Una vez publicado, no podrá editar esta versión. Si  necesita realizar cambios, deberá crear una nueva versión." &
                            Environment.NewLine &
                            "¿Desea continuar?",
                            "Confirmar publicación",
                            Windows.MessageBoxButton.YesNo) = Windows.MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Publicando flujo...")
                Dim respuesta = Await Task.Run(Function() ApiTramites.PublicarFlujo(FlujoActual.Id, resp.Item3))

                PeldenixCargando.RemoveCargando(Me)
                If respuesta.Resultado = ApiEstado.Ok Then
                    limpiarCampos()
                    Await CargarFlujos()
                    ' A published flow takes no new steps. Adding is enabled again only when a
                    ' draft row is selected.
                    btnAgregarPaso.IsEnabled = False
                    btnGuardaFlujo.Visibility = Visibility.Collapsed
                    btnAgregarFlujo.Visibility = Visibility.Visible
                    PeldenixNotificacion.Mostrar("Flujo publicado correctamente", "Flujos", 3, Nothing, System.Windows.Media.Brushes.Green)
                    gridPasos.Datos = Nothing
                Else
                    ' A failed publish lists the validation errors when there were any. Otherwise
                    ' it shows the server's own detail.
                    If MensajesValidacion.Any Then
                        ' Example: errors "A" and "B" give the header line, one blank line, then
                        ' "• A" and "• B", each on its own line.
                        Dim mensajeError As String = "El flujo no se puede publicar porque se encontraron los siguientes errores:" & Environment.NewLine & Environment.NewLine
                        For Each error1 In MensajesValidacion
                            mensajeError = mensajeError & "• " & error1.Mensaje & Environment.NewLine
                        Next
                        PeldenixMensaje.Mostrar(mensajeError, "Errores de validación", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                    Else
                        PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                    End If

                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' Updates the name of the draft whose Id SetFlujo stored. Without that Id the handler returns
    ''' silently after validation. On success the Id is cleared, so a further save does nothing
    ''' until another draft is loaded.
    ''' </summary>
    Private Async Sub btnGuardarFlujo_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        If Not ValidarControles(gridContenedorUpsert) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios.", "Validación", 3, Nothing, System.Windows.Media.Brushes.Red)
            Return
        End If

        If IsNothing(_idDefinicionFlujo) Then Return

        ' The body is {"Id": stored Id, "NombreFlujo": name}. The Id comes from the draft loaded
        ' earlier, not from the current grid selection.
        Dim flujo = New With {.Id = _idDefinicionFlujo, .NombreFlujo = GetFlujo()}

        Dim json = Newtonsoft.Json.JsonConvert.SerializeObject(flujo)
        If IsNothing(flujo) Then Return
        PeldenixCargando.SetCargando(Me, "Actualizando datos...")
        Dim respuesta = ApiTramites.SetFlujosActualizar(json)
        PeldenixCargando.RemoveCargando(Me)
        If Not respuesta.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error")
            Return
        End If
        limpiarCampos()
        _idDefinicionFlujo = Nothing
        Await CargarFlujos()
        PeldenixNotificacion.Mostrar("Flujo actualizado correctamente", "Flujos", 3, Nothing, System.Windows.Media.Brushes.Green)
    End Sub

    ''' <summary>
    ''' Asks the server to copy the selected flow into a new draft version, then reloads the flows.
    ''' The existing comment below explains how the new draft is found.
    ''' </summary>
    Private Async Sub btnCrearNuevaVersionFlujo_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        FlujoActual = gridFlujo.ItemSeleccionado

        If PeldenixMensaje.Mostrar(
                    "Está a punto de generar una nueva versión del flujo." & Environment.NewLine &
                    "La versión actualmente publicada no será modificada. Se creará una nueva versión en estado Borrador para su edición." & Environment.NewLine &
                    "¿Desea continuar?",
                    "Confirmar creación de nueva versión",
                    Windows.MessageBoxButton.YesNo
                ) = Windows.MessageBoxResult.Yes Then
            PeldenixCargando.SetCargando(Me, "Creando nueva versión del flujo...")
            ' FlujoActual still holds the source flow here. The lookup after the reload matches on
            ' it through IdDefinicionAnterior.
            Dim resp = Await Task.Run(Function() ApiTramites.CrearNuevaVersionFlujo(FlujoActual.Id))
            PeldenixCargando.RemoveCargando(Me)
            If resp.Resultado = ApiEstado.Ok Then
                Await CargarFlujos()
                PeldenixNotificacion.Mostrar("Nueva versión del flujo creada correctamente", "Flujos", 3, Nothing, System.Windows.Media.Brushes.Green)
                ' After the reload, the form switches to edit mode on the new draft: the BORRADOR
                ' row whose previous definition is the flow the version was made from. SetFlujo
                ' takes that row's Id for the next save. Without it the form stays as it is.
                SetFlujoActual = listaFlujos.FirstOrDefault(Function(f) f.Codigo = "BORRADOR" AndAlso f.IdDefinicionAnterior = FlujoActual.Id)
                If SetFlujoActual Is Nothing Then Return
                SetFlujo(SetFlujoActual)
                txtNombreFlujo.Enfocar()
                btnAgregarFlujo.Visibility = Windows.Visibility.Collapsed
                btnGuardaFlujo.Visibility = Windows.Visibility.Visible
                gridPasos.Datos = Nothing
            Else
                PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

            End If

        End If

    End Sub


    ''' <summary>
    ''' Selecting a flow first clears the name box, so a non-draft row leaves it empty. Only a
    ''' "BORRADOR" row switches to save mode, fills the name and enables adding steps.
    ''' </summary>
    Private Async Sub gridFlujo_SeleccionaItem(sender As Object, e As EventArgs)

        limpiarCampos()

        FlujoActual = gridFlujo.ItemSeleccionado

        If Not FlujoActual Is Nothing AndAlso FlujoActual.Codigo = "BORRADOR" Then
            btnAgregarFlujo.Visibility = Visibility.Collapsed
            btnGuardaFlujo.Visibility = Visibility.Visible
            btnAgregarPaso.IsEnabled = True
            SetFlujo(FlujoActual)
            txtNombreFlujo.Enfocar()
        Else
            btnGuardaFlujo.Visibility = Visibility.Collapsed
            btnAgregarFlujo.Visibility = Visibility.Visible
            btnAgregarPaso.IsEnabled = False
        End If


        ' When the selection is cleared, the Else branch above has already restored add mode. No
        ' steps are loaded and the step grid keeps its rows.
        If FlujoActual Is Nothing Then Return
        Dim peticion = New With {.IdDefinicionFlujo = FlujoActual.Id}
        Dim json = Newtonsoft.Json.JsonConvert.SerializeObject(peticion)
        If Not IsNothing(peticion) Then
            ' Steps are loaded for any selected flow, draft or not. This lets a published flow's
            ' steps be viewed and opened.
            cargarPasosFlujo(json)
        End If


    End Sub

    ''' <summary>
    ''' Reloads the flows and empties the name box and the step grid. FlujoActual and
    ''' _idDefinicionFlujo are not reset.
    ''' </summary>
    Private Async Sub btnRefrescar_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Await CargarFlujos()
        limpiarCampos()
        gridPasos.Datos = Nothing
    End Sub

    ''' <summary>
    ''' Loads the steps of the flow in json ({"IdDefinicionFlujo": ...}) into listaPasosDTO, in the
    ''' order the server returns them. It runs on the calling thread, so the list is ready when it
    ''' returns; on failure the previous list stays and the error is shown.
    ''' </summary>
    Private Sub cargarPasosFlujo(json As String)
        Dim respuesta = ApiTramites.GetPasosFlujos(json)
        If respuesta.Resultado = ApiEstado.OK Then
            ' ObjetoRes is converted back to JSON text and deserialized into response groups, each
            ' of which may carry its own list of steps.
            ConsultaPasosFlujos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PasosFlujoResponse))(respuesta.ObjetoRes.ToString())
            ' Flattens the groups, treating a missing PasosFlujo as empty. Example: groups with 2
            ' steps and Nothing give 2 rows.
            listaPasosDTO = ConsultaPasosFlujos.SelectMany(Function(x) If(x.PasosFlujo, New List(Of PasoFlujoDto))).ToList()
            ' Only the first group's TotalRegistros is used. With no groups the null-conditional
            ' yields Nothing and the value falls back to 0.
            TotalRegistros = If(ConsultaPasosFlujos.FirstOrDefault()?.TotalRegistros, 0)
            gridPasos.Datos = listaPasosDTO
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error consultando los pasos del flujo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub btnAgregarPaso_Click(sender As Object, e As RoutedEventArgs)
        ' A blank DTO with esEdicion False tells frmAgregarPaso to create a step.
        AbrirPaso(New PasoFlujoDto, False)
    End Sub

    Private Sub gridPasos_SeleccionaItem(sender As Object, e As EventArgs)
        ' Setting gridPasos.Datos to Nothing can clear the selection. The early return keeps that
        ' from opening an empty step.
        If gridPasos.ItemSeleccionado Is Nothing Then Return
        PasoActual = gridPasos.ItemSeleccionado
        AbrirPaso(PasoActual, True)
    End Sub

    ''' <summary>
    ''' Opens frmAgregarPaso for FlujoActual (new step or the given one). The window closes with the
    ''' flow's Id after a save, and then the steps are reloaded.
    ''' </summary>
    Private Sub AbrirPaso(paso As PasoFlujoDto, esEdicion As Boolean)
        ' frmAgregarPaso receives the step list and TotalRegistros from the last cargarPasosFlujo,
        ' so those values are only as fresh as that load.
        Dim resultado = PeldenixVentana.Mostrar(New frmAgregarPaso With {.FlujoActual = FlujoActual, .PasoActual = paso, .Edicion = esEdicion,
                                                .PasosSegunFlujo = listaPasosDTO, .TotalRegistro = TotalRegistros}, "Paso del flujo", Me)
        ' Any non-Nothing result triggers a reload for FlujoActual. Closing without a result
        ' leaves the step grid unchanged.
        If resultado IsNot Nothing Then
            cargarPasosFlujo(Newtonsoft.Json.JsonConvert.SerializeObject(New With {.IdDefinicionFlujo = FlujoActual.Id}))
        End If
    End Sub

End Class
