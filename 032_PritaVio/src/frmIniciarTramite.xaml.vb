' Shows the published flows and the procedures started by the logged-in user, and lets the user
' start a procedure on a flow or open an existing one in a tab. On its first Loaded it builds both
' grids' columns, then loads the user, that user's client, the procedures and the published flows
' in sequence; the client load reads Usuario.Tercero, which the user load sets. The start and
' execute handlers take their data from the row of the clicked button, load that flow's steps into
' listaPasosDTO and pick PasoInicial from them. Starting posts a new procedure and reloads the
' procedure grid. Executing first loads the step's actions, then hands them, the step and the
' procedure to a container form opened in a new tab.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Diagram.Core
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports BelneLio
Imports SolvoTra
Imports AlbeNor
Imports AlbeNor.Parametros
Partial Public Class frmIniciarTramite
    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded, so later Loaded events only reload the
    ''' procedures and never rebuild the grid columns.
    ''' </summary>
    Private CargoForm As Boolean
    Private ListaFlujosPublicados As List(Of DefinicionesFlujosPublicados)
    Dim flujosAMostrar As List(Of DefinicionesFlujosPublicados)
    Private FlujoActual As New DefinicionesFlujosPublicados
    ''' <summary>
    ''' Raw step responses, written by both CargarPasosFlujo and CargarPasosIniciales; whichever of
    ''' them runs last decides the contents.
    ''' </summary>
    Private ConsultaPasosFlujos As New List(Of PasosFlujoResponse)
    ''' <summary>
    ''' Flattened steps of the last flow whose steps were loaded through CargarPasosFlujo, in server
    ''' order.
    ''' </summary>
    Private listaPasosDTO As New List(Of PasoFlujoDto)
    Private listaClientes As New List(Of Cliente)
    Private listaTramites As New List(Of TramiteDto)
    Private terceroActual As New Cliente
    Public Usuario As New VelraRo.Usuario
    Private permisosPorPaso As New List(Of PermisoPasoFlujoDto)
    ''' <summary>
    ''' Handed by reference to each container form that AbrirRecurso opens, so reloading replaces
    ''' this field but not the list an open form already holds.
    ''' </summary>
    Public listaAccionesPorPaso As New List(Of AccionesPorPaso)
    ''' <summary>
    ''' The step chosen by the last button click: the flow's first step when starting, or the
    ''' procedure's current step when executing.
    ''' </summary>
    Public PasoInicial As New PasoFlujoDto
    Private Sub SetLogger()
        ' Called at the start of every Loaded, so the logger is reconfigured each time with the
        ' current UsuarioIngreso.Login.
        VelraRo.AppLogger.Configure(New SolvoTra.ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"), UsuarioIngreso.Login)
    End Sub

    ''' <summary>
    ''' The three columns built here come first, and the columns already on the grid are appended
    ''' after them. Running this twice would append these three again, which is why only the first
    ''' Loaded calls it.
    ''' </summary>
    Private Sub CrearGrillaFlujos()
        Dim grillaColumnas As New ListaColumnaGrilla()
        grillaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(DefinicionesFlujosPublicados.NombreFlujo),
            .Titulo = "Nombre",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = Windows.HorizontalAlignment.Left,
            .Alineacion = Windows.HorizontalAlignment.Left,
            .AutoAncho = True
       })
        grillaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(DefinicionesFlujosPublicados.FechaCrea),
            .Titulo = "Fecha de creación",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = Windows.HorizontalAlignment.Left,
            .Alineacion = Windows.HorizontalAlignment.Left,
            .AutoAncho = True
       })
        grillaColumnas.Add(New ColumnaGrilla With {
            .Dato = NameOf(DefinicionesFlujosPublicados.UsuarioCrea),
            .Titulo = "Creador",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = Windows.HorizontalAlignment.Center,
            .Alineacion = Windows.HorizontalAlignment.Left,
            .AutoAncho = True
        })


        For Each x In gridListaFlujos.Columnas
            grillaColumnas.Add(x)
        Next

        gridListaFlujos.Columnas = grillaColumnas
    End Sub
    ''' <summary>
    ''' Unlike the flows grid, the Dato values here are plain strings, so they are not checked
    ''' against TramiteDto at compile time and must match its property names exactly.
    ''' </summary>
    Private Sub CrearGrillaTramites()
        Dim grillaColumnas As New ListaColumnaGrilla()
        grillaColumnas.Add(New ColumnaGrilla With {
            .Dato = "NombreFlujo",
            .Titulo = "Nombre",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = Windows.HorizontalAlignment.Left,
            .Alineacion = Windows.HorizontalAlignment.Left,
            .AutoAncho = True
       })
        grillaColumnas.Add(New ColumnaGrilla With {
            .Dato = "NombrePaso",
            .Titulo = "Paso actual",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = Windows.HorizontalAlignment.Left,
            .Alineacion = Windows.HorizontalAlignment.Left,
            .AutoAncho = True
        })

        grillaColumnas.Add(New ColumnaGrilla With {
            .Dato = "FechaHoraInicio",
            .Titulo = "Fecha inicio",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = Windows.HorizontalAlignment.Center,
            .Alineacion = Windows.HorizontalAlignment.Left,
            .AutoAncho = True
       })
        grillaColumnas.Add(New ColumnaGrilla With {
            .Dato = "AsuntoTexto",
            .Titulo = "Asunto",
            .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = Windows.HorizontalAlignment.Center,
            .Alineacion = Windows.HorizontalAlignment.Left,
            .AutoAncho = True
       })

        For Each x In gridListaTramites.Columnas
            grillaColumnas.Add(x)
        Next

        gridListaTramites.Columnas = grillaColumnas
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Builds the container form from the chosen step and the procedure, then opens it as a tab in
    ''' frmPrincipal. The caller must fill listaAccionesPorPaso first, because its current list is
    ''' handed over as it stands.
    ''' </summary>
    Public Sub AbrirRecurso(pasoActual As PasoFlujoDto, tramite As TramiteDto)
        ' The tab title is the step's NombreRecursoPeldenix.
        Dim NombreFormulario As String = pasoActual.NombreRecursoPeldenix
        Dim menu = AlbeNor.Helpers.GetTagPeldenixMenu(Me)
        Dim Formulario As New frmContenedorRecursos
        Formulario.PasoActual = pasoActual
        Formulario.listaAccionesPorPaso = Me.listaAccionesPorPaso
        Formulario.IdTramite = tramite.Id
        Formulario.Usuario = Me.Usuario
        Formulario.MotivoRechazo = tramite.MotivoRechazo
        Dim Instancia As New AlbeNor.PeldenixMenu() With {
            .CodInstanciaActual = (New System.Random()).NextDouble().ToString()
        }
        ' A WPF pack URI that resolves to a resource compiled into the AlbeNor assembly.
        Dim ImageSource As New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerLista_20x20.png", UriKind.Relative))
        frmPrincipal.AbrirFormularioEnTab(Formulario, NombreFormulario, ImageSource, Instancia)
    End Sub


    Private Sub gridListaBancos_SeleccionaItem(sender As Object, e As EventArgs)

    End Sub

    Private Sub CargarImagenesFormulario()
        Me.btnSalir.Icono = New BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", System.UriKind.Relative))
        Me.btnRefrescar.Icono = New BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", System.UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Loaded can fire more than once for the same control. The first time, it runs the full setup;
    ''' every later time it only refreshes the procedures.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetLogger()
        Dim reloj As Stopwatch = Stopwatch.StartNew()
        If CargoForm = False Then
            CargoForm = True
            CrearGrillaFlujos()
            CrearGrillaTramites()
            PeldenixCargando.SetCargando(Me, "cargando Usuarios..")
            ' Must run before CargarTercero, which looks up the client by Usuario.Tercero.
            Await CargarUsuario()

            PeldenixCargando.SetText("Cargando Tercero...", Me)
            Await CargarTercero()
            PeldenixCargando.SetText("Cargando Flujos...", Me)
            PeldenixCargando.SetText("Cargando Tramites...", Me)
            Await CargarTramites()
            ' The overlay is removed before the flows load, so CargarFlujosPublicados runs without
            ' it.
            PeldenixCargando.RemoveCargando(Me)
            CargarImagenesFormulario()
            Await CargarFlujosPublicados()

            CargoForm = True
        Else
            Await CargarTramites()
        End If
        ' The stopwatch is stopped only when the dispatcher reaches Render priority, so the time
        ' measured includes the rendering queued by the loads.
        Await Dispatcher.InvokeAsync(Sub()
                                         reloj.Stop()
                                     End Sub, System.Windows.Threading.DispatcherPriority.Render)
    End Sub


    Private Async Function CargarUsuario() As Task(Of Boolean)
        ' Runs on a worker thread; Item1 carries the API status and Item2 the payload.
        Dim resultado = Await Task.Run(Function()
                                           Return VelraRo.Seguridad.Seguridad.GetUsuarioFlujo
                                       End Function)
        ' Usuario is replaced only on OK; otherwise it keeps its default or previous value. The
        ' function always returns True.
        If (resultado.Item1.Resultado = ApiEstado.OK) Then
            If IsNothing(resultado) = False Then
                Me.Usuario = resultado.Item2
            End If
        End If
        Return True
    End Function
    Private Async Function CargarTercero() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function()
                                           Return ApiGeneral.GetTercero(Usuario.Tercero, Nothing, Nothing, Nothing)
                                       End Function)
        ' On OK, the first client returned becomes terceroActual. If the call fails or returns no
        ' clients, terceroActual keeps its previous value.
        If (resultado.Item1.Resultado = ApiEstado.OK) Then
            Me.listaClientes = resultado.Item2
            If Me.listaClientes.Count > 0 Then
                Me.terceroActual = Me.listaClientes.FirstOrDefault
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads every procedure, keeps the full list in listaTramites, and shows only those started by
    ''' the current login. A non-OK result leaves the grid and the list unchanged and shows no
    ''' message.
    ''' </summary>
    Private Async Function CargarTramites() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function()
                                           Return ApiTramites.GetTramites()
                                       End Function)
        If (resultado.Item1.Resultado = ApiEstado.OK) Then
            If resultado.Item2 Is Nothing OrElse Not resultado.Item2.Any() Then
                gridListaTramites.Datos = Nothing
                PeldenixNotificacion.Mostrar("No hay trámites disponibles.", "Tramites", 3, Nothing, Nothing, Nothing, Nothing, False)
            Else
                Dim listaTotalEstados_TramitesProceso As List(Of TramiteDto)
                Me.listaTramites = resultado.Item2
                Dim usuarioLogin As String = UsuarioIngreso.Login

                ' For example, if three procedures are returned and two have UsuarioInicia equal
                ' to the login while one has Nothing, the grid shows two rows.
                listaTotalEstados_TramitesProceso = Me.listaTramites.Where(Function(t) t.UsuarioInicia IsNot Nothing AndAlso t.UsuarioInicia = usuarioLogin).ToList()
                If listaTotalEstados_TramitesProceso.Count = 0 Then
                    PeldenixNotificacion.Mostrar("El usuario no ha iniciado trámites.", "Tramites", 3, Nothing, Brushes.Red, Nothing, Nothing, False)

                End If

                ' When nothing matches, the grid is bound to an empty list rather than Nothing,
                ' and the red notice above explains why it is empty.
                gridListaTramites.Datos = listaTotalEstados_TramitesProceso
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Expects json shaped like {"IdPasoFlujo": ...}. Its result lands in listaAccionesPorPaso for
    ''' AbrirRecurso to pass on.
    ''' </summary>
    Private Async Function CargarAccionesPorPaso(json As String) As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function()
                                           Return ApiTramites.GetAccionesPorPasos(json)
                                       End Function)
        If (resultado.Item1.Resultado = ApiEstado.OK) Then
            If IsNothing(resultado) = False Then
                If resultado.Item2 Is Nothing OrElse Not resultado.Item2.Any() Then
                    Me.listaAccionesPorPaso = New List(Of AccionesPorPaso)
                    AlbeNor.PeldenixMensaje.Mostrar("No hay Acciones disponibles.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                Else
                    ' Only the Acciones of the first returned entry are kept. An empty result
                    ' clears the list above; a failed one leaves the previous list in place.
                    Me.listaAccionesPorPaso = resultado.Item2?.FirstOrDefault()?.Acciones
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills ListaFlujosPublicados on success and then loads the initial steps of all those flows
    ''' in one request. A non-OK result shows the error detail in a modal message.
    ''' </summary>
    Private Async Function CargarFlujosPublicados() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiTramites.GetFlujosPublicados())
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If resultado.Item2 Is Nothing OrElse Not resultado.Item2.Any() Then
                gridListaFlujos.Datos = Nothing
                PeldenixNotificacion.Mostrar("No hay flujos publicados disponibles.", "FLujos", 3, Nothing, Brushes.Red, Nothing, Nothing, False)
            Else
                Me.ListaFlujosPublicados = resultado.Item2

                ' For two flows with ids A and B, this produces
                ' {"Definiciones":[{"IdDefinicionFlujo":"A"},{"IdDefinicionFlujo":"B"}]}.
                Dim jsonData = JsonConvert.SerializeObject(New With {.Definiciones = Me.ListaFlujosPublicados.Select(Function(f) New With {.IdDefinicionFlujo = f.Id}).ToList()})
                Await CargarPasosIniciales(jsonData)
            End If
        Else
            AlbeNor.PeldenixMensaje.Mostrar(
            resultado.Item1.DetalleTexto(),
            "Error consultando los flujos publicados",
            MessageBoxButton.OK,
            MessageBoxImage.Error
        )
        End If
        Return True
    End Function

    ''' <summary>
    ''' Asks for the subject first; when the dialog returns Nothing, no procedure is started.
    ''' </summary>
    Private Async Sub btnIniciarTramite_Click(sender As Object, e As RoutedEventArgs)
        Dim resultado = PeldenixVentana.Mostrar(New frmAsuntoTramite, "Asunto Trámite", Me, 343, 550, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        If IsNothing(resultado) = False Then
            Dim asunto As AsuntoTramiteResultado = resultado
            ' The row that owns the clicked button (its cell's RowData.Row), not the grid's selected item.
            Dim fila = DirectCast(sender, FrameworkElement).DataContext?.RowData.Row
            If IsNothing(fila) = False Then
                Me.FlujoActual = fila
                Dim requestPasoFlujo = New With {.IdDefinicionFlujo = Me.FlujoActual.Id}
                Dim currentTraId = JsonConvert.SerializeObject(requestPasoFlujo)

                If Not IsNothing(requestPasoFlujo) Then
                    ' Runs synchronously, so listaPasosDTO holds this flow's steps before the
                    ' first one is read on the next line.
                    CargarPasosFlujo(currentTraId)
                End If
                PasoInicial = Me.listaPasosDTO.FirstOrDefault
                ' The request carries the flow, its first step, a fixed IdEstadoTramite, and the
                ' subject in both RTF and plain text.
                Dim jsonData = JsonConvert.SerializeObject(
                    New With {.IdDefinicionFlujo = Me.FlujoActual.Id,
                              .IdPasoFlujo = Me.PasoInicial.Id,
                              .IdEstadoTramite = "802FFD5E-F45A-4555-A5F6-979D498715B5",
                              .Asunto = asunto.AsuntoRtf,
                              .AsuntoTexto = asunto.AsuntoTexto}
                )
                If Not IsNothing(jsonData) Then
                    PeldenixCargando.SetCargando(Me, "Iniciando Tramite...")
                    ' SetTramite runs off the UI thread, between showing and removing the overlay.
                    Dim resultadoTramite As ApiResponse = Await Task.Run(Function() ApiTramites.SetTramite(jsonData))
                    PeldenixCargando.RemoveCargando(Me)
                    If resultadoTramite.Resultado = ApiEstado.OK Then
                        PeldenixNotificacion.Mostrar("Trámite iniciado correctamente", "Trámites", 3, Nothing, Brushes.Green, Nothing, Nothing, False)
                        ' Reloads the procedures so the grid reflects the newly started one.
                        Await CargarTramites()
                    Else
                        PeldenixMensaje.Mostrar(resultadoTramite.DetalleTexto, "Error")
                    End If
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Loads the actions for the procedure's current step, then the steps of its flow, and only
    ''' then opens the resource. AbrirRecurso reads both listaAccionesPorPaso and PasoInicial.
    ''' </summary>
    Private Async Sub btnEjecutarTramite_Click(sender As Object, e As RoutedEventArgs)
        Dim tramite As New TramiteDto
        ' The row that owns the clicked button (its cell's RowData.Row), not the grid's selected item.
        Dim fila = DirectCast(sender, FrameworkElement).DataContext?.RowData.Row
        If IsNothing(fila) = False Then
            tramite = fila
            Dim requestAcciones = New With {.IdPasoFlujo = tramite.IdPasoFlujo}
            Dim currentPasoId = JsonConvert.SerializeObject(requestAcciones)
            Await CargarAccionesPorPaso(currentPasoId)

            Dim requestPasoFlujo = New With {.IdDefinicionFlujo = tramite.IdFlujo}
            Dim currentTraId = JsonConvert.SerializeObject(requestPasoFlujo)

            If Not IsNothing(requestPasoFlujo) Then
                ' Synchronous, so listaPasosDTO is up to date for the step lookup below.
                CargarPasosFlujo(currentTraId)
            End If
            ' The entry of listaPasosDTO matching the procedure's current step is passed to
            ' AbrirRecurso as the step to open, falling back to the first entry.
            PasoInicial = If(Me.listaPasosDTO.FirstOrDefault(Function(p) p.Id = tramite.IdPasoFlujo), Me.listaPasosDTO.FirstOrDefault)
            AbrirRecurso(PasoInicial, tramite)
        End If

    End Sub

    ''' <summary>
    ''' Reloads the procedures first and then the published flows, one after the other.
    ''' </summary>
    Private Async Sub btnRefrescar_Click(sender As Object, e As RoutedEventArgs)

        Await CargarTramites()
        Await CargarFlujosPublicados()

    End Sub
    ''' <summary>
    ''' Loads the steps of the flow in json ({"IdDefinicionFlujo": ...}) into listaPasosDTO, in the
    ''' order the server returns them. It runs on the calling thread, so the list is ready when it
    ''' returns; on failure the previous list stays and the error is shown.
    ''' </summary>
    Private Sub CargarPasosFlujo(json As String)
        Dim respuesta = ApiTramites.GetPasosFlujos(json)
        If respuesta.Resultado = ApiEstado.OK Then
            ' The payload's string form is parsed as a JSON list of step responses.
            ConsultaPasosFlujos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PasosFlujoResponse))(respuesta.ObjetoRes.ToString())
            ' Flattens the step lists of all responses, treating a missing PasosFlujo as empty.
            ' For example, the responses [P1,P2] and Nothing give [P1,P2].
            listaPasosDTO = ConsultaPasosFlujos.SelectMany(Function(x) If(x.PasosFlujo, New List(Of PasoFlujoDto))).ToList()
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error consultando los pasos del flujo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Loads the first steps of the published flows in json ({"Definiciones": [...]}) into
    ''' ConsultaPasosFlujos, one entry per flow. Always returns True; a failure is shown.
    ''' </summary>
    Private Async Function CargarPasosIniciales(json As String) As Task(Of Boolean)
        ' Unlike CargarPasosFlujo, this call runs on a worker thread and is awaited.
        Dim respuesta = Await Task.Run(Function() ApiTramites.GetPasosIniciales(json))
        If respuesta.Resultado = ApiEstado.OK Then
            ConsultaPasosFlujos = JsonConvert.DeserializeObject(Of List(Of PasosFlujoResponse))(respuesta.ObjetoRes.ToString())
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error consultando los pasos iniciales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
