' Runs an unattended sign-in from the user, company, office and role saved in the Windows registry
' settings. Loading shows the saved values and starts a two-second countdown, and the countdown's
' end leads to Conectar. Conectar locks the form and awaits Ingresar, which picks the API URL and
' SQL instance by mode and asks the server for the user's parameters. It then matches the saved
' company, office and role, requests a session token and closes the window, passing it the token
' result. Bloqueado and Cerrado are shared flags: Bloqueado blocks cancelling and keys once
' connecting starts, and Cerrado makes each post-await step give up after the control unloads.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports VelraRo

Public Class frmIngresoAutomatico

    ''' <summary>
    ''' These three properties are set only after a successful sign-in; Servidor and Instancia then
    ''' hold the split SQL server and instance name, not the API URL.
    ''' </summary>
    Public Property Parametros As ResponseParametros
    Public Property Servidor As String
    Public Property Instancia As String

    '=== CONTROLES A ARMADO ==========================================

    Private CuentaRegresiva As CuentaRegresivaAutoIngreso
    ''' <summary>
    ''' Set when Conectar starts and never cleared, so cancelling and keystrokes stay disabled for
    ''' the rest of the attempt.
    ''' </summary>
    Private Bloqueado As Boolean
    ''' <summary>
    ''' Set on Unloaded; Ingresar checks it after each await so late results are discarded, and
    ''' Abandonar uses it to skip closing a window that is already gone.
    ''' </summary>
    Private Cerrado As Boolean

    '=== INICIO, INGRESO AUTOMATICO A SAMIT ==========================

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        imageSamit.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/LogoSamitFlat.png", UriKind.Relative))
        iconPersonKey.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/Login_32x32.png", UriKind.Relative))

        lbUsuario.Text = "Usuario: " & RegistroWindows.IngresoAutomatico.Usuario
        lbEmpresa.Text = "Empresa: " & RegistroWindows.IngresoAutomatico.Empresa
        lbOficina.Text = "Oficina: " & RegistroWindows.IngresoAutomatico.Oficina

        ' 2s de gracia para que el usuario vea los datos y pueda abortar
        ' antes de que comience el ingreso real.
        CuentaRegresiva = New CuentaRegresivaAutoIngreso(
            2,
            Sub(restantes As Integer)
                ' Receives the seconds still remaining and shows them in the status label.
                lbEstado.Text = $"Ingresando en {restantes} s..."
            End Sub,
            Sub() Conectar(),
            Nothing)

        CuentaRegresiva.Iniciar()
    End Sub

    ''' <summary>
    ''' Cerrado is raised before the countdown is stopped, so an Ingresar already awaiting the
    ''' server abandons when it resumes.
    ''' </summary>
    Private Sub UserControl_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        Cerrado = True
        AutoIngreso.Omitir()
        If Not IsNothing(CuentaRegresiva) Then CuentaRegresiva.Detener()
    End Sub

    ''' <summary>
    ''' Async Sub with no caller awaiting it; Ingresar catches its own exceptions. The UI is locked
    ''' and window closing disabled before the first await.
    ''' </summary>
    Private Async Sub Conectar()
        Bloqueado = True
        btnCancelar.Visibility = Visibility.Collapsed
        barProgreso.Visibility = Visibility.Visible

        PeldenixVentana.PermitirCerrar(Me, False)

        Await Ingresar()
    End Sub

    ''' <summary>
    ''' Precedence: cloud mode, then a locked company mode (active and not editable), then the
    ''' registry value. Example: not cloud, ModoEmpresaActivo True, ModoEmpresaEditable False gives
    ''' EmpresaApiUrl.
    ''' </summary>
    Private Function ApiServidorAUsar() As String
        If Helper.CloudModoActivo Then Return AlbeNor.Parametros.CloudApiUrl
        If AlbeNor.Parametros.ModoEmpresaActivo AndAlso Not AlbeNor.Parametros.ModoEmpresaEditable Then Return AlbeNor.Parametros.EmpresaApiUrl
        Return RegistroWindows.IngresoAutomatico.ApiServidor
    End Function

    ''' <summary>
    ''' Same precedence as ApiServidorAUsar, applied to the SQL instance.
    ''' </summary>
    Private Function InstanciaAUsar() As String
        If Helper.CloudModoActivo Then Return AlbeNor.Parametros.CloudSqlServer
        If AlbeNor.Parametros.ModoEmpresaActivo AndAlso Not AlbeNor.Parametros.ModoEmpresaEditable Then Return AlbeNor.Parametros.EmpresaSqlServer
        Return RegistroWindows.IngresoAutomatico.Servidor
    End Function

    '--- Resuelve Empresa / Oficina / Rol guardados en los parámetros --

    Private Function BuscarEmpresa(parametros As ResponseParametros) As ResponseParamEmpresa
        ' Nothing here means "company not available" to Ingresar; cloud mode matches the saved
        ' code against CodigoName, otherwise against Codigo.
        If IsNothing(parametros.Empresas) Then Return Nothing
        Dim codigo As String = RegistroWindows.IngresoAutomatico.Empresa
        If String.IsNullOrWhiteSpace(codigo) Then Return Nothing
        Return parametros.Empresas.Find(Function(em) If(Helper.CloudModoActivo,
                                                        em.CodigoName,
                                                        em.Codigo) = codigo)
    End Function

    Private Function BuscarOficina(empresa As ResponseParamEmpresa) As ResponseParamOficina
        If IsNothing(empresa.Oficinas) Then Return Nothing
        Dim codigo As String = RegistroWindows.IngresoAutomatico.Oficina
        If String.IsNullOrWhiteSpace(codigo) Then Return Nothing
        ' Codigo is converted to String so it compares with the saved text; an office code 3
        ' matches a saved "3".
        Return empresa.Oficinas.Find(Function(of_) CType(of_.Codigo, String) = codigo)
    End Function

    ''' <summary>
    ''' Returns -1 when the office has no roles; a blank or unmatched saved role falls back to the
    ''' office's first role.
    ''' </summary>
    Private Function BuscarRol(oficina As ResponseParamOficina) As Integer
        If IsNothing(oficina.Roles) OrElse oficina.Roles.Count = 0 Then Return -1
        Dim codigo As String = RegistroWindows.IngresoAutomatico.Rol
        If Not String.IsNullOrWhiteSpace(codigo) Then
            Dim rolEncontrado = oficina.Roles.Find(Function(R) CType(R.Codigo, String) = codigo)
            If Not IsNothing(rolEncontrado) Then Return rolEncontrado.Codigo
        End If
        ' Si no se guardó rol específico, toma el primero de la oficina
        Return oficina.Roles(0).Codigo
    End Function

    Private Function FechaTrabajoDe(empresa As ResponseParamEmpresa, oficina As ResponseParamOficina) As Date
        ' This writes the current time into the office's FechaVentas, so with both flags on the
        ' result is the current time.
        If empresa.ParametrosGenerales.CtrlFecVentasFecServ Then oficina.FechaVentas = Date.Now
        If empresa.ParametrosGenerales.CtrlFecVentasFecTrabajo Then Return oficina.FechaVentas
        Return Date.Now
    End Function

    ''' <summary>
    ''' Omitir runs on every exit path; the red notice appears only for a non-blank message.
    ''' </summary>
    Private Sub Abandonar(Optional mensaje As String = "")
        AutoIngreso.Omitir()
        If Not String.IsNullOrWhiteSpace(mensaje) Then
            PeldenixNotificacion.Mostrar(mensaje, "Ingreso automático", 6, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
        End If
        If Not Cerrado Then PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' The button cancels and closes, while Escape only cancels the countdown and leaves the
        ' form open.
        CancelarEspera(True)
    End Sub

    '--- Teclas ----------------------------------------------------------

    Private Sub UserControl_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        ' Escape is swallowed too once Bloqueado is set.
        If Bloqueado Then
            e.Handled = True ' Bloquea todas las teclas mientras conecta
        ElseIf e.Key = Key.Escape Then
            CancelarEspera(False) ' ESC cancela, no cierra el programa
        End If
    End Sub

    Private Sub CancelarEspera(cerrarVentana As Boolean)
        ' This does nothing once the connection has started, so cancelling can never
        ' interrupt a connection already in progress.
        If Bloqueado Then Exit Sub
        ' Cancelar is called only while the countdown is still running.
        If Not IsNothing(CuentaRegresiva) AndAlso CuentaRegresiva.Activa Then CuentaRegresiva.Cancelar()
        If cerrarVentana Then Abandonar("")
    End Sub

    Private Async Function Ingresar() As Task
        Try
            ' These locals hide the Servidor and Instancia properties, which are assigned only at
            ' the end.
            Dim Servidor = ApiServidorAUsar()
            Dim Instancia = InstanciaAUsar()

            Dim InstanciaArray As String() = Nothing
            Dim SqlServidor As String = Nothing
            Dim SqlInstancia As String = Nothing

            Dim Usuario = RegistroWindows.IngresoAutomatico.Usuario
            Dim Clave = RegistroWindows.IngresoAutomatico.Clave

            If String.IsNullOrWhiteSpace(Servidor) Then
                Abandonar("No hay servidor WEB configurado para el ingreso automático.")
                Exit Function
            End If

            ' Cloud mode tolerates a blank instance; only the API server is required.
            If Not Helper.CloudModoActivo AndAlso String.IsNullOrWhiteSpace(Instancia) Then
                Abandonar("No hay instancia SQL configurada para el ingreso automático.")
                Exit Function
            End If

            SqlServidor = Instancia
            SqlInstancia = ""
            ' "SRV\INST" gives SqlServidor "SRV" and SqlInstancia "INST"; without a backslash the
            ' whole value is the server and the instance stays empty.
            If Instancia.Contains("\") Then
                InstanciaArray = Instancia.Split("\"c)
                SqlServidor = InstanciaArray(0)
                SqlInstancia = InstanciaArray(1)
            End If

            Dim terminal As String = Environment.MachineName
            Dim usuarioSys As String = Environment.UserName

            lbEstado.Text = "Validando credenciales..."

            ' The API is initialised with the chosen URL before either Seguridad call.
            Api.InicializarApi(Servidor)

            ' Runs on a worker thread to keep the UI responsive; Item1 carries the status and
            ' Item2 the user's parameters.
            Dim respParametros = Await Task.Run(Function() Seguridad.Seguridad.GetParametrosUsuario(Usuario, Clave, SqlServidor, SqlInstancia, terminal, usuarioSys, False, False))

            If Cerrado Then
                Abandonar()
                Exit Function
            End If

            If respParametros.Item1.Resultado <> ApiEstado.OK Then
                Abandonar(respParametros.Item1.DetalleTexto)
                Exit Function
            End If

            ' An attached debugger skips the cloud-user restriction.
            If Not System.Diagnostics.Debugger.IsAttached And respParametros.Item2.EsUsuarioCloud And Not Helper.CloudModoActivo Then
                Abandonar("El usuario guardado no puede ingresar por esta versión del aplicativo.")
                Exit Function
            End If

            Dim Empresa = BuscarEmpresa(respParametros.Item2)

            If IsNothing(Empresa) Then
                Abandonar("La empresa guardada ya no está disponible para este usuario.")
                Exit Function
            End If

            Dim Oficina = BuscarOficina(Empresa)

            If IsNothing(Oficina) Then
                Abandonar("La oficina guardada ya no está disponible en esta empresa.")
                Exit Function
            End If

            Dim Rol = BuscarRol(Oficina)

            If Rol < 0 Then
                Abandonar("El usuario no tiene roles disponibles en la oficina guardada.")
                Exit Function
            End If

            ' Recorded before the token request, so these stay set even if that request later
            ' fails.
            AutoIngreso.ClaveSesion = Clave
            AutoIngreso.IngresoConHuella = False

            ' The login returned by the server replaces the saved user name everywhere it is
            ' stored.
            Usuario = respParametros.Item2.Login
            RegistroWindows.Inicio.UsuarioIngresa = Usuario
            SocketSolicitaTransaccion.UsuarioIngresa = Usuario
            RegistroWindows.IngresoAutomatico.Usuario = Usuario

            ' CObj lets the If pick between Numero and Codigo before CInt converts either one;
            ' FechaTrabajoDe may change Oficina.FechaVentas here.
            Dim datos As New RequestToken With {
                .Servidor = SqlServidor,
                .SqlInstancia = SqlInstancia,
                .GuidEmpresa = Empresa.Guid,
                .Empresa = CInt(If(Helper.CloudModoActivo, CObj(Empresa.Numero), Empresa.Codigo)),
                .GuidOficina = Oficina.Guid,
                .Oficina = Oficina.Codigo,
                .Rol = Rol,
                .FechaTrabajo = FechaTrabajoDe(Empresa, Oficina),
                .Terminal = terminal,
                .UsuarioSys = usuarioSys,
                .ValidarSesionesActivas = True
            }

            lbEstado.Text = "Iniciando sesión..."

            ' Authenticates with the password from the parameters response, not the one read from
            ' the registry.
            Dim TokenResponse = Await Task.Run(Function() Seguridad.Seguridad.AutenticarConServidor(Usuario, respParametros.Item2.Clave, datos))

            If Cerrado OrElse TokenResponse.Item1.Resultado <> ApiEstado.OK Then
                ' After unloading, the abandon is silent because the message is empty.
                Abandonar(If(Cerrado, "", TokenResponse.Item1.DetalleTexto))
                Exit Function
            End If

            ' Session globals are written only after a valid token, so a failed attempt leaves
            ' them untouched.
            AlbeNor.Parametros.DatosSesionToken = datos
            AlbeNor.Parametros.ConfiguracionElectronica = TokenResponse.Item2.ConfiguracionElectronica
            AlbeNor.Parametros.ParametrosIngreso = respParametros.Item2

            ' Stored as day/month/year text.
            RegistroWindows.Inicio.FechaUltimo_Ingreso = datos.FechaTrabajo.ToString("dd/MM/yyyy")
            AutoIngreso.YaIngreso = True

            Me.Parametros = respParametros.Item2
            Me.Servidor = SqlServidor
            Me.Instancia = SqlInstancia

            ' Server details are shown even on success, as a five-second notice.
            If TokenResponse.Item1.Detalle.Count > 0 Then PeldenixNotificacion.Mostrar(TokenResponse.Item1.DetalleTexto(), "Notificacion de SAMIT", 5, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)

            ' The token result is handed to whoever opened the window.
            PeldenixVentana.Cerrar(TokenResponse.Item2, Me)
        Catch ex As Exception
            ' Any exception becomes a red notice and the window closes.
            Abandonar(ex.Message)
        End Try
    End Function

End Class
