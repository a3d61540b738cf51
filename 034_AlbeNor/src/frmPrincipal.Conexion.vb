' Connects and disconnects the main control through its connect button, whose Tag string
' ("DESCONECTADO" or "CONECTADO") holds the state that picks the branch. Connecting runs login,
' then a fixed sequence: refresh local data, adjust SQL compatibility, validate database fields,
' update transactions, sync tables from the server and load inventory parameters. Each slow step
' is awaited on a background task while the loading overlay's text reports progress. Shared state
' such as Parametros, ocupadoConectando, Conectado and PeldenixModulo.conectado is updated along
' the way. Helpers flash the network icon, check the server date and load license data.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports BelneLio.General
Imports SolvoTra
Imports BelveRo
Imports PeldenixOffline
Imports MelnoLia
Imports AlbeNor.Utiles
Imports AlbeNor.Utils
Imports AlbeNor.Commands


Partial Public Class frmPrincipal
    Inherits UserControl

    ''' <summary>
    ''' Flashes the network icon by inverting its colors for 200 ms, then setting the given color as
    ''' background; any exception is swallowed.
    ''' </summary>
    Private Async Sub AnimateLanIcon(color As Brush)
        Try
            fondoRed.Background = Brushes.White
            iconRed.Foreground = color
            ' The pause runs on the thread pool, so the UI thread keeps responding while the icon
            ' shows its inverted colors.
            Await Task.Run(Sub() System.Threading.Thread.Sleep(200))
            fondoRed.Background = color
            iconRed.Foreground = Brushes.White
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when a company is logged in and its parameters ask for the sales date to be
    ''' checked against the server. The office code is sent only when control is not company-wide;
    ''' otherwise idOficina stays 0. The token is then renewed, and a failed renewal is shown as an
    ''' error.
    ''' </summary>
    Private Async Sub ValidarFechaServidor()
        If IsNothing(Parametros.EmpresaIngreso) = False Then
            If Parametros.EmpresaIngreso.EmpresaParametrosGenerales.CtrlFecVentasFecServ Then
                Dim idOficina As Integer = 0
                If Parametros.EmpresaIngreso.EmpresaParametrosGenerales.CtrlFecVentasEmpresa = False Then
                    idOficina = Parametros.OficinaIngreso.Codigo
                End If
                Await Task.Run(Function() ApiFacturacion.ValidarFechaServidor(idOficina))
                Dim RespToken = Await RenovarToken()
                If RespToken.Resultado <> ApiEstado.OK Then PeldenixMensaje.Mostrar(RespToken.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub BtnConectar_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Any other Tag value skips both branches and only reaches ValidarBotonConectar.
            If btnConectar.Tag = "DESCONECTADO" Then
                ocupadoConectando = True
                AnimatePanelInfo(0, TimeSpan.FromMilliseconds(200))
                AnimateLogo(0, TimeSpan.FromMilliseconds(300))
                btnConectar.IsEnabled = False
                ' Login runs synchronously with the button disabled; a Nothing result skips all
                ' initialization, yet the timers below still start.
                Dim respToken As ResponseToken = LoginController.EjecutarLogin(Me)
                btnConectar.IsEnabled = True
                VentanaActual.Activate()
                VentanaActual.Focus()
                If IsNothing(respToken) = False Then
                    ' Not awaited, so the date check runs alongside the steps that follow.
                    ValidarFechaServidor()
                    If respToken.CierreDefinitivo Then
                        AdvertenciaCierre()
                    End If
                    ' A failure while renewing local data is fatal: the overlay is removed, the
                    ' message is shown and the process exits with code 0.
                    Try
                        PeldenixCargando.SetCargando(Me, "Inicializando Datos Locales PELDENIX...")
                        RenovarDatosLocales()
                        PeldenixCargando.RemoveCargando(Me)
                    Catch ex As Exception
                        PeldenixCargando.RemoveCargando(Me)
                        MessageBox.Show(ex.Message & " " & vbCrLf & "El Programa se Cerrara")
                        Environment.Exit(0)
                    End Try

                    PeldenixCargando.SetCargando(Me, "Precargando Parametros Sistema...")
                    Await Task.Run(Function() ApiGeneral.CambiarCompatibilidadSQL())
                    PeldenixCargando.SetText("Validando Campos Base de Datos...", Me)
                    Await Task.Run(Function() ApiGeneral.ValidarCampos(False))
                    PeldenixCargando.SetText("Actualizando Transacciones del Sistema...", Me)
                    Dim resp = Await Task.Run(Function() ApiGeneral.ActualizarTransacciones())
                    If resp.Resultado <> ApiEstado.OK Then
                        PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error al actualizar Transacciones", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If

                    PeldenixCargando.SetText("Sincronizando Datos desde el Servidor...", Me)
                    ' The stop flag is cleared before synchronization starts.
                    PeldenixModulo.DetenerSicronizacion = False
                    Await Task.Run(Function() PeldenixModulo.ConsultarTablas(Nothing, False, True, Nothing))

                    PeldenixCargando.SetText("Precargando Parametros Inventario (Configuracion)...", Me)
                    Dim respParam = Await Task.Run(Function() PeldenixModulo.GetParametrosGenerales(0))
                    ' Inventory parameters are replaced only on an OK result; otherwise the
                    ' previous value stays.
                    If respParam.Item1.Resultado = ApiEstado.OK Then
                        Parametros.ParametrosInventario = respParam.Item2
                    End If

                    btnSeguridad.Visibility = Visibility.Visible
                    MostrarDatosIngreso(True)

                    ' A menu panel setting of "3" loads the modules into the top bar instead of
                    ' the default menu.
                    If RegistroWindows.Inicio.TipoPanelMenus = "3" Then
                        CargarModulosUsuarioBarraSuperior()
                    Else
                        CargarModulosUsuario()
                    End If

                    ' The Tag changes only after the menus are loaded, so an exception earlier
                    ' leaves it "DESCONECTADO" and the next click tries to connect again.
                    btnConectar.Tag = "CONECTADO"
                    ValidarTransacciones()
                    ConsultarModoPrimo()
                    Conectado = True
                    cargarDatosLicencia()
                    PeldenixModulo.conectado = True

                    'Cargar la Vista de los detalles del plan de facturacion
                    CargarFormDetallesPlan()

                    VerificarNotasVersionAlConectar()

                    PeldenixCargando.RemoveCargando(Me)
                End If
                AnimateLogo(1200, TimeSpan.FromMilliseconds(300))
                ocupadoConectando = False

                TimerBusquedaCartera.Start()
                TimerAvisoAuditoria.Start()
                RefrescarAvisoAuditoria()
            ElseIf btnConectar.Tag = "CONECTADO" Then
                Await Desconectar()
            End If
            ValidarBotonConectar()
        Catch ex As Exception
            ' Clears the overlay and the busy flag so a failed step does not leave the control
            ' locked.
            PeldenixCargando.RemoveCargando(Me)
            ocupadoConectando = False
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only acts in cloud mode. A license whose Guid is blank or whitespace clears LicenciaActual
    ''' to Nothing. The caller does not await this method.
    ''' </summary>
    Private Async Sub cargarDatosLicencia()
        If VelraRo.Helper.CloudModoActivo Then
            Dim consultaLicencia = Await Task.Run(Function() Seguridad.Seguridad.GetLicenciaConsulta(Parametros.EmpresaIngreso.LicenciaPeldenix).Item2)
            If Not String.IsNullOrWhiteSpace(consultaLicencia.Guid) Then
                Parametros.LicenciaActual = consultaLicencia
            Else
                Parametros.LicenciaActual = Nothing
            End If
        End If
    End Sub

End Class
