' Shows the signed-in user's outgoing procedures in a grid and opens a history window for any of
' them. On Loaded it configures logging. On the first load only, it sets the button icons, builds
' the grid columns and fetches the user's third-party and user records. Every load then fetches
' the procedures. Each fetch runs its API call on a background thread through Task.Run and applies
' the result after the await, back on the calling UI thread.
Imports System.Windows
Imports System.Windows.Media
Imports AlbeNor
Imports SolvoTra
Imports BelneLio
Imports VelraRo

Public Class frmBandejaSalida

    ''' <summary>
    ''' Set on the first Loaded. Later Loaded events skip the setup and only reload the procedures.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Replaced by CargarUsuario only when the API reports OK; otherwise it keeps this empty
    ''' instance.
    ''' </summary>
    Public Usuario As New Usuario

#Region "Definición de variables"

    Private listaClientes As New List(Of Cliente)
    Private listaTramites As New List(Of Tramite)

    Private tramiteActual As New Tramite
    ''' <summary>
    ''' Stays an empty Cliente unless CargarTercero gets an OK answer with at least one client.
    ''' </summary>
    Private terceroActual As New Cliente

#End Region

#Region "Definición del log y carga de alertas"

    Private Sub SetLogger()
        ' Runs on every Loaded. Log entries are tagged with the login held in
        ' Parametros.UsuarioIngreso.
        AppLogger.Configure(New ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"), Parametros.UsuarioIngreso.Login)
    End Sub

#End Region


#Region "Funciones privadas"

    Private Sub CrearGrillaBandejaSalida()

        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {.Dato = "Consecutivo", .Titulo = "Trámite", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = False})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreFlujo", .Titulo = "Flujo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "UsuarioInicia", .Titulo = "Iniciado por", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaHoraInicio", .Titulo = "Fecha de creación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombrePaso", .Titulo = "Paso actual", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreEstadoTramite", .Titulo = "Estado ", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaModificacion", .Titulo = "Fecha de modificación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})


        ' Columns already defined on the grid are appended after the seven fixed ones, so the
        ' fixed columns always come first.
        For Each columna In gridBandejaSalida.Columnas
            columnas.Add(columna)
        Next
        ' The grid receives a whole new list; the fixed columns are never inserted into its
        ' existing one.
        gridBandejaSalida.Columnas = columnas
    End Sub

    Private Sub gridBandejaSalida_EnfocaItem(sender As Object, e As EventArgs)

    End Sub


    Private Sub gridBandejaSalida_SeleccionaItem(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnVerTramite_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that load the icons as resources of the AlbeNor assembly.
        btnSalir.Icono = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnRefrescar.Icono = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Botón de estado"
    Private Sub VerHistorialAcciones_Click(sender As Object, e As RoutedEventArgs)
        ' Takes the row that owns the clicked button (the cell template is bound to the cell's
        ' data, whose RowData.Row is the row), not the grid's selected item.
        Dim celda As Object = DirectCast(sender, FrameworkElement).DataContext
        ' RowData.Row is resolved late-bound at run time. TryCast yields Nothing when the row
        ' isn't a Tramite, and the next line then leaves without opening anything.
        tramiteActual = TryCast(If(celda IsNot Nothing, celda.RowData.Row, Nothing), Tramite)
        If tramiteActual Is Nothing Then Exit Sub
        ' The chosen procedure is handed to the history window through its TramiteActual property
        ' before it is shown.
        PeldenixVentana.Mostrar(New frmHistorialAcciones With {.TramiteActual = tramiteActual}, "Detalle del trámite", Me, EstadoInicialVentana.Predeterminado, AccionesVentana.Todas, False, False, 0, SizeToContent.Manual, 90, 0, 0)
    End Sub

#End Region

#Region "Task asíncronas"

    Private Async Function CargarUsuario() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function()
                                           Return Seguridad.Seguridad.GetUsuarioFlujo()
                                       End Function)

        ' Item1 carries the call's status and Item2 its data.
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If Not IsNothing(resultado) Then
                Usuario = resultado.Item2
            End If
        End If
        ' Returns True whatever the outcome; callers await it only to keep the load steps in
        ' order.
        Return True
    End Function

    Private Async Function CargarTercero() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function()
                                           Return ApiGeneral.GetTercero(Parametros.UsuarioIngreso.Tercero)
                                       End Function)

        If resultado.Item1.Resultado = ApiEstado.OK Then
            ' The list is replaced by whatever came back. Only its first element becomes
            ' terceroActual.
            listaClientes = resultado.Item2
            If listaClientes.Count > 0 Then
                terceroActual = listaClientes.FirstOrDefault
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' An Async Sub is the form an event handler needs. Refreshing just reruns the procedure load.
    ''' </summary>
    Private Async Sub btnRefrescar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarTramites()
    End Sub

    Private Async Function CargarTramites() As Task(Of Boolean)

        ' The loading overlay is removed before the result is inspected, so it is gone even when a
        ' message is shown.
        PeldenixCargando.SetCargando(Me, "Cargando trámites...")
        Dim resultado = Await Task.Run(Function()
                                           Return ApiTramites.CargarTramitesBandejaSalida(Parametros.UsuarioIngreso.NumUsuario, Parametros.UsuarioIngreso.Login)
                                       End Function)
        PeldenixCargando.RemoveCargando(Me)

        ' For example, an OK answer with Nothing shows the notification and leaves the grid's
        ' previous rows in place. A failed answer shows DetalleTexto in an error box.
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If Not IsNothing(resultado.Item2) Then
                listaTramites = resultado.Item2
                gridBandejaSalida.Datos = listaTramites
            Else
                PeldenixNotificacion.Mostrar("No tienes trámites en tu bandeja de salida", "Bandeja de salida")
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando los trámites", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        SetLogger()

        If CargoForm Then
            ' Skips the one-time setup and goes straight to the procedure load.
            GoTo CargarBandeja
        End If

        ' Set before the awaits, so a Loaded that fires while they run doesn't build the grid again.
        CargoForm = True
        CargarImagenesFormulario()
        CrearGrillaBandejaSalida()
        ' The third-party record is fetched before the user record, one after the other. The
        ' procedure load that follows reads Parametros, not either result.
        Await CargarTercero()
        Await CargarUsuario()

CargarBandeja:
        Await CargarTramites()
    End Sub

#End Region



End Class
