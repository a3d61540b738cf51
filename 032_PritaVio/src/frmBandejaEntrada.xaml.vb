' Shows the signed-in user's inbox of trámites in a grid and opens a chosen trámite's current step
' in a new tab. On first load it builds the grid columns and loads the flow user, then the tercero
' record; the tercero's cargo and area filter the inbox query. Every load and the refresh button
' reload the trámites. Opening a row fetches the actions for its current step and then every step
' of its flow. It picks the step whose Id matches the row's IdPasoActual and passes that step, the
' actions, the user and the trámite data to frmContenedorRecursos. The list fields carry results
' between these calls, so each fetch must finish before the next step reads its list.
Imports VelraRo.Api
Imports VelraRo.Desarrollo
Imports VelraRo.Seguridad
Imports BelneLio.ApiGeneral
Imports SolvoTra.ApiTramites
Imports AlbeNor.Parametros
Imports SolvoTra
Imports BelneLio
Imports VelraRo
Imports AlbeNor
Imports AlbeNor.PeldenixCargando
Imports AlbeNor.PeldenixNotificacion
Imports AlbeNor.PeldenixMensaje
Imports AlbeNor.frmPrincipal
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class frmBandejaEntrada
    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded, because WPF raises Loaded again each time
    ''' the control re-enters the visual tree.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Starts as an empty Usuario and is replaced only when CargarUsuario gets an OK result. Its
    ''' Tercero value selects the tercero record, and the whole object is passed on to each opened
    ''' form.
    ''' </summary>
    Public Usuario As New Usuario()
    ''' <summary>
    ''' Stays a blank Cliente until CargarTercero finds a record. Its CargoTercero and AreaTercero
    ''' filter the inbox query.
    ''' </summary>
    Private terceroActual As New Cliente
    Private listaClientes As New List(Of Cliente)
    Private listaTramites As New List(Of Tramite)
    ''' <summary>
    ''' Replaced, never mutated, by CargarAccionesPorPaso. A form that received the old reference
    ''' keeps the actions it was opened with.
    ''' </summary>
    Public listaAccionesPorPaso As New List(Of AccionesPorPaso)
    Dim ConsultaPasosFlujos As New List(Of PasosFlujoResponse)
    ''' <summary>
    ''' The steps of the last flow loaded by CargarPasosFlujo, flattened from ConsultaPasosFlujos
    ''' and searched by Id when a trámite is opened.
    ''' </summary>
    Private listaPasosDTO As New List(Of PasoFlujoDto)

    ''' <summary>
    ''' Runs on every Loaded, before the one-time guard. It points the shared AppLogger at the flow
    ''' service's log endpoint under the current login.
    ''' </summary>
    Private Sub SetLogger()

        AppLogger.Configure(
     New ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"),
     UsuarioIngreso.Login
    )
    End Sub

    ''' <summary>
    ''' Must run only once. It appends the columns already on the grid after its own eight, so a
    ''' second call would include the first eight again and show sixteen.
    ''' </summary>
    Private Sub CrearGrillaBandejaEntrada()
        Dim listaColumnas As New AlbeNor.ListaColumnaGrilla
        ' The date columns use the CeldaFechaPasoBloqueado template and the others use
        ' CeldaFilaPasoBloqueado. FindResource throws if either key is missing from the resources
        ' in scope.
        listaColumnas.Add(New AlbeNor.ColumnaGrilla With {
        .Dato = "Consecutivo",
        .Titulo = "Trámite",
        .TipoDato = AlbeNor.TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .AutoAncho = False,
        .PlantillaContenido = DirectCast(FindResource("CeldaFilaPasoBloqueado"), DataTemplate)
    })
        listaColumnas.Add(New AlbeNor.ColumnaGrilla With {
        .Dato = "NombreFlujo",
        .Titulo = "Flujo",
        .TipoDato = AlbeNor.TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .Ancho = 100,
        .AutoAncho = True,
        .PlantillaContenido = DirectCast(FindResource("CeldaFilaPasoBloqueado"), DataTemplate)
    })
        listaColumnas.Add(New AlbeNor.ColumnaGrilla With {
        .Dato = "FechaHoraInicio",
        .Titulo = "Fecha de creación",
        .TipoDato = AlbeNor.TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .AutoAncho = True,
        .PlantillaContenido = DirectCast(FindResource("CeldaFechaPasoBloqueado"), DataTemplate)
    })
        listaColumnas.Add(New AlbeNor.ColumnaGrilla With {
        .Dato = "UsuarioInicia",
        .Titulo = "Iniciado por",
        .TipoDato = AlbeNor.TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .AutoAncho = True,
        .PlantillaContenido = DirectCast(FindResource("CeldaFilaPasoBloqueado"), DataTemplate)
    })
        listaColumnas.Add(New AlbeNor.ColumnaGrilla With {
        .Dato = "FechaModificacion",
        .Titulo = "Fecha de modificación",
        .TipoDato = AlbeNor.TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .AutoAncho = True,
        .PlantillaContenido = DirectCast(FindResource("CeldaFechaPasoBloqueado"), DataTemplate)
    })
        listaColumnas.Add(New AlbeNor.ColumnaGrilla With {
        .Dato = "NombrePaso",
        .Titulo = "Paso actual",
        .TipoDato = AlbeNor.TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .AutoAncho = True,
        .PlantillaContenido = DirectCast(FindResource("CeldaFilaPasoBloqueado"), DataTemplate)
    })
        listaColumnas.Add(New AlbeNor.ColumnaGrilla With {
        .Dato = "NombreEstadoTramite",
        .Titulo = "Estado ",
        .TipoDato = AlbeNor.TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .AutoAncho = True,
        .PlantillaContenido = DirectCast(FindResource("CeldaFilaPasoBloqueado"), DataTemplate)
    })
        ' Shows the row's ExpiresAtLocal value under the heading for locked-until time.
        listaColumnas.Add(New AlbeNor.ColumnaGrilla With {
        .Dato = "ExpiresAtLocal",
        .Titulo = "Bloqueado hasta",
        .TipoDato = AlbeNor.TipoDatoGrilla.Texto,
        .AlineacionHeader = HorizontalAlignment.Center,
        .AutoAncho = True,
        .PlantillaContenido = DirectCast(FindResource("CeldaFechaPasoBloqueado"), DataTemplate)
    })

        ' The columns built here come first
        ' and any columns already declared on the grid follow them.
        For Each columna In Me.gridBandejaEntrada.Columnas
            listaColumnas.Add(columna)
        Next
        Me.gridBandejaEntrada.Columnas = listaColumnas

    End Sub

    Private Sub gridBandejaEntrada_EnfocaItem(sender As Object, e As EventArgs)

    End Sub

    Private Sub gridBandejaEntrada_SeleccionaItem(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The relative pack URIs load the icon images embedded in the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnRefrescar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' pasoActual can be Nothing when the current step was not found in listaPasosDTO; it is passed
    ''' on unchecked.
    ''' </summary>
    Public Sub AbrirRecurso(pasoActual As PasoFlujoDto, tramite As Tramite)
        Dim Titulo As String
        Titulo = "Recurso de pantalla"

        Dim TagMenu = Helpers.GetTagPeldenixMenu(Me)

        'Crea la instancia correcta para establecer los argumentos dentro del formulario proviene del menú
        Dim Formulario As New frmContenedorRecursos
        Formulario.PasoActual = pasoActual
        Formulario.listaAccionesPorPaso = listaAccionesPorPaso
        Formulario.IdTramite = tramite.Id
        Formulario.Usuario = Usuario
        Formulario.MotivoRechazo = tramite.MotivoRechazo

        Dim itemMenu As New PeldenixMenu
        ' A fresh random value on each call, so every opened form gets its own instance code, even
        ' for the same trámite.
        itemMenu.CodInstanciaActual = New Random().NextDouble().ToString

        Dim icono As ImageSource = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerLista_20x20.png", UriKind.Relative))
        'Carga el formulario
        frmPrincipal.AbrirFormularioEnTab(Formulario, Titulo, icono, itemMenu)
    End Sub
    ''' <summary>
    ''' Order matters: CargarTercero reads Usuario.Tercero, so it waits for CargarUsuario.
    ''' CargarTramites then reads terceroActual, and it runs on every load, not just the first.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        'Asigna el logger
        SetLogger()

        If Not CargoForm Then
            CargoForm = True
            CargarImagenesFormulario()
            CrearGrillaBandejaEntrada()
            Await CargarUsuario()
            Await CargarTercero()

            CargoForm = True
        End If
        Await CargarTramites()

    End Sub

    ''' <summary>
    ''' Always returns True. On an API error the grid keeps the rows it already showed and only a
    ''' message box appears.
    ''' </summary>
    Private Async Function CargarTramites() As Task(Of Boolean)
        SetCargando(Me, "Cargando trámites...")

        ' The query runs on a thread-pool thread. The lambda reads terceroActual when it runs, so
        ' it uses the blank Cliente if no tercero was found.
        Dim tramitesCargados = Await Task.Run(Function() CargarTramitesBandejaEntrada(UsuarioIngreso.NumUsuario, terceroActual.CargoTercero, terceroActual.AreaTercero))

        RemoveCargando(Me)

        If tramitesCargados.Item1.Resultado = ApiEstado.OK Then
            If tramitesCargados.Item2 IsNot Nothing Then
                listaTramites = tramitesCargados.Item2
                ' Datos is cleared before the new list is assigned, so the grid drops the old rows
                ' before binding the new ones.
                gridBandejaEntrada.Datos = Nothing
                gridBandejaEntrada.Datos = listaTramites
            Else
                gridBandejaEntrada.Datos = Nothing
                PeldenixNotificacion.Mostrar("No tienes trámites pendientes en este momento",
                          "Bandeja de entrada",
                          3,
                          Nothing,
                          Brushes.Green,
                          TipoNotificacion.NoAplica,
                          Nothing,
                          False
                          )

            End If
        Else
            PeldenixMensaje.Mostrar(tramitesCargados.Item1.DetalleTexto(), "Error consultando los trámites", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub btnRefrescar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarTramites()
    End Sub

    ''' <summary>
    ''' On a non-OK result Usuario keeps its earlier value, and the method still returns True.
    ''' </summary>
    Private Async Function CargarUsuario() As Task(Of Boolean)
        Dim usuarioFlujo = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetUsuarioFlujo())
        If usuarioFlujo.Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(usuarioFlujo) Then
            Me.Usuario = usuarioFlujo.Item2
        End If

        Return True
    End Function

    Private Async Function CargarTercero() As Task(Of Boolean)
        ' Looks up the tercero for the user's Tercero value across all person types.
        Dim respuestaTerceros = Await Task.Run(Function() GetTercero(Usuario.Tercero, Nothing, Nothing, TipoPersona.Todos))
        If respuestaTerceros.Item1.Resultado = ApiEstado.OK Then
            Me.listaClientes = respuestaTerceros.Item2
            If Me.listaClientes.Count > 0 Then
                ' Only the first matching client is used. With an empty result terceroActual keeps
                ' its previous value.
                Me.terceroActual = Me.listaClientes.FirstOrDefault
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' json has the form {"IdPasoFlujo": id}. On a non-OK result the list from the previous call
    ''' stays and is handed to the next form opened.
    ''' </summary>
    Private Async Function CargarAccionesPorPaso(json As String) As Task(Of Boolean)

        Dim Acciones = Await Task.Run(Function() GetAccionesPorPasos(json))

        If Acciones.Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(Acciones) Then
            If Acciones.Item2 Is Nothing OrElse Not (Acciones.Item2).Any() Then
                listaAccionesPorPaso = New List(Of AccionesPorPaso)
                PeldenixNotificacion.Mostrar("No hay Acciones disponibles.",
              "Notificacion de PELDENIX",
              3,
              Nothing,
              Nothing,
              TipoNotificacion.NoAplica,
              Nothing,
              False
                   )
            Else
                ' Only the first entry's actions are kept. When the response is empty,
                ' listaAccionesPorPaso is cleared above.
                listaAccionesPorPaso = Acciones.Item2?.FirstOrDefault?.Acciones
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The steps run in order: actions for the current step, then the flow's steps, then a lookup
    ''' of the current step, then the tab opens. Each step reads a field set by the one before it.
    ''' </summary>
    Private Async Sub btnAbrirTramite_Click(sender As Object, e As RoutedEventArgs)
        ' Grid rows are Tramite objects because Datos is only ever set to listaTramites. The row is
        ' the one that owns the clicked cell (its RowData.Row), not the grid's selected item.
        Dim Consulta = TryCast(DirectCast(sender, FrameworkElement).DataContext?.RowData.Row, Tramite)
        If Not IsNothing(Consulta) Then
            ' The anonymous type serializes to {"IdPasoFlujo": IdPasoActual}, the shape
            ' CargarAccionesPorPaso sends to the API.
            Dim Idpasoactual = New With {
        Key .IdPasoFlujo = Consulta.IdPasoActual
            }

            Dim jsonbId = Newtonsoft.Json.JsonConvert.SerializeObject(Idpasoactual)
            ' Awaited so listaAccionesPorPaso holds this step's actions before AbrirRecurso passes
            ' it on.
            Await CargarAccionesPorPaso(jsonbId)

            Dim paso = New With {
        Key .IdDefinicionFlujo = Consulta.IdFlujo
    }

            Dim flujo = Newtonsoft.Json.JsonConvert.SerializeObject(paso)
            If Not IsNothing(paso) Then
                ' Runs synchronously on the UI thread, so listaPasosDTO is filled before the
                ' lookup below.
                CargarPasosFlujo(flujo)
            End If
            ' Searches the steps of every flow entry returned. The result is Nothing if the row's
            ' IdPasoActual is not among them, or if loading failed and the old list is searched.
            Dim objetoSeleccionado As PasoFlujoDto = listaPasosDTO.FirstOrDefault(Function(x) x.Id = Consulta.IdPasoActual)
            AbrirRecurso(objetoSeleccionado, Consulta)
        End If

    End Sub


    ''' <summary>
    ''' Loads the steps of the flow in json ({"IdDefinicionFlujo": ...}) into listaPasosDTO, in the
    ''' order the server returns them. It runs on the calling thread, so the list is ready when it
    ''' returns; on failure the previous list stays and the error is shown.
    ''' </summary>
    Private Sub CargarPasosFlujo(json As String)
        Dim respuesta = ApiTramites.GetPasosFlujos(json)
        If respuesta.Resultado = ApiEstado.OK Then
            ' ObjetoRes is turned into text and read back as a list of PasosFlujoResponse.
            ConsultaPasosFlujos = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of PasosFlujoResponse))(respuesta.ObjetoRes.ToString())
            ' Flattens each entry's PasosFlujo, treating a null one as empty. For example, entries
            ' with 3 steps and with Nothing give 3 items in total.
            listaPasosDTO = ConsultaPasosFlujos.SelectMany(Function(x) If(x.PasosFlujo, New List(Of PasoFlujoDto))).ToList()
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error consultando los pasos del flujo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

End Class
