Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports Newtonsoft.Json
Imports VelraRo

''' <summary>
''' Dialog that validates a user against the API and closes itself through PeldenixVentana.Cerrar,
''' passing a JSON string on a successful login or Nothing when the close button is used.
''' </summary>
Public Class frmConexionLogin

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' In cloud mode the server fields are hidden but still filled from the cloud parameters,
        ' because BtnSiguiente_Click and BtnIngresoHuella_Click read their values from these
        ' controls. The window is resized and recentred to fit the collapsed layout.
        If Helper.CloudModoActivo Then
            ' Modo CLOUD: los campos de servidor API y SQL no se usan, se toman automaticamente de los parametros.
            txbApiServidor.Visibility = Visibility.Collapsed
            txbInstancia.Visibility = Visibility.Collapsed
            btnIngresoHuella.Visibility = Visibility.Collapsed
            PeldenixVentana.SetAltoVentana(Me, 250)
            PeldenixVentana.SetAnchoVentana(Me, 500)
            PeldenixVentana.CentrarVentana(Me)
            txbApiServidor.ValordelControl = Parametros.CloudApiUrl
            txbInstancia.ValordelControl = Parametros.CloudSqlServer
        ElseIf Parametros.ModoEmpresaActivo Then
            ' Editable company mode prefers the values saved in the registry and falls back to the
            ' company parameters only when a saved value is blank or whitespace. For example, an
            ' empty saved API address with a stored instance keeps the stored instance and takes
            ' Parametros.EmpresaApiUrl.
            If Parametros.ModoEmpresaEditable Then
                ' Mostrar pero pre-llenado y editable
                Dim apiGuardada As String = RegistroWindows.Inicio.ApiServidor
                Dim instanciaGuardada As String = RegistroWindows.Inicio.Servidor
                txbApiServidor.ValordelControl = If(String.IsNullOrWhiteSpace(apiGuardada), Parametros.EmpresaApiUrl, apiGuardada)
                txbInstancia.ValordelControl = If(String.IsNullOrWhiteSpace(instanciaGuardada), Parametros.EmpresaSqlServer, instanciaGuardada)
            Else
                ' Mostrar bloqueado - toma siempre de los parametros
                txbApiServidor.ValordelControl = Parametros.EmpresaApiUrl
                txbInstancia.ValordelControl = Parametros.EmpresaSqlServer
                txbApiServidor.SoloLectura = True
                txbInstancia.SoloLectura = True
            End If
        Else
            ' Outside cloud and company modes, the fields show the registry values as they were
            ' last saved by a successful login.
            txbApiServidor.ValordelControl = RegistroWindows.Inicio.ApiServidor
            txbInstancia.ValordelControl = RegistroWindows.Inicio.Servidor
        End If
        ' The last user is prefilled, so focus goes straight to the password box. The portfolio
        ' button starts hidden and appears only after a payment-related rejection.
        txbUsuario.ValordelControl = RegistroWindows.Inicio.UsuarioIngresa
        imagePeldenix.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/LogoPeldenixFlat.png", UriKind.Relative))
        iconPersonKey.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/Login_32x32.png", UriKind.Relative))
        btnVerCartera.Visibility = Visibility.Collapsed
        txbContraseña.Enfocar()
    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' When the instance field is editable, the event is cancelled and the server list dialog is
    ''' shown instead; a non-Nothing result replaces the field text. When the field is read-only,
    ''' the event is left as it is.
    ''' </summary>
    Private Sub TxbInstancia_AbriendoBusqueda(ByVal sender As Object, ByVal e As CancelEventArgs)
        If Not txbInstancia.SoloLectura Then
            e.Cancel = True
            Dim resp As Object = PeldenixVentana.Mostrar(New frmConexionInstancias, "Lista de Servidores", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
            If Not IsNothing(resp) Then
                txbInstancia.ValordelControl = resp.ToString
            End If
        End If
    End Sub

    Private Sub TxbApiServidor_AbriendoBusqueda(sender As Object, e As CancelEventArgs)
        If Not txbApiServidor.SoloLectura Then
            e.Cancel = True
            Dim resp As Object = PeldenixVentana.Mostrar(New frmConexionInstancias With {.ServidorWeb = True}, "Lista de Servidores WEB", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
            If Not IsNothing(resp) Then
                txbApiServidor.ValordelControl = resp.ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter only moves focus to the continue button; it does not start the login.
    ''' </summary>
    Private Sub txbContraseña_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnSiguiente)
        End If
    End Sub

    Private Sub btnVerCartera_Click(sender As Object, e As RoutedEventArgs)
        Process.Start(New ProcessStartInfo(Parametros.UrlConexionCartera))
        e.Handled = True
    End Sub

    Private Async Sub BtnSiguiente_Click(sender As Object, e As RoutedEventArgs)
        Dim apiServer = txbApiServidor.ValordelControl
        Dim instancia = txbInstancia.ValordelControl
        Dim usuario = txbUsuario.ValordelControl
        Dim contraseña = txbContraseña.ValordelControl
        Try
            Await ContinuarLogin(apiServer, instancia, usuario, contraseña)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when a cloud user is blocked or an exception is caught. Neither caller in
    ''' this class uses the result. The Finally block re-enables the continue button on every path.
    ''' </summary>
    Private Async Function ContinuarLogin(apiServer As String, instancia As String, usuario As String, contraseña As String, Optional porHuella As Boolean = False) As Task(Of Boolean)
        Me.btnSiguiente.IsEnabled = False
        Try
            Dim domain As String = ""
            Dim server As String = ""
            ' For "HOST\INST", domain becomes "HOST" and server becomes "INST". Without a
            ' backslash, the whole text is the domain and server stays empty.
            If instancia.Contains("\") Then
                Dim split = instancia.Split("\"c)
                domain = split(0)
                server = split(1)
            Else
                domain = instancia
            End If
            Dim host As String = Environment.MachineName
            Dim user As String = Environment.UserName
            PeldenixCargando.SetCargando(Me, "Validando Credenciales...")
            Api.InicializarApi(apiServer)
            ' The credential call runs on a worker thread so the loading overlay stays responsive.
            ' Item1 carries the status and Item2 carries the user parameters.
            Dim respuestas = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetParametrosUsuario(usuario, contraseña, domain, server, host, user, False, False))
            PeldenixCargando.RemoveCargando(Me)
            If respuestas.Item1.Resultado = ApiEstado.OK Then
                ' Bloqueo de usuarios CLOUD fuera del depurador cuando no esta activo el modo CLOUD
                If Not Debugger.IsAttached And respuestas.Item2.EsUsuarioCloud And Not Helper.CloudModoActivo Then
                    AlbeNor.PeldenixMensaje.Mostrar("Usuario no disponible para ingresar por medio de esta Version del Aplicativo", "Error al Validar Credenciales", MessageBoxButton.OK, MessageBoxImage.Error)
                    txbApiServidor.Enfocar()
                    Return False
                End If
                ' The session key stores the password as typed before contraseña is overwritten
                ' with the value returned by the API on the following lines.
                AutoIngreso.ClaveSesion = contraseña
                AutoIngreso.IngresoConHuella = porHuella
                usuario = respuestas.Item2.Login
                contraseña = respuestas.Item2.Clave
                ' Server values are persisted to the registry unless company mode is active and
                ' locked, in which case the parameters always supply them.
                If Not Parametros.ModoEmpresaActivo OrElse Parametros.ModoEmpresaEditable Then
                    RegistroWindows.Inicio.ApiServidor = apiServer
                    RegistroWindows.Inicio.Servidor = instancia
                End If
                RegistroWindows.Inicio.UsuarioIngresa = usuario
                SocketSolicitaTransaccion.UsuarioIngresa = usuario
                ' The caller receives one JSON object containing the API parameters, the domain
                ' (as servidor), the instance part (as instancia), and the returned login and key.
                PeldenixVentana.Cerrar(JsonConvert.SerializeObject(New With {.parametros = respuestas.Item2, .servidor = domain, .instancia = server, .usuario = usuario, .clave = contraseña}), Me)
            Else
                Dim mensaje = respuestas.Item1.DetalleTexto()
                AlbeNor.PeldenixMensaje.Mostrar(mensaje, "Error al Validar Credenciales", MessageBoxButton.OK, MessageBoxImage.Error)
                txbApiServidor.Enfocar()
                ' The comparison is done on the upper-cased message, so any casing of "falta de
                ' pago" reveals the portfolio button.
                If mensaje.ToUpper.Contains("FALTA DE PAGO") Then
                    btnVerCartera.Visibility = Visibility.Visible
                End If
            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error al Validar Credenciales", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            Me.btnSiguiente.IsEnabled = True
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loads every registered fingerprint for the instance and lets frmHuella match one in
    ''' multi-validation mode. The matched Huella's Tercero becomes the user, the typed fields are
    ''' cleared, and the shared login path runs with porHuella set to True.
    ''' </summary>
    Private Async Sub BtnIngresoHuella_Click(sender As Object, e As RoutedEventArgs)
        Dim apiServer = txbApiServidor.ValordelControl
        Dim instancia = txbInstancia.ValordelControl
        Api.InicializarApi(apiServer)
        Dim massiveReading = VelraRo.Seguridad.Seguridad.GetHuellasUsuarios(instancia)
        If massiveReading.Item1.Resultado = ApiEstado.OK Then
            Dim huellas = massiveReading.Item2
            If huellas.Count > 0 Then
                Dim resultadoIngreso = PeldenixVentana.Mostrar(New frmHuella() With {.Modo = frmHuella.ModoFuncionamiento.ValidacionMultiple, .ListaHuellas = huellas}, "Ingreso con Huella", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
                If Not IsNothing(resultadoIngreso) Then
                    Dim usuarioEntrante = CType(resultadoIngreso, Huella)
                    txbUsuario.ValordelControl = ""
                    txbContraseña.ValordelControl = ""
                    Await ContinuarLogin(apiServer, instancia, usuarioEntrante.Tercero, "fingerKey", True)
                Else
                    AlbeNor.PeldenixMensaje.Mostrar("ERROR en la validacion", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                AlbeNor.PeldenixMensaje.Mostrar("No hay huellas registradas en el sistema", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            AlbeNor.PeldenixMensaje.Mostrar(massiveReading.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

End Class
