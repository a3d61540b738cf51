' A WPF login step that picks a company, office, role and working date from the loaded parameters,
' then authenticates that choice against the server. Choosing a company fills the office list, and
' choosing an office fills the role list. Each of the three prefers the value saved in the Windows
' registry from the last login and falls back to the first item. When auto-login is enabled and
' all three are chosen on load, a countdown runs the connect handler unless a key or mouse press
' cancels it. A successful login saves the choices back to the registry and closes the window with
' the server's data.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo

Public Class frmConexionParams
    Public Property ParametrosActual As ResponseParametros
    Public Property Servidor As String
    Public Property Instancia As String
    Public Property Usuario As String
    Public Property Clave As String
    Public Property IdLicencia As String

    ''' <summary>
    ''' Countdown for auto-login; it is kept in a field so the cancel handlers can stop it.
    ''' </summary>
    Private CuentaRegresiva As CuentaRegresivaAutoIngreso
    ''' <summary>
    ''' Set only when the countdown fires the connect handler, so that a failed login can call
    ''' AutoIngreso.Omitir; it is cleared at the end of every connect attempt.
    ''' </summary>
    Private EnIngresoAutomatico As Boolean


    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaEmpresa()
        btnVerCartera.Visibility = Visibility.Collapsed
        txbEmpresa.ListaDatos = ParametrosActual.Empresas
        txbFechaTrabajo.ValordelControl = Date.Now
        CargarEmpresaDelRegistro()


        imageSamit.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/LogoSamitFlat.png", UriKind.Relative))
        iconPersonKey.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/Login_32x32.png", UriKind.Relative))
        lbDatosIngreso.Text = $"Usuario: {Usuario}"
        CargarCheckIngresoAutomatico()

        ' IniciarIngresoAutomatico reads the company, office and role selections, so it runs after
        ' the company has been preselected.
        txbEmpresa.Enfocar()
        IniciarIngresoAutomatico()
    End Sub

    ''' <summary>
    ''' Does nothing when there are no companies. Otherwise it selects the registry company, or the
    ''' first company when the registry is blank or names a company no longer in the list.
    ''' </summary>
    Private Sub CargarEmpresaDelRegistro()
        If IsNothing(ParametrosActual.Empresas) OrElse ParametrosActual.Empresas.Count = 0 Then Return
        Dim empresas = ParametrosActual.Empresas
        Dim empresaRegistro As String = RegistroWindows.Inicio.Empresa_Ingreso
        If String.IsNullOrWhiteSpace(empresaRegistro) Then
            txbEmpresa.ValordelControl = GetEmpresaIdentifier(empresas.First)
            Return
        End If

        If Not empresas.Exists(Function(em) GetEmpresaIdentifier(em) = empresaRegistro) Then
            txbEmpresa.ValordelControl = GetEmpresaIdentifier(empresas.First)
            Return
        End If
        txbEmpresa.ValordelControl = empresaRegistro
    End Sub

    ''' <summary>
    ''' In cloud mode a company is identified by CodigoName, matching the PropiedadValor set in
    ''' CrearGrillaEmpresa; otherwise it uses Codigo. forceNotCloud always gives Codigo.
    ''' </summary>
    Private Function GetEmpresaIdentifier(empresa As ResponseParamEmpresa, Optional forceNotCloud As Boolean = False) As String
        If forceNotCloud Then
            Return empresa.Codigo
        Else
            If Helper.CloudModoActivo Then Return empresa.CodigoName
            Return empresa.Codigo
        End If
    End Function
    Private Sub TxbEmpresa_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' The portfolio button belongs only to a failed login for the current company, so any
        ' company change hides it.
        btnVerCartera.Visibility = Visibility.Collapsed
        If IsNothing(txbEmpresa.ItemSeleccionado) = False Then
            Dim empresa = DirectCast(txbEmpresa.ItemSeleccionado, ResponseParamEmpresa)
            txbOficina.ListaDatos = empresa.Oficinas
            ' With no offices, the office list is replaced but no office value is set.
            If Not IsNothing(empresa.Oficinas) AndAlso empresa.Oficinas.Count > 0 Then
                If Not String.IsNullOrWhiteSpace(RegistroWindows.Inicio.Oficina_Ingreso) Then
                    If empresa.Oficinas.Exists(Function(O) O.Codigo = RegistroWindows.Inicio.Oficina_Ingreso) = False Then
                        txbOficina.ValordelControl = empresa.Oficinas.First.Codigo
                    Else
                        txbOficina.ValordelControl = RegistroWindows.Inicio.Oficina_Ingreso
                    End If
                Else
                    txbOficina.ValordelControl = empresa.Oficinas.First.Codigo
                End If
            End If
            ' When the working date must follow the sales date, it is locked here and its value
            ' comes from the office in TxbOficina_CambioValor. Otherwise it resets to today and
            ' stays editable.
            If empresa.ParametrosGenerales.CtrlFecVentasFecTrabajo Then
                txbFechaTrabajo.SoloLectura = True
            Else
                txbFechaTrabajo.ValordelControl = Date.Now
                txbFechaTrabajo.SoloLectura = False

            End If
        Else
            txbOficina.ListaDatos = Nothing
        End If
    End Sub

    Private Sub TxbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        If IsNothing(txbOficina.ItemSeleccionado) = False Then
            Dim oficina = DirectCast(txbOficina.ItemSeleccionado, ResponseParamOficina)
            txbRol.ListaDatos = oficina.Roles
            ' Picks the registry role if this office has it, or else the first role. For example,
            ' a registry role missing from this office selects Roles(0).
            If oficina.Roles.Count > 0 Then
                Dim rolRegistro As String = RegistroWindows.Inicio.Rol_Ingreso
                If Not String.IsNullOrWhiteSpace(rolRegistro) Then
                    If oficina.Roles.Exists(Function(R) R.Codigo = rolRegistro) Then
                        txbRol.ValordelControl = rolRegistro
                    Else
                        txbRol.ValordelControl = oficina.Roles.Item(0).Codigo
                    End If
                Else
                    txbRol.ValordelControl = oficina.Roles.Item(0).Codigo
                End If
            End If
            Dim empresa = DirectCast(txbEmpresa.ItemSeleccionado, ResponseParamEmpresa)
            If Not IsNothing(empresa) Then
                ' This overwrites FechaVentas on the office object held in ParametrosActual. When
                ' both flags are set, the working date therefore shows today and is read-only.
                If empresa.ParametrosGenerales.CtrlFecVentasFecServ Then
                    oficina.FechaVentas = Date.Now
                End If
                If empresa.ParametrosGenerales.CtrlFecVentasFecTrabajo Then
                    txbFechaTrabajo.ValordelControl = oficina.FechaVentas
                End If
            End If

        Else
            txbRol.ListaDatos = Nothing
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub CargarCheckIngresoAutomatico()
        ' Fingerprint login turns auto-login off and locks the checkbox, whatever the registry
        ' says.
        If AutoIngreso.IngresoConHuella Then
            chkIngresoAutomatico.IsChecked = False
            chkIngresoAutomatico.IsEnabled = False
            chkIngresoAutomatico.ToolTip = "El ingreso automático no está disponible cuando se ingresa con huella."
        Else
            chkIngresoAutomatico.IsChecked = RegistroWindows.IngresoAutomatico.Activo
        End If
    End Sub

#Region "Ingreso Automático"

    ''' <summary>
    ''' The countdown starts only when auto-login is enabled and the company, office and role are
    ''' all chosen; otherwise the panel stays hidden.
    ''' </summary>
    Private Sub IniciarIngresoAutomatico()
        Dim empresaSeleccionada As Boolean = Not IsNothing(txbEmpresa.ItemSeleccionado)
        Dim oficinaSeleccionada As Boolean = Not IsNothing(txbOficina.ItemSeleccionado)
        Dim rolSeleccionado As Boolean = Not String.IsNullOrWhiteSpace(txbRol.ValordelControl)
        If Not AutoIngreso.Habilitado() OrElse Not empresaSeleccionada OrElse Not oficinaSeleccionada OrElse Not rolSeleccionado Then Return

        pnlIngresoAutomatico.Visibility = Visibility.Visible

        ' The arguments are 2, a callback that writes the remaining count into the label, the
        ' routine that performs the login, and a callback that hides the panel.
        CuentaRegresiva = New CuentaRegresivaAutoIngreso(
            2,
            Sub(restantes) lbIngresoAutomatico.Text = $"Conectando en {restantes} s",
            AddressOf EjecutarIngresoAutomatico,
            Sub() pnlIngresoAutomatico.Visibility = Visibility.Collapsed
        )
        CuentaRegresiva.Iniciar()
    End Sub
    Private Sub EjecutarIngresoAutomatico()
        pnlIngresoAutomatico.Visibility = Visibility.Collapsed
        EnIngresoAutomatico = True
        BtnConectar_Click(btnConectar, New RoutedEventArgs)
    End Sub
    ''' <summary>
    ''' The Activa check leaves an already finished or cancelled countdown untouched.
    ''' </summary>
    Private Sub CancelarIngresoAutomatico()
        If Not IsNothing(CuentaRegresiva) AndAlso CuentaRegresiva.Activa Then
            CuentaRegresiva.Cancelar()
        End If
    End Sub
    Private Sub BtnCancelarAutomatico_Click(sender As Object, e As RoutedEventArgs)
        CancelarIngresoAutomatico()
    End Sub
    ''' <summary>
    ''' Preview events tunnel from the control down to its children, so any key or mouse press
    ''' inside the form stops a pending auto-login before the child control sees it.
    ''' </summary>
    Private Sub UserControl_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        CancelarIngresoAutomatico()
    End Sub

    Private Sub UserControl_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs)
        CancelarIngresoAutomatico()
    End Sub

