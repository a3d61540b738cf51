' Hosts the dynamic form for one step of a trámite and runs that step while holding a server-side
' lock on the trámite. On Loaded it first locks the trámite through ApiTramites and keeps the
' returned Tramite, whose LockToken goes with every later save, action, release and validation. It
' then starts a one-second countdown toward the lock's expiry, drawn as a coloured arc. Next it
' builds the form through FormularioFactory, waits for the form to report it has loaded, fills it
' from the server and shows only the buttons named in listaAccionesPorPaso. The action buttons
' save through guardarInfo and then call EjecutarAccion, which renews the countdown from the
' server's reply and may release the lock and close the view. A lock-expired reply, the countdown
' reaching zero, or closing the dock tab each end the session.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports DevExpress.Xpf.Docking
Imports DevExpress.Xpf.Docking.Base
Imports Newtonsoft.Json
Imports VelraRo
Imports SolvoTra
Imports AlbeNor
''' <summary>
''' The caller sets the public fields PasoActual, IdTramite, listaAccionesPorPaso and, optionally,
''' MotivoRechazo before the control is loaded, because UserControl_Loaded reads them straight away.
''' </summary>
Public Class frmContenedorRecursos
    ''' <summary>
    ''' Id is sent with the info and save requests, NombrePaso is passed to the form's Inicializar,
    ''' and NombreRecursoPeldenix chooses which form FormularioFactory creates.
    ''' </summary>
    Public PasoActual As New PasoFlujoDto
    Public IdTramite As String
    ''' <summary>
    ''' When this is not Nothing as the step info loads, it is shown once in a read-only window and
    ''' then cleared.
    ''' </summary>
    Public MotivoRechazo As String
    Public NombrePaso As String
    Public InfoTramite As New TramitesInformacion
    ''' <summary>
    ''' Each NombreAccion is compared in lower case against fixed names to decide which buttons are
    ''' visible; "editar" also makes the form grid editable.
    ''' </summary>
    Public listaAccionesPorPaso As New List(Of AccionesPorPaso)
    ''' <summary>
    ''' Set by CargarPantalla; the button handlers read it and assume the form has already been
    ''' created.
    ''' </summary>
    Private formularioActual As IFormularioDinamico
    Public Usuario As New Usuario
    ''' <summary>
    ''' Starts as an empty Tramite with no LockToken and is replaced by the object BloquearTramite
    ''' gets back. A LockToken that is already set when a lock is requested is treated as the step
    ''' already running.
    ''' </summary>
    Private tramiteBloqueado As New Tramite
    ''' <summary>
    ''' Guards the lock and form setup in Loaded so it runs only once, because WPF can raise Loaded
    ''' again each time the control is re-attached to the visual tree.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Set by HabilitarBotones; Enviar and Aprobar call guardarInfo first only when this is True.
    ''' </summary>
    Private tieneEditar As Boolean

    Private _dispatcherTimer As DispatcherTimer
    ''' <summary>
    ''' _tiempoInicial is the span treated as 100% of the arc, _tiempoRestante is what is left, and
    ''' _tiempoExpirado latches once time runs out so later ticks and redraws do nothing.
    ''' </summary>
    Private _tiempoInicial As TimeSpan
    Private _tiempoRestante As TimeSpan
    Private _tiempoExpirado As Boolean = False


    ' Variables de expiracion (cargadas desde BD)
    Private expiresAt As DateTime
    Private lockAt As DateTime
    Private lastTouchAt As DateTime


    ''' <summary>
    ''' Sends AppLogger output to the API log endpoint, tagged with the signed-in login; it is the
    ''' first step of Loaded.
    ''' </summary>
    Private Sub SetLogger()
        AppLogger.Configure(New ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"), Parametros.UsuarioIngreso.Login)

    End Sub


    ''' <summary>
    ''' Sets the countdown from the lock expiry. For example, with expiresAt at 10:05:00 and the
    ''' clock at 10:02:30, both the remaining and initial spans become 2:30, so the arc starts full.
    ''' When expiresAt is still DateTime.MinValue, it falls back to 3 minutes counted down locally.
    ''' </summary>
    Private Sub InicializarTemporizador()
        ' Calcular tiempo restante desde la base de datos
        If tramiteBloqueado IsNot Nothing AndAlso expiresAt > DateTime.MinValue Then
            ' Calcular tiempo restante real
            Dim ahora As DateTime = DateTime.Now
            ' Both sides are local times, because Loaded converts expiresAt with ToLocalTime
            ' before calling this.
            _tiempoRestante = expiresAt - ahora

            ' Si ya expiró, establecer cero
            If _tiempoRestante.TotalSeconds > 0 Then
                _tiempoInicial = _tiempoRestante
                _tiempoExpirado = False
            Else
                _tiempoRestante = TimeSpan.Zero
                _tiempoInicial = TimeSpan.Zero
                _tiempoExpirado = True
            End If
        Else
            ' Fallback por defecto (3 minutos)
            _tiempoInicial = TimeSpan.FromMinutes(3)
            _tiempoRestante = _tiempoInicial
            _tiempoExpirado = False
        End If

        ' Configurar temporizador si hay tiempo restante
        If Not _tiempoExpirado AndAlso _tiempoRestante.TotalSeconds > 0 Then
            ' The old timer is stopped before it is replaced, so only the new instance keeps
            ' raising ticks.
            If _dispatcherTimer IsNot Nothing Then
                _dispatcherTimer.Stop()
            End If

            _dispatcherTimer = New DispatcherTimer()
            _dispatcherTimer.Interval = TimeSpan.FromSeconds(1)
            AddHandler _dispatcherTimer.Tick, AddressOf ActualizarTemporizador
            _dispatcherTimer.Start()
        End If

        ' Actualizar UI
        ActualizarReloj()

        If _tiempoExpirado Then
            TiempoExpirado()
        End If
    End Sub

    ''' <summary>
    ''' Each tick recomputes the remaining time from the wall clock and expiresAt rather than
    ''' subtracting one second, so delayed ticks do not build up error. Only the fallback path, with
    ''' no server expiry, subtracts one second per tick.
    ''' </summary>
    Private Sub ActualizarTemporizador(sender As Object, e As EventArgs)
        If _tiempoExpirado Then Return

        ' Calcular tiempo restante real desde la base de datos
        If tramiteBloqueado IsNot Nothing AndAlso expiresAt > DateTime.MinValue Then
            Dim ahora As DateTime = DateTime.Now
            _tiempoRestante = expiresAt - ahora

            ' Verificar si ha expirado
            If _tiempoRestante.TotalSeconds <= 0 Then
                TiempoExpirado()
                Return
            End If
        ElseIf _tiempoRestante.TotalSeconds > 0 Then
            ' Fallback: descontar segundo si no hay datos de BD
            _tiempoRestante = _tiempoRestante.Subtract(TimeSpan.FromSeconds(1))
        Else
            TiempoExpirado()
            Return
        End If

        ActualizarReloj()
    End Sub

    ''' <summary>
    ''' The backslashes escape the colons in the TimeSpan custom format. The hh part shows only the
    ''' hours component, so whole days are not displayed.
    ''' </summary>
    Private Function FormatearTiempo(tiempo As TimeSpan) As String
        Return tiempo.ToString("hh\:mm\:ss")
    End Function

    ''' <summary>
    ''' Computes the remaining share of _tiempoInicial as a percentage and uses it to update the
    ''' texts, the arc and the colour. For example, 45 s left of 180 s gives 25%, which draws a
    ''' quarter arc in the red-orange band.
    ''' </summary>
    Private Sub ActualizarReloj()
        If _tiempoExpirado Then Return

        ' Calcular porcentaje basado en el tiempo transcurrido
        Dim porcentaje As Double = 0

        ' A zero initial span would divide by zero, so the percentage then stays at 0.
        If _tiempoInicial.TotalSeconds > 0 Then
            porcentaje = (_tiempoRestante.TotalSeconds / _tiempoInicial.TotalSeconds) * 100
        End If

        ' Asegurar que el porcentaje esté entre 0 y 100
        porcentaje = Math.Max(0, Math.Min(100, porcentaje))

        ' Formatear tiempo correctamente para Tooltip
        Dim tiempoFormateado As String = FormatearTiempo(_tiempoRestante)

        Dim tiempoAMostrar As String = ""
        tiempoAMostrar = $"{tiempoFormateado}"
        txbToolTipTiempo.Text = tiempoAMostrar

        ' Mostrar solo minutos:segundos en el centro
        txbTiempoCentro.Text = _tiempoRestante.ToString("mm\:ss")
        txbTiempoTexto.Text = tiempoFormateado

        ' Dibujar el arco del reloj
        DibujarArcoReloj(porcentaje)

        ' Cambiar colores según el tiempo restante
        CambiarColoresPorTiempo(porcentaje)
    End Sub

    ''' <summary>
    ''' Draws an open clockwise arc that starts at the top (-90°) on a circle of radius 23 around
    ''' (25,25). For example, 25% gives 90°, so the end angle is 0° and the end point is (48,25),
    ''' the rightmost point of the circle.
    ''' </summary>
    Private Sub DibujarArcoReloj(porcentaje As Double)
        Try
            ' Calcular el ángulo del arco
            Dim angulo As Double = (porcentaje / 100.0) * 360

            ' Ángulos para el PathFigure
            Dim anguloInicio As Double = -90 ' Empieza desde arriba
            Dim anguloFin As Double = anguloInicio + angulo

            ' Radios
            Dim radioExterno As Double = 23
            Dim radioInterno As Double = 25

            ' Centro del reloj
            Dim centroX As Double = 25
            Dim centroY As Double = 25

            ' Calcular puntos del PathFigure
            Dim startX As Double = centroX + (radioExterno * Math.Cos(anguloInicio * Math.PI / 180))
            Dim startY As Double = centroY + (radioExterno * Math.Sin(anguloInicio * Math.PI / 180))

            Dim endX As Double = centroX + (radioExterno * Math.Cos(anguloFin * Math.PI / 180))
            Dim endY As Double = centroY + (radioExterno * Math.Sin(anguloFin * Math.PI / 180))

            ' Determinar si es arco grande
            Dim isLargeArc As Boolean = angulo > 180

            ' Crear nuevo ArcSegment
            Dim nuevoArcSegment As New ArcSegment()
            nuevoArcSegment.Point = New Point(endX, endY)
            nuevoArcSegment.Size = New Size(radioExterno, radioExterno)
            nuevoArcSegment.RotationAngle = 0
            nuevoArcSegment.IsLargeArc = isLargeArc
            ' SweepDirection.Clockwise = 1 (en WPF es un enum, 1 = Clockwise)
            nuevoArcSegment.SweepDirection = SweepDirection.Clockwise
            nuevoArcSegment.IsStroked = True

            ' Crear PathFigure completo
            Dim pathFigure As New PathFigure()
            pathFigure.StartPoint = New Point(startX, startY)
            pathFigure.Segments.Add(nuevoArcSegment)
            pathFigure.IsClosed = False

            ' Crear PathGeometry
            Dim pathGeometry As New PathGeometry()
            pathGeometry.Figures.Add(pathFigure)

            ' Asignar al Path
            pathReloj.Data = pathGeometry

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Bands by percentage remaining: above 60 green, above 30 orange, above 10 red-orange with a
    ''' blink, and anything else red. Each band sets both the arc stroke and the clock icon.
    ''' </summary>
    Private Sub CambiarColoresPorTiempo(porcentaje As Double)
        ' Cambiar color del trazo según el tiempo restante
        If porcentaje > 60 Then
            pathReloj.Stroke = New SolidColorBrush(Color.FromRgb(&H4C, &HAF, &H50)) ' Verde
            iconReloj.Foreground = New SolidColorBrush(Color.FromRgb(&H4C, &HAF, &H50)) ' Verde
        ElseIf porcentaje > 30 Then
            pathReloj.Stroke = New SolidColorBrush(Color.FromRgb(&HFF, &H98, &H0)) ' Naranja
            iconReloj.Foreground = New SolidColorBrush(Color.FromRgb(&HFF, &H98, &H0)) ' Naranja
        ElseIf porcentaje > 10 Then
            pathReloj.Stroke = New SolidColorBrush(Color.FromRgb(&HFF, &H45, &H0)) ' Rojo-naranja
            iconReloj.Foreground = New SolidColorBrush(Color.FromRgb(&HFF, &H45, &H0)) ' Rojo-naranja
            ' Animación de parpadeo
            HacerParpadear()
        Else
            pathReloj.Stroke = New SolidColorBrush(Colors.Red)
            iconReloj.Foreground = New SolidColorBrush(Colors.Red)
        End If
    End Sub

    ''' <summary>
    ''' Restores the full initial span and restarts an existing timer. It does not contact the
    ''' server, so expiresAt is left unchanged.
    ''' </summary>
    Private Sub ReiniciarTemporizador()
        ' Reiniciar el tiempo (cuando hay actividad del usuario)
        _tiempoRestante = _tiempoInicial
        _tiempoExpirado = False

        ' Reiniciar timer si estaba detenido
        If _dispatcherTimer IsNot Nothing Then
            _dispatcherTimer.Stop()
            _dispatcherTimer.Start()
        End If

        ActualizarReloj()

        ' Actualizar tooltip con tiempo de siempre (IGNORAR tiempos viejos)
        txbToolTipTiempo.Text = _tiempoRestante.ToString("hh\:mm\:ss")

        ' También reiniciar el timestamp de referencia
        RegistrarReinicioTiempo()
    End Sub

    ''' <summary>
    ''' Latches the expired state first, so the tick handler and ActualizarReloj stop updating, then
    ''' stops the timer and switches the icon.
    ''' </summary>
    Private Sub TiempoExpirado()
        _tiempoExpirado = True

        ' Detener el temporizador
        If _dispatcherTimer IsNot Nothing Then
            _dispatcherTimer.Stop()
        End If

        ' Cambiar el ícono a apagado
        iconReloj.Kind = MaterialDesignThemes.Wpf.PackIconKind.ClockOffOutline
        iconReloj.Foreground = New SolidColorBrush(Colors.Red)

        ' Mostrar alerta solo cuando el tiempo expira
        If IsVisible = True Then
            Dim respuesta As MessageBoxResult = AlbeNor.PeldenixMensaje.Mostrar(
            "El tiempo de inactividad del trámite ha expirado." & vbCrLf &
            "Para continuar, debes abrirlo nuevamente desde la bandeja de entrada.",
            "Tiempo de inactividad expirado",
            MessageBoxButton.OK,
            MessageBoxImage.Warning
        )

            ' The view is closed only when the dialog returns OK.
            If respuesta = MessageBoxResult.OK Then

                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the restart time to the console only.
    ''' </summary>
    Private Sub RegistrarReinicioTiempo()
        Console.WriteLine($"Tiempo reiniciado a las {DateTime.Now}")
    End Sub


    ''' <summary>
    ''' Depth-first search of the visual children that returns the first Grid found below the
    ''' element, not the element itself, or Nothing when there is none.
    ''' </summary>
    Private Function BuscarGridPrincipal(elemento As DependencyObject) As Grid
        For i = 0 To VisualTreeHelper.GetChildrenCount(elemento) - 1
            Dim child = VisualTreeHelper.GetChild(elemento, i)

            If TypeOf child Is Grid Then
                Return CType(child, Grid)
            Else
                Dim resultado = BuscarGridPrincipal(child)
                If resultado IsNot Nothing Then Return resultado
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    ''' Loads the button icons as relative pack URIs from resources in the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImaganesFormulario()

        ImgBtnRechazar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Remover_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnFinalizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Aceptar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnCerrar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnEnviar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Upload_32x32.png", UriKind.Relative))
        ImgBtnAprobar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Check_32x32.png", UriKind.Relative))

    End Sub


    ''' <summary>
    ''' Collapses every action button so that HabilitarBotones can start from a blank state.
    ''' </summary>
    Private Sub OcultarBotones()
        btnAprobar.Visibility = Visibility.Collapsed
        btnEnviar.Visibility = Visibility.Collapsed
        btnGuardar.Visibility = Visibility.Collapsed
        btnFinalizar.Visibility = Visibility.Collapsed
        btnImprimir.Visibility = Visibility.Collapsed
        btnRechazar.Visibility = Visibility.Collapsed
        btnCerrar.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Shows one button for each recognised action name, without regard to case; unknown names are
    ''' ignored. For example, with {"Aprobar","Guardar"} and no "Editar", Aprobar stays visible, the
    ''' form grid is disabled and Guardar is collapsed again. An empty or Nothing list leaves every
    ''' button hidden.
    ''' </summary>
    Private Sub HabilitarBotones()
        OcultarBotones()
        If listaAccionesPorPaso IsNot Nothing AndAlso listaAccionesPorPaso.Any() Then

            tieneEditar = listaAccionesPorPaso.Any(Function(a) a.NombreAccion.ToLower = "editar")

            For Each accion In listaAccionesPorPaso
                Select Case accion.NombreAccion.ToLower
                    Case "aprobar"
                        btnAprobar.Visibility = Visibility.Visible
                    Case "enviar"
                        btnEnviar.Visibility = Visibility.Visible
                    Case "guardar"
                        btnGuardar.Visibility = Visibility.Visible
                    Case "finalizar"
                        btnFinalizar.Visibility = Visibility.Visible
                    Case "imprimir"
                        btnImprimir.Visibility = Visibility.Visible
                    Case "rechazar"
                        btnRechazar.Visibility = Visibility.Visible
                    Case "cerrar"
                        btnCerrar.Visibility = Visibility.Visible
                    Case "editar"
                        GridContenedorRecurso.IsEnabled = True

                End Select
            Next
            ' Without the edit action the form is read-only, so saving is withdrawn even when
            ' "guardar" was listed.
            If Not tieneEditar Then

                GridContenedorRecurso.IsEnabled = False
                btnGuardar.Visibility = Visibility.Collapsed
            End If
        End If
    End Sub


    'Metodo para cargar el formulario dinamico y mostrar su informacion segun el tramite seleccionado
    Private Sub CargarInformacionFormulario()


        ' ---------- 3️⃣ Cargar información del trámite ----------
        Dim obj = New With {.IdPaso = PasoActual.Id, .IdTramite = IdTramite}
        ' The request identifies the step and the trámite so the server can return the data
        ' already stored for that step.
        Dim jsonInfoTramite As String = JsonConvert.SerializeObject(obj)

        If Not IsNothing(obj) Then

            Dim result = ApiTramites.GetinformacionTramite(jsonInfoTramite)
            ' Removes the loading overlay before any message is shown; the result is a tuple of
            ' status (Item1) and trámite info (Item2).
            AlbeNor.PeldenixCargando.RemoveCargando(Me)

            If result.Item1.Resultado = ApiEstado.OK Then
                InfoTramite = result.Item2

                If InfoTramite IsNot Nothing Then
                    ' The form receives the stored Informacion and the step name; passing Nothing
                    ' lets it start empty when the server has no data.
                    formularioActual.Inicializar(InfoTramite.Informacion, PasoActual.NombrePaso)
                Else
                    formularioActual.Inicializar(Nothing, PasoActual.NombrePaso)
                End If
            Else
                AlbeNor.PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
            End If
        End If

        ' ---------- 4️⃣ Mostrar motivo de rechazo si existe ----------
        If MotivoRechazo IsNot Nothing Then
            ' guardarInfo calls this method again after each save, so clearing the reason
            ' afterwards stops the window from reappearing.
            Dim vm = New frmMotivoRechazo() With {
                .MotivoRechazo = MotivoRechazo,
                .ModoLectura = True
            }
            AlbeNor.PeldenixVentana.Mostrar(vm, "Observaciones", Me, 250, 450, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
            MotivoRechazo = Nothing
        End If
    End Sub

    'Eventos Aparte de las acciones y estados dinamicos 
    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Saves, then runs the action with cerrarVentana False, so the view stays open while
        ' EjecutarAccion renews the countdown from the server's new expiry.
        If formularioActual Is Nothing Then Exit Sub

        If Not formularioActual.EsValido() Then
            MessageBox.Show("Formulario inválido")
            Exit Sub
        End If

        If guardarInfo(PasoActual.Id) Then
            MessageBox.Show(CStr(listaAccionesPorPaso.Count))

            EjecutarAccion("27FB1CAA-57C0-4079-89A3-A498FA86DF1E", "BB61EBB6-573E-4920-9113-019CB8B0C194", False, "")
        End If
    End Sub


    ''' <summary>
    ''' Returns True when the form has no data to save, or after a successful save and reload.
    ''' Returns False after a failure, having already closed the view, and callers continue to the
    ''' next step only on True.
    ''' </summary>
    Private Function guardarInfo(IdPasoActual As String) As Boolean
        'Aca se obtienen los datos actuales que esta ingresando el user 
        Dim datosActualizados = formularioActual.ObtenerDatos()

        If datosActualizados Is Nothing Then
            Return True
        End If

        'Con el paso actual, IdTramite, y Lock actula de las variables obtenidas se crea el tramiteInfo para guardar la informacion
        Dim tramiteInfo = New With {
            .Informacion = datosActualizados,
            .IdPaso = IdPasoActual,
            .IdTramite = IdTramite,
            .LockToken = tramiteBloqueado.LockToken
        }

        'Creamos un json con la informacion que se enviara al metodo para guardar la informacion del paso 
        Dim jsonGuardarTramite As String = JsonConvert.SerializeObject(tramiteInfo)

        If Not IsNothing(tramiteInfo) Then
            'Mostramos Mensaje de cargando para que el usuario espere un momento
            AlbeNor.PeldenixCargando.SetCargando(Me, "guardando Informacion del tramite...")
            'Realizamos la llamada a la api y esperamos por un Api Response
            Dim result = ApiTramites.SetTramiteInformacion(jsonGuardarTramite)
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If result.Resultado = ApiEstado.OK Then
                AlbeNor.PeldenixNotificacion.Mostrar("Información del trámite guardada correctamente", "Trámites", 3, Nothing, Brushes.Green, AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
                ' Reloads the step so the form shows what the server stored.
                CargarInformacionFormulario()
                Return True
            Else
                'Se valida si el texto contiene uno de los textos de error personalizados para mostrar el mensaje antes de cerrar la vista, en caso de que no, se debe mostrar el error original
                If result.Detalle(1) = "LOCK_NO_ENCONTRADO_O_EXPIRADO" Then
                    AlbeNor.PeldenixMensaje.Mostrar("No es posible realizar esta acción porque el tiempo de inactividad del trámite ha expirado." & vbCrLf &
        "Para continuar, debes abrirlo nuevamente desde la bandeja de entrada.",
        "Tiempo de inactividad expirado",
        MessageBoxButton.OK,
        MessageBoxImage.Error)
                Else
                    AlbeNor.PeldenixMensaje.Mostrar(result.DetalleTexto, "Error")
                End If

                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' The view closes only after a successful release; if the release fails, the user sees an
    ''' error and the view stays open.
    ''' </summary>
    Private Sub btnCerrar_Click(sender As Object, e As RoutedEventArgs)
        'Se intenta liberar el paso antes para que el paso quede libre, en caso de que no se pueda liberar y retorne mensaje de error, entonces no es problema ya que aunque no se libere, expire la fecha

        AlbeNor.PeldenixCargando.SetCargando(Me, "Liberando el trámite...")

        Dim result = ApiTramites.LiberarTramite(tramiteBloqueado.LockToken)

        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        If result.Resultado = ApiEstado.OK Then
            AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
        Else
            AlbeNor.PeldenixMensaje.Mostrar("Error liberando el trámite", "Error")
        End If
    End Sub

    ''' <summary>
    ''' An invalid form does nothing and shows no message. EjecutarAccion's default cerrarVentana
    ''' True releases the lock and closes the view after the action.
    ''' </summary>
    Private Sub btnEnviar_Click(sender As Object, e As RoutedEventArgs)
        If formularioActual.EsValido Then
            If tieneEditar Then
                If guardarInfo(PasoActual.Id) Then
                    'cerrar vista
                    EjecutarAccion("63258563-F1C7-4DEA-B294-D4436134F176", "B236D3D2-2449-4EB9-B014-A80ABB06BB21")

                End If
            Else
                'cerrar vista
                EjecutarAccion("63258563-F1C7-4DEA-B294-D4436134F176", "B236D3D2-2449-4EB9-B014-A80ABB06BB21")
            End If
        End If

    End Sub

    ''' <summary>
    ''' The rejection action runs only when the reason dialog returns OK, and the reason typed there
    ''' is sent with it.
    ''' </summary>
    Private Sub btnRechazar_Click(sender As Object, e As RoutedEventArgs)

        Dim vmMotivoRechazo As New frmMotivoRechazo()
        If AlbeNor.PeldenixVentana.Mostrar(vmMotivoRechazo, "Rechazar", Me, 250, 550, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D) = DevExpress.Utils.CommonDialogs.Internal.DialogResult.OK Then
            'cerrar vista
            EjecutarAccion("6E0785F9-91DC-4E2C-9304-0C21093F4AB5", "4292F44C-82BA-4E1E-8C99-A0FCA08BFF24", True, vmMotivoRechazo.MotivoRechazo)
        End If
    End Sub


    ''' <summary>
    ''' Finishes the trámite through its own endpoint instead of EjecutarAccion, with no form
    ''' validation or save, then releases the lock. If the release fails, a warning is shown and the
    ''' view stays open.
    ''' </summary>
    Private Sub btnFinalizar_Click(sender As Object, e As RoutedEventArgs)

        Dim obj = New With {.IdTramite = IdTramite, .LockToken = tramiteBloqueado.LockToken}
        Dim jsonInfoPasoFinalizado As String = JsonConvert.SerializeObject(obj)

        If Not IsNothing(obj) Then

            AlbeNor.PeldenixCargando.SetCargando(Me, "Finalizando tramite...")
            Dim result = ApiTramites.SetActualizarTramiteUltimoPaso(jsonInfoPasoFinalizado)
            AlbeNor.PeldenixCargando.RemoveCargando(Me)

            If result.Resultado = ApiEstado.OK Then
                AlbeNor.PeldenixCargando.SetCargando(Me, "Liberando el paso...")
                Dim resultLiberacion = ApiTramites.LiberarTramite(tramiteBloqueado.LockToken)
                AlbeNor.PeldenixCargando.RemoveCargando(Me)
                If resultLiberacion.Resultado = ApiEstado.OK Then
                    AlbeNor.PeldenixNotificacion.Mostrar("Trámite finalizado correctamente", "Trámites", 3, Nothing, Brushes.Green, AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
                    AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
                Else
                    AlbeNor.PeldenixMensaje.Mostrar("Se ejecutó la acción pero no se pudo liberar el bloqueo", "Advertencia")
                End If
            Else
                'Se valida si el texto contiene uno de los textos de error personalizados para mostrar el mensaje antes de cerrar la vista, en caso de que no, se debe mostrar el error original
                If result.Detalle(1) = "LOCK_NO_ENCONTRADO_O_EXPIRADO" Then
                    AlbeNor.PeldenixMensaje.Mostrar("No es posible realizar esta acción porque el tiempo de inactividad del trámite ha expirado." & vbCrLf &
        "Para continuar, debes abrirlo nuevamente desde la bandeja de entrada.",
        "Tiempo de inactividad expirado",
        MessageBoxButton.OK,
        MessageBoxImage.Error)
                Else
                    AlbeNor.PeldenixMensaje.Mostrar(result.DetalleTexto, "Error")
                End If

                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)

            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs the print action with cerrarVentana False, so the lock and the view both stay.
    ''' </summary>
    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        EjecutarAccion("0D456DB2-3E77-455B-B8FD-3D214E4BE566", "66EA66B6-E457-460C-8D3F-F709CE53D6DD", False, "")
    End Sub

    ''' <summary>
    ''' Walks up the visual tree to the nearest DockLayoutManager, and returns Nothing when the
    ''' control is not hosted inside one.
    ''' </summary>
    Private Function FindDockManager() As DockLayoutManager
        Dim parent As DependencyObject = Me
        While parent IsNot Nothing
            If TypeOf parent Is DockLayoutManager Then
                Return CType(parent, DockLayoutManager)
            End If
            parent = VisualTreeHelper.GetParent(parent)
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' The first load runs in this order: logger, lock, expiry times, countdown, form, icons,
    ''' buttons. Every load, including later ones, then re-hooks DockItemClosing.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' ========= LOGGER =========
        SetLogger()

        'logica para hacer el llamado al metodo para bloquear el paso antes de todo y si no retorna true, no se debe mostrar nada
        ' Validar paso

        If IsNothing(PasoActual) Then
            MessageBox.Show("PasoActual es nulo")
            Exit Sub
        End If

        If Not CargoForm Then
            ' Bloquear el paso actual
            Dim result As Boolean = Await BloquearTramite()
            If Not result Then
                ' If the lock fails, no form is built and CargoForm stays False.
                Exit Sub
            End If


            ' ToLocalTime lets these values be compared with DateTime.Now; a value whose Kind is
            ' Unspecified is treated as UTC by this conversion.
            expiresAt = tramiteBloqueado.ExpiresAt.ToLocalTime
            lockAt = tramiteBloqueado.LockAt.ToLocalTime
            lastTouchAt = tramiteBloqueado.LastTouchAt.ToLocalTime

            InicializarTemporizador()

            ' Verificar si ya expiró
            If tramiteBloqueado IsNot Nothing AndAlso expiresAt > DateTime.MinValue Then
                ' A lock that has already expired ends the load here, and the form is never
                ' created.
                If DateTime.Now >= expiresAt Then
                    If Not _tiempoExpirado Then TiempoExpirado()
                    Exit Sub
                End If
            End If
            ' CargarPantalla is Async Sub and is not awaited, so icons and buttons are set while
            ' the form is still loading.
            CargarPantalla(PasoActual.NombreRecursoPeldenix)
            CargarImaganesFormulario()
            HabilitarBotones()
            CargoForm = True
        End If



        ' RemoveHandler does nothing when the handler is not attached, so removing before adding
        ' leaves exactly one subscription however many times Loaded runs.
        Dim dockManager As DockLayoutManager = FindDockManager()
        If dockManager IsNot Nothing Then
            ' Desuscribirse primero para evitar duplicados
            RemoveHandler dockManager.DockItemClosing, AddressOf Manager_DockItemClosing
            ' Volver a suscribirse
            AddHandler dockManager.DockItemClosing, AddressOf Manager_DockItemClosing
        End If

    End Sub
    ''' <summary>
    ''' Three cycles of dimming to 0.3 and restoring, 300 ms each, about 1.8 s in all. Each Await
    ''' resumes on the UI thread, so the opacity changes are made there.
    ''' </summary>
    Private Async Sub HacerParpadear()
        For i As Integer = 1 To 3
            iconReloj.Opacity = 0.3
            Await Task.Delay(300)
            iconReloj.Opacity = 1
            Await Task.Delay(300)
        Next
    End Sub

    ''' <summary>
    ''' Creates the form named by the step and makes it the only child of the grid. It disables the
    ''' form's controls, waits for the form's FormularioCargado event, and then loads the step data.
    ''' </summary>
    Private Async Sub CargarPantalla(nombre As String)
        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Informacion del tramite...")

        ' Crear formulario dinámico
        Dim form As IFormularioDinamico = FormularioFactory.Crear(nombre)

        formularioActual = form

        ' Agregar al grid
        GridContenedorRecurso.Children.Clear()
        ' The factory result must be a UIElement to be placed in the grid.
        GridContenedorRecurso.Children.Add(CType(form, UIElement))

        ' Deshabilitar controles mientras se cargan los combos
        form.DeshabilitarControles()

        ' Crear tarea que completa cuando el formulario dispara FormularioCargado
        Dim tcs As New TaskCompletionSource(Of Boolean)()
        If formularioActual IsNot Nothing Then
            ' The form must raise FormularioCargado after this subscription. A
            ' TaskCompletionSource completes only once, so a second raise would make SetResult
            ' throw.
            AddHandler formularioActual.FormularioCargado, Sub(sender2, e2) tcs.SetResult(True)
        End If

        ' Esperar a que el formulario se cargue completamente
        Await tcs.Task


        ' Cargar información por defecto del formulario
        CargarInformacionFormulario()

        AlbeNor.PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' Sends the action, the target state, the LockToken and an optional reason; a blank reason is
    ''' sent as Nothing. On OK it renews the countdown from the server's new expiry and, if
    ''' cerrarVentana is True, releases the lock and closes. On any failure it reports the error and
    ''' closes.
    ''' </summary>
    Private Async Sub EjecutarAccion(idAccion As String, idEstado As String, Optional cerrarVentana As Boolean = True, Optional motivoRechazo As String = "")
        Dim tramitesAcciones = New With {
                                    .IdTramite = IdTramite,
                                    .IdAccion = idAccion,
                                    .IdEstadoTramite = idEstado,
                                    .LockToken = tramiteBloqueado.LockToken,
                                    .MotivoRechazo = If(String.IsNullOrWhiteSpace(motivoRechazo), Nothing, motivoRechazo)
                                }

        Dim jsontramitesAcciones As String = JsonConvert.SerializeObject(tramitesAcciones)
        AlbeNor.PeldenixCargando.SetCargando(Me, "Redireccionando al paso...")
        ' Item1 holds the status; Item2, when present, carries the renewed expiry times.
        Dim resultTuple = ApiTramites.SetActualizarTramite(jsontramitesAcciones)
        Dim result As ApiResponse = resultTuple.Item1
        Dim tramiteRetorno As Tramite = resultTuple.Item2

        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        If result.Resultado = ApiEstado.OK Then

            ' Actualizar variables de tiempo
            If tramiteRetorno IsNot Nothing Then
                ' For example, NewExpiresAt at 10:10 with the clock at 10:07 makes the initial
                ' span 3:00, so the arc restarts full.
                expiresAt = tramiteRetorno.NewExpiresAt.ToLocalTime()
                lastTouchAt = tramiteRetorno.LastTouchAt.ToLocalTime()
            End If

            If expiresAt > DateTime.MinValue Then
                Dim ahora As DateTime = DateTime.Now
                _tiempoRestante = expiresAt - ahora
                _tiempoInicial = _tiempoRestante

                ' Reiniciar visualmente como activo
                _tiempoExpirado = False

                ' Reconfigurar el temporizador
                If _dispatcherTimer IsNot Nothing Then
                    _dispatcherTimer.Stop()
                End If

                ' A fresh timer replaces the old one, which may already have been stopped by
                ' TiempoExpirado.
                _dispatcherTimer = New DispatcherTimer()
                _dispatcherTimer.Interval = TimeSpan.FromSeconds(1)
                AddHandler _dispatcherTimer.Tick, AddressOf ActualizarTemporizador
                _dispatcherTimer.Start()


                ' Actualizar el reloj inmediatamente
                ActualizarReloj()
            End If


            'Si cerrarVentana = True, libera, si no, deja la UI abierta
            If cerrarVentana Then

                ' Cerrar la vista
                AlbeNor.PeldenixCargando.SetCargando(Me, "Liberando el trámite...")
                ' Releasing is attempted only after the action succeeds, and the view closes
                ' whether or not the release works.
                Dim resultLiberacion = ApiTramites.LiberarTramite(tramiteBloqueado.LockToken)
                AlbeNor.PeldenixCargando.RemoveCargando(Me)
                If resultLiberacion.Resultado = ApiEstado.OK Then
                    AlbeNor.PeldenixNotificacion.Mostrar("Se ejecutó la acción correctamente", "Trámites", 3, Nothing, Brushes.Green, AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
                Else
                    AlbeNor.PeldenixMensaje.Mostrar("Se ejecutó la acción pero no se pudo liberar el bloqueo", "Advertencia")
                End If

                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
            End If
        Else

            'Se valida si el texto contiene uno de los textos de error personalizados para mostrar el mensaje antes de cerrar la vista, en caso de que no, se debe mostrar el error original
            If result.Detalle(1) = "LOCK_NO_ENCONTRADO_O_EXPIRADO" Then
                ' Failure messages follow the same lock-code check used in guardarInfo.
                AlbeNor.PeldenixMensaje.Mostrar("No es posible realizar esta acción porque el tiempo de inactividad del trámite ha expirado." & "Para continuar, debes abrirlo nuevamente desde la bandeja de entrada.",
        "Tiempo de inactividad expirado",
        MessageBoxButton.OK,
        MessageBoxImage.Error)
            Else
                AlbeNor.PeldenixMensaje.Mostrar(result.DetalleTexto, "Error")
            End If

            ' The view closes on every failed action.
            AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)


        End If
    End Sub

    ''' <summary>
    ''' Same flow as Enviar, but it also awaits the form's own Guardar, and the action runs only if
    ''' that returns True.
    ''' </summary>
    Private Async Sub btnAprobar_Click(sender As Object, e As RoutedEventArgs)
        If formularioActual.EsValido Then
            If tieneEditar Then
                If guardarInfo(PasoActual.Id) Then

                    If Await formularioActual.Guardar() Then
                        EjecutarAccion("475495DA-CC11-44DA-9738-F945BF89E836", "2B10AC7E-A57B-4503-B775-5C162950DBB3")
                    End If

                End If
            Else
                If Await formularioActual.Guardar() Then
                    EjecutarAccion("475495DA-CC11-44DA-9738-F945BF89E836", "2B10AC7E-A57B-4503-B775-5C162950DBB3")
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the server grants the lock. ERROR means another user holds it, which
    ''' shows who holds it and closes the view. Any other status returns False with no message.
    ''' </summary>
    Private Async Function BloquearTramite() As Task(Of Boolean)
        ' Validar si ya tiene bloqueado el paso actual, antes de llamar al proceso de bloqueo
        '**********************************************************************************'
        '                     IMPORTANTE   IMPORTANTE    IMPORTANTE                         '
        '**********************************************************************************'
        '**** SOLO SE VALIDA CON LockToken ASI FUNCIONE AL FINAL, NO VALIDAR CON LE ID *****'
        '**********************************************************************************'
        '**********************************************************************************'

        If tramiteBloqueado.LockToken IsNot Nothing Then
            ' A token already present means this instance holds a lock, so a second lock is
            ' refused.
            AlbeNor.PeldenixMensaje.Mostrar("El paso actual ya se está ejecutando.")
            AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        End If

        AlbeNor.PeldenixCargando.SetCargando(Me, "Bloqueando paso actual...")

        ' Crear el tramite y bloquearlo
        Dim resultTuple = Await Task.Run(Function() ApiTramites.BloquearTramite(IdTramite, Parametros.UsuarioIngreso.Login))

        ' The blocking API call runs on a worker thread through Task.Run, which keeps the UI
        ' responsive while it waits.
        Dim result As ApiResponse = resultTuple.Item1
        Dim tramiteRetorno As Tramite = resultTuple.Item2
        AlbeNor.PeldenixCargando.RemoveCargando(Me)


        If tramiteRetorno IsNot Nothing Then
            ' The returned Tramite is kept even when the lock is refused, so its LockedBy can be
            ' named in the message below.
            tramiteBloqueado = tramiteRetorno
            ' ✅ Actualizar variables de tiempo inmediatamente
            If expiresAt > DateTime.MinValue Then
                Dim ahora As DateTime = DateTime.Now
                _tiempoRestante = expiresAt - ahora
                _tiempoInicial = _tiempoRestante
            End If
        End If


        If result.Resultado = ApiEstado.OK Then

            Return True

        ElseIf result.Resultado = ApiEstado.ERROR Then
            AlbeNor.PeldenixMensaje.Mostrar($"El trámite ya está siendo gestionado por {tramiteBloqueado.LockedBy}. Intenta abrirlo nuevamente cuando esté disponible.", "Trámite en uso", MessageBoxButton.OK, MessageBoxImage.Warning)

            AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)

            Return False
        Else
            Return False

        End If

    End Function


    ''' <summary>
    ''' Reacts only when the panel being closed hosts this control. It unsubscribes first so it runs
    ''' once, then releases the lock in the background. Because this is Async Sub, the panel goes on
    ''' closing while the release is still in flight.
    ''' </summary>
    Private Async Sub Manager_DockItemClosing(sender As Object, e As ItemCancelEventArgs)
        Dim doc As DocumentPanel = TryCast(DirectCast(e, ItemEventArgs).Item, DocumentPanel)
        If doc IsNot Nothing AndAlso doc.Content Is Me AndAlso tramiteBloqueado IsNot Nothing Then
            Dim manager As DockLayoutManager = If(TryCast(sender, DockLayoutManager), FindDockManager())
            If manager IsNot Nothing Then
                RemoveHandler manager.DockItemClosing, AddressOf Manager_DockItemClosing
            End If
            Try
                AlbeNor.PeldenixCargando.SetCargando(Me, "Bloqueando paso actual...")

                ' Liberar el tramite
                Dim result = Await Task.Run(Function() ApiTramites.LiberarTramite(tramiteBloqueado.LockToken))

                AlbeNor.PeldenixCargando.RemoveCargando(Me)
            Catch ex As Exception
            End Try
            ' No canceles el cierre: ahora el documento se cerrará normalmente.
        End If


    End Sub


    'Evento que detecta cuando el usuario a eleigdola pestaña donde se encuentra este control, reiniciar el tiempo.

    Private Async Sub UserControl_IsVisibleChanged(sender As Object, e As DependencyPropertyChangedEventArgs) Handles Me.IsVisibleChanged
        ' Each time the tab becomes visible, the lock is checked against the server.
        If IsVisible Then
            If Not Await ValidarLock() Then
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True without calling the server while no token is held, for example before Loaded
    ''' has locked. A failed or empty reply shows an error and returns False. A lock the server
    ''' reports as no longer valid shows the expiry message, closes on OK and returns False.
    ''' </summary>
    Private Async Function ValidarLock() As Task(Of Boolean)


        If tramiteBloqueado.LockToken Is Nothing Then
            Return True
        End If

        Dim resultTuple = Await Task.Run(Function() ApiTramites.ValidarLock(tramiteBloqueado.LockToken))

        Dim result As ApiResponse = resultTuple.Item1
        Dim tramiteRetorno As Tramite = resultTuple.Item2

        ' A missing response, a non-OK status or a missing Tramite are all treated as a validation
        ' failure.
        If result Is Nothing OrElse result.Resultado <> ApiEstado.OK OrElse tramiteRetorno Is Nothing Then
            AlbeNor.PeldenixMensaje.Mostrar(If(result IsNot Nothing, result.DetalleTexto, "Error validando el trámite"), "Error")
            Return False
        End If

        ' LockValido comes from the server, so this check covers expiry even when the local
        ' countdown still shows time left.
        If Not tramiteRetorno.LockValido Then

            Dim respuesta As MessageBoxResult = AlbeNor.PeldenixMensaje.Mostrar(
                    "El tiempo de inactividad del trámite ha expirado." &
                    "Para continuar, debes abrirlo nuevamente desde la bandeja de entrada.",
                    "Tiempo de inactividad expirado",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning
                )

            If respuesta = MessageBoxResult.OK Then

                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
            End If
            Return False
        Else

            Return True
        End If


    End Function

End Class
