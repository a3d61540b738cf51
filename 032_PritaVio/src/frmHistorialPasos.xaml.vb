' A control that shows the step history of one procedure in one grid and, for the focused step,
' its detailed actions in a second grid. On its first Loaded event it sets up logging, builds the
' columns for both grids, and shows a loading indicator while it fetches the steps for IdTramite.
' Focusing a step row fetches that step's actions. A request counter throws away action responses
' that arrive after a newer request has started. A button in each step row opens a window with
' that step's resource history.
Imports System.Windows
Imports SolvoTra
Imports AlbeNor
Imports VelraRo

Partial Public Class frmHistorialPasos


    ''' <summary>
    ''' Set to True once the first load finishes, so later Loaded events do not add the columns
    ''' again or fetch the data again.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' The caller must set this before the control loads, because both requests send it as
    ''' TramiteId.
    ''' </summary>
    Public IdTramite As String
    Public IdPasoId As String

    Private listaHistorialPasos As List(Of TramitePasosHistorial) = New List(Of TramitePasosHistorial)
    Private listaHistorialAcciones As List(Of AccionesDetalladas) = New List(Of AccionesDetalladas)
    ''' <summary>
    ''' Each action request takes the next number from this counter, and its response is used only
    ''' if no later request has started since. Example: the user focuses step A (request 1) and then
    ''' step B (request 2); if A's reply comes back last, 1 &lt;&gt; 2, so it is dropped.
    ''' </summary>
    Private ultimaSolicitudAcciones As Integer

    Private Sub SetLogger()
        ' Log entries go to this endpoint, tagged with the current user's login, so
        ' Parametros.UsuarioIngreso must already be set when the control loads.
        AppLogger.Configure(New ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"), Parametros.UsuarioIngreso.Login)
    End Sub

    Private Sub CrearGrillaHistorialDePasos()

        Dim Lista2 As ListaColumnaGrilla = New ListaColumnaGrilla

        Lista2.Add(New ColumnaGrilla() With {.Dato = "NombrePaso", .Titulo = "Nombre Paso", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Left, .AutoAncho = True})
        Lista2.Add(New ColumnaGrilla() With {.Dato = "Acciones", .Titulo = "Acciones del paso", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .AutoAncho = True})
        Lista2.Add(New ColumnaGrilla() With {.Dato = "Recurso", .Titulo = "Recurso", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center})
        Lista2.Add(New ColumnaGrilla() With {.Dato = "InicioPaso", .Titulo = "Fecha Inicio", .TipoDato = TipoDatoGrilla.fecha, .AlineacionHeader = System.Windows.HorizontalAlignment.Center})
        Lista2.Add(New ColumnaGrilla() With {.Dato = "FinPaso", .Titulo = "Fecha Fin", .TipoDato = TipoDatoGrilla.fecha, .AlineacionHeader = System.Windows.HorizontalAlignment.Center})
        Lista2.Add(New ColumnaGrilla() With {.Dato = "ModificadoPor", .Titulo = "Modificado Por", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center})


        ' Columns already declared on the grid are added after the six built here, so the new
        ' columns appear first.
        For Each Columna In Me.grillaHistorialPasos.Columnas
            Lista2.Add(Columna)
        Next
        ' The whole collection is replaced with the combined list rather than changed in place.
        Me.grillaHistorialPasos.Columnas = Lista2

    End Sub

    Private Sub CrearGrillaHistorialDeAcciones()

        Dim Lista2 As ListaColumnaGrilla = New ListaColumnaGrilla

        Lista2.Add(New ColumnaGrilla() With {.Dato = "Accion", .Titulo = "Nombre Acción", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Left, .AutoAncho = True})
        Lista2.Add(New ColumnaGrilla() With {.Dato = "DuracionSegundos", .Titulo = "Duracion en segundos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .AutoAncho = True})
        Lista2.Add(New ColumnaGrilla() With {.Dato = "ModificadoPor", .Titulo = "Modificado por", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .AutoAncho = True})
        Lista2.Add(New ColumnaGrilla() With {.Dato = "MotivoRechazo", .Titulo = "Observación ", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .AutoAncho = True})


        For Each Columna In Me.grillaHistorialAcciones.Columnas
            Lista2.Add(Columna)
        Next
        Me.grillaHistorialAcciones.Columnas = Lista2

    End Sub


    Private Sub btnVerPaso_Click(sender As Object, e As RoutedEventArgs)
        Dim SeleccionPasos As New TramitePasosHistorial

        ' The row that owns the clicked button (its cell's RowData.Row), not the grid's selected item.
        Dim fila = DirectCast(sender, FrameworkElement).DataContext?.RowData.Row
        ' DataContext?. gives Nothing when the button has no data context, and then nothing is
        ' opened.
        If fila IsNot Nothing Then
            SeleccionPasos = fila

            Dim Recurso As New frmHistorialRecurso
            ' The row's fields are copied into the child window before it is shown, with this
            ' control as its owner.
            Recurso.NombreRecurso = SeleccionPasos.Recurso
            Recurso.IdPaso = SeleccionPasos.IdPaso
            Recurso.IdTramite = SeleccionPasos.Id
            Recurso.NombrePaso = SeleccionPasos.NombrePaso

            PeldenixVentana.Mostrar(Recurso, "Recurso del pasos", Me, 600, 1200)

        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Async Function cargarHistorialPasosTramites() As Task

        ' Serializes to a JSON object with a single TramiteId property.
        Dim Body = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.TramiteId = Me.IdTramite})
        ' Task.Run keeps the blocking API call off the UI thread, and the Await resumes on that
        ' thread before the grid is touched.
        Dim resultado = Await Task.Run(Function() ApiTramites.GetHistorialPasosDelTramites(Body))
        Dim response As ApiResponse = resultado.Item1
        ' If the call fails, the method returns without a message, and the previous list and grid
        ' contents stay as they were.
        If response.Resultado <> ApiEstado.OK Then
            Return
        End If

        Me.listaHistorialPasos = resultado.Item2
        ' An empty result clears the grid and shows a notification instead of leaving the old rows
        ' in place.
        If Me.listaHistorialPasos.Count = 0 Then
            PeldenixNotificacion.Mostrar("No hay pasos en ese trámite", "Trámites", 3)
            Me.grillaHistorialPasos.Datos = Nothing
            Return

        End If

        Me.grillaHistorialPasos.Datos = Me.listaHistorialPasos

    End Function

    Private Async Function cargarHistorialAcciones(idPaso As String) As Task


        Dim Body = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.TramiteId = Me.IdTramite, .PasoId = idPaso})

        ' The number is taken before the call starts, so any focus change during the Await raises
        ' the counter above it.
        Me.ultimaSolicitudAcciones += 1
        Dim solicitud As Integer = Me.ultimaSolicitudAcciones
        Dim resultado = Await Task.Run(Function() ApiTramites.GetHistorialDeAccionesDetalladas(Body))
        ' A stale response stops here, before its status is checked or the grid is touched.
        If solicitud <> Me.ultimaSolicitudAcciones Then
            Return
        End If
        Dim response As ApiResponse = resultado.Item1
        If response.Resultado <> ApiEstado.OK Then
            Return
        End If


        Me.listaHistorialAcciones = resultado.Item2
        ' As with the steps, an empty action list shows a notice and clears the grid.
        If Me.listaHistorialAcciones.Count = 0 Then
            PeldenixNotificacion.Mostrar("No se han hecho acciones", "Trámites", 3)
            Me.grillaHistorialAcciones.Datos = Nothing
            Return

        End If

        Me.grillaHistorialAcciones.Datos = Me.listaHistorialAcciones

    End Function

    Private Async Sub grillaHistorialPasos_EnfocaItem(sender As Object, e As EventArgs)
        Dim SeleccionPasos As New TramitePasosHistorial
        ' If focus leaves all rows, no request is made and the actions grid keeps its current
        ' rows.
        If Me.grillaHistorialPasos.ItemSeleccionado IsNot Nothing Then
            SeleccionPasos = Me.grillaHistorialPasos.ItemSeleccionado

            Await Me.cargarHistorialAcciones(SeleccionPasos.IdPaso)

        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetLogger()

        ' The loading indicator covers only the steps fetch; the actions load later, when a step
        ' row gets focus.
        If Not CargoForm Then
            CrearGrillaHistorialDePasos()
            CrearGrillaHistorialDeAcciones()
            PeldenixCargando.SetCargando(Me, "cargando..")
            Await cargarHistorialPasosTramites()
            PeldenixCargando.RemoveCargando(Me)
            CargoForm = True

        End If
    End Sub
End Class