#End Region

    ''' <summary>
    ''' In cloud mode the value property and the first column both use CodigoName, so registry
    ''' values saved by GetEmpresaIdentifier match the listed items.
    ''' </summary>
    Private Sub CrearGrillaEmpresa()
        If Helper.CloudModoActivo Then
            txbEmpresa.PropiedadValor = "CodigoName"
        End If
        Dim listaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = IIf(Helper.CloudModoActivo, "CodigoName", "Codigo"), .Titulo = "Num", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 60},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Empresa", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True}
        }
        txbEmpresa.ColumnasBusqueda = listaColumnas
    End Sub

    Private Sub btnVerCartera_Click(sender As Object, e As RoutedEventArgs)
        ' Opens the portfolio URL through the shell, for example in the default browser. Marking
        ' the event handled stops it from routing further.
        Dim sInfo As New System.Diagnostics.ProcessStartInfo(Parametros.UrlConexionCartera)
        System.Diagnostics.Process.Start(sInfo)
        e.Handled = True
    End Sub
    Private Sub txbRol_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter jumps to the connect button only when the date is read-only. When the date is
            ' editable, the date field's own Enter handler makes that jump.
            If txbFechaTrabajo.SoloLectura Then
                Helpers.EnfocarControlAsync(btnConectar)

            End If
        End If

    End Sub
    Private Sub txbFechaTrabajo_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnConectar)
        End If
    End Sub
    Private Async Sub BtnConectar_Click(sender As Object, e As RoutedEventArgs)
        ' The button stays disabled while a request is pending, which blocks double submits. Every
        ' path, including validation failures, enables it again.
        btnConectar.IsEnabled = False
        Dim empresaSeleccionada = DirectCast(txbEmpresa.ItemSeleccionado, ResponseParamEmpresa)
        Dim oficinaSeleccionada = DirectCast(txbOficina.ItemSeleccionado, ResponseParamOficina)
        ' A company or office code that matches no item of its list leaves no selection.
        If IsNothing(empresaSeleccionada) OrElse IsNothing(oficinaSeleccionada) Then
            PeldenixMensaje.Mostrar("Seleccione la empresa y la oficina", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            btnConectar.IsEnabled = True
            Return
        End If
        ' An emptied or unreadable working date cannot be converted by CDate.
        If Not IsDate(txbFechaTrabajo.ValordelControl) Then
            PeldenixMensaje.Mostrar("Digite una fecha de trabajo válida", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            btnConectar.IsEnabled = True
            Return
        End If
        Dim rolSeleccionado = txbRol.ValordelControl
        Dim fechaSeleccionada = CDate(txbFechaTrabajo.ValordelControl)
        Dim terminal As String = Environment.MachineName
        Dim usuarioSistema As String = Environment.UserName
        ' The server receives the company's Numero in cloud mode, while the registry later stores
        ' CodigoName; outside cloud mode both use Codigo.
        Dim codigoEmpresa As Object = If(Helper.CloudModoActivo, empresaSeleccionada.Numero, empresaSeleccionada.Codigo)
        Dim newToken = New RequestToken With {.Servidor = Servidor, .SqlInstancia = Instancia, .GuidEmpresa = empresaSeleccionada.Guid, .Empresa = codigoEmpresa, .GuidOficina = oficinaSeleccionada.Guid, .Oficina = oficinaSeleccionada.Codigo, .Rol = rolSeleccionado, .FechaTrabajo = fechaSeleccionada, .Terminal = terminal, .UsuarioSys = usuarioSistema, .ValidarSesionesActivas = True}
        PeldenixCargando.SetCargando(Me, "Iniciando Sesion...")
        Try
            ' Authentication runs on a worker thread so the UI stays responsive, and execution
            ' resumes on the UI thread after Await. Item1 carries the status and details, and
            ' Item2 the session data.
            Dim resultado = Await Task.Run(Function() Seguridad.Seguridad.AutenticarConServidor(Usuario, Clave, newToken))
            PeldenixCargando.RemoveCargando(Me)
            If resultado.Item1.Resultado = ApiEstado.OK Then
                ' Registry values and session globals are written only after an OK result, so a
                ' failed attempt leaves the previous choices in place.
                Parametros.DatosSesionToken = newToken
                Parametros.ConfiguracionElectronica = resultado.Item2.ConfiguracionElectronica
                RegistroWindows.Inicio.Empresa_Ingreso = GetEmpresaIdentifier(empresaSeleccionada)
                RegistroWindows.Inicio.Oficina_Ingreso = oficinaSeleccionada.Codigo
                RegistroWindows.Inicio.Rol_Ingreso = rolSeleccionado
                ' The last working date is stored as text in day/month/year form.
                RegistroWindows.Inicio.FechaUltimo_Ingreso = fechaSeleccionada.ToString("dd/MM/yyyy")
                AutoIngreso.Persistir(chkIngresoAutomatico.IsChecked)
                AutoIngreso.YaIngreso = True

                Parametros.ParametrosIngreso = ParametrosActual
                If resultado.Item1.Detalle.Count > 0 Then
                    PeldenixNotificacion.Mostrar(resultado.Item1.DetalleTexto, "Notificacion de SAMIT", 5, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
                End If

                PeldenixVentana.Cerrar(resultado.Item2, Me)
            Else
                If EnIngresoAutomatico Then
                    AutoIngreso.Omitir()
                End If

                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                ' When the server has no files for the chosen date, the date field is unlocked so
                ' another date can be typed.
                If resultado.Item1.DetalleTexto.ToLower.Contains("no existe archivos para la fecha seleccionada") Then
                    txbFechaTrabajo.SoloLectura = False
                End If
                ' A payment message shows the portfolio button, which the next company change
                ' hides again.
                If resultado.Item1.DetalleTexto.ToUpper().Contains("FALTA DE PAGO") Then btnVerCartera.Visibility = Visibility.Visible
            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            MessageBox.Show(ex.Message)
        End Try
        ' These resets also run after a successful close and after an exception, so the next
        ' attempt starts with manual login state and focus on the company field.
        btnConectar.IsEnabled = True
        EnIngresoAutomatico = False
        txbEmpresa.Enfocar()
    End Sub

End Class
