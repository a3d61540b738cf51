' This partial class drives the main menu's startup state and its recurring notices. On load it
' resets the menu to a disconnected look and plays the logo and info-panel animations around a
' one-second pause. It then chooses images, wires the search, session, portfolio and audit timers,
' and starts the session timer. Each notice fetches its data on a pool thread and updates the UI
' after the Await. Portfolio data is kept in a field once a fetch succeeds, so later calls reuse
' it.
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Data.SqlClient
Imports System.Drawing.Text
Imports System.Net.Sockets
Imports System.Runtime.ExceptionServices
Imports System.Security
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Threading.CancellationTokenSource
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interop
Imports System.Windows.Ink
Imports System.Windows.Media
Imports System.Windows.Threading
Imports DevExpress.Utils.CommonDialogs
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Extensions
Imports DevExpress.Xpo.DB
Imports DPUruNet
Imports MaterialDesignColors
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json
Imports Ookii.Dialogs.Wpf
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor.MsgBox
Imports AlbeNor.Reportes
Imports SecuGen.FDxSDKPro.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports DevExpress.Data.PivotGrid
Imports DevExpress.Utils.Filtering.Internal
Imports DevExpress.Xpo.Helpers
Imports System.Windows.Ink.Stroke
Imports System.Windows.Media.Imaging
Imports System.Windows.Controls.Primitives
Imports System.Windows.Documents
Imports DevExpress.DataAccess.Native.Web
Imports DevExpress.Utils.DirectXPaint
Imports DevExpress.Utils.Frames
Imports DevExpress.Spreadsheet
Imports DevExpress.Xpo.DB.Helpers
Imports DevExpress.Xpo.DB.ExpressionEvaluatorCore
Imports BelneLio
Imports PeldenixOffline
Imports DevExpress.CodeParser
Imports DevExpress.Xpo.DB.Metadata.Helpers
Imports System.Windows.Media.Effects
Imports MelnoLia
Imports DevExpress.Pdf.Native
Imports DevExpress.Mvvm.Native

Partial Public Class frmPrincipal
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' This is shared so any caller can refresh the notice on the menu currently in use, and it
    ''' does nothing when there is none. The button shows only when the user holds at least one of
    ''' the two transactions and the counts allowed by those transactions sum to more than zero.
    ''' </summary>
    Public Shared Async Sub RefrescarAvisoAuditoria()
        Dim menu As frmPrincipal = MenuPrincipalActual
        If IsNothing(menu) Then Exit Sub
        Try
            ' Each flag decides whether its count is used later, so a count for a transaction the
            ' user lacks is treated as zero.
            Dim esResponsable As Boolean = PermisoSistema.TransaccionAutorizada(3959, False)
            Dim esCierre As Boolean = PermisoSistema.TransaccionAutorizada(3958, False)

            If Not esResponsable AndAlso Not esCierre Then
                menu.btnAvisoAuditoria.Visibility = Visibility.Collapsed
                Exit Sub
            End If

            ' After the Await the code resumes on the UI thread, which is why the button can be
            ' changed directly.
            Dim pendientes = Await Task.Run(Function() ApiAuditoria.GetPendientesAuditoria())

            ' A missing status object or a non-OK result hides the button instead of leaving old
            ' counts on screen.
            If IsNothing(pendientes.Item1) OrElse pendientes.Item1.Resultado <> ApiEstado.OK Then
                menu.btnAvisoAuditoria.Visibility = Visibility.Collapsed
                Exit Sub
            End If

            Dim porResponder As Integer = If(esResponsable, pendientes.Item2.PorResponder, 0)
            Dim porCerrar As Integer = If(esCierre, pendientes.Item2.PorCerrar, 0)

            ' For example, a responsible user without closing permission, with 2 to answer and 4
            ' to close, gets 2 + 0 = 2, and the button reads "Auditoría: 2 por responder".
            If porResponder + porCerrar = 0 Then
                menu.btnAvisoAuditoria.Visibility = Visibility.Collapsed
                Exit Sub
            End If

            Dim partes As New List(Of String)
            If porResponder > 0 Then partes.Add($"{porResponder} por responder")
            If porCerrar > 0 Then partes.Add($"{porCerrar} por cerrar")

            'Modo priorizado y texto del botón
            menu.ModoAvisoAuditoria = If(porResponder > 0, "RESPONDER", "CERRAR")
            ' The parts are joined with a comma, so 3 and 1 give "Auditoría: 3 por responder, 1
            ' por cerrar".
            menu.btnAvisoAuditoria.Content = $"Auditoría: {String.Join(", ", partes)}"
            menu.btnAvisoAuditoria.Visibility = Visibility.Visible
        Catch ex As Exception
            'Si falla el aviso, se oculta el botón para no entorpecer el Menú Principal
            menu.btnAvisoAuditoria.Visibility = Visibility.Collapsed
        End Try
    End Sub

    ''' <summary>
    ''' This puts the menu in its disconnected starting state: the side bar, search and access
    ''' panels are hidden, the side bar is disabled, the buttons are cleared, and only the
    ''' background image is showing.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        DevExpress.Xpf.Grid.DataControlBase.AllowInfiniteGridSize = True
        Dim zoom As String = RegistroWindows.Inicio.FactorAumentoVentanas
        If Not String.IsNullOrWhiteSpace(zoom) Then
            ' A zoom factor is applied only when one is stored.
            SelectCbx(cbxZoom, zoom)

        End If
        pnlSideBar.Visibility = Visibility.Collapsed
        btnBuscar.Visibility = Visibility.Collapsed
        mainPanel.Margin = New Thickness(0, 0, 0, 0)
        efectoLogoPeldenix.Opacity = 0.5
        btnConectar.Tag = "DESCONECTADO"
        ' The Tag is set before this call, so the validation sees the disconnected state.
        ValidarBotonConectar()
        pnlSideBar.IsEnabled = False
        pnlBotones.Children.Clear()
        pnlImagen.Visibility = Visibility.Visible
        pnlFormularios.Visibility = Visibility.Hidden
        pnlContenedorAccesos.Visibility = Visibility.Collapsed

        AnimatePanelInfo(0, TimeSpan.FromMilliseconds(200))
        AnimateLogo(0, TimeSpan.FromMilliseconds(100))
        ' The sleep runs on a pool thread so the UI stays responsive while the first pair of
        ' animations plays. The second pair starts once the sleep ends.
        Await Task.Run(Sub()
                           Thread.Sleep(1000)
                       End Sub)
        AnimateLogo(1200, TimeSpan.FromMilliseconds(300))
        AnimatePanelInfo(100, TimeSpan.FromMilliseconds(200))

        ' With no stored menu panel type, the exit button is shifted and the parameters badge is
        ' shown in red.
        If String.IsNullOrWhiteSpace(RegistroWindows.Inicio.TipoPanelMenus) Then
            btnSalir.Margin = New Thickness(20, 0, 0, 0)
            parametrosBadge.BadgeBackground = New SolidColorBrush(ColorConverter.ConvertFromString("#FF0000"))
            parametrosBadge.Badge = "ㅤ"
        End If

        Focus()
        btnConectar.Focus()
        iconoPeldenix.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/LogoPeldenixFlat_70x70.png", UriKind.Relative))

        If VelraRo.Helper.CloudModoActivo Then
            imgFondo.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Logo_Cloud_Izquierda.png", UriKind.Relative))
        Else
            imgFondo.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Fondo_PeldenixFlat.png", UriKind.Relative))
        End If

        TimerBusquedaGeneral.Interval = TimeSpan.FromMilliseconds(300)
        AddHandler TimerBusquedaGeneral.Tick, AddressOf timerBuscaGeneral

        AddHandler TimerApp.Tick, AddressOf DispatcherTimer_Tick
        ' The interval is NotasVersionTamanoPagina seconds. Only this timer is started here; the
        ' portfolio and audit timers get their handlers and intervals but are not started.
        TimerApp.Interval = New TimeSpan(0, 0, NotasVersionTamanoPagina)
        TimerApp.Start()

        AddHandler TimerBusquedaCartera.Tick, AddressOf DispatcherTimerCartera_Tick
        TimerBusquedaCartera.Interval = New TimeSpan(0, 0, 1, 0)

        ' RefrescarAvisoAuditoria is an Async Sub, so the tick returns without waiting for the
        ' refresh.
        AddHandler TimerAvisoAuditoria.Tick, Sub() RefrescarAvisoAuditoria()
        TimerAvisoAuditoria.Interval = New TimeSpan(0, 0, 5, 0)

        ActualizarTextoSalir()
        ' A due time of five minutes and a period of -1 make this timer fire once unless it is
        ' changed again.
        tmrMouseCapture.Change(5 * 60000, -1)
        AddHandler PeldenixNotificacion.VerEstadoCartera, AddressOf VerEstadoCartera

        ValidarVersionWindows()

    End Sub

    ''' <summary>
    ''' The timer is disabled during the report so a slow call cannot overlap the next tick. It is
    ''' re-enabled after the Try, so it keeps ticking even after an exception. When not connected,
    ''' nothing is reported.
    ''' </summary>
    Private Async Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)
        Try
            TimerApp.IsEnabled = False
            If Conectado Then
                Dim verificador As ApiResponse = Await Task.Run(Function() Seguridad.Seguridad.ReportarSesion())

                ' Only an "OK" status counts as online. Any other status turns the LAN icon red
                ' and switches to offline mode.
                If verificador.Estado = "OK" Then
                    AnimateLanIcon(Brushes.Green)
                    ModoOffline = False
                Else
                    AnimateLanIcon(Brushes.Red)
                    ModoOffline = True
                End If
            End If
        Catch ex As Exception
        End Try
        TimerApp.IsEnabled = True
    End Sub

    ''' <summary>
    ''' At most one notice is shown. The first portfolio due soon comes first, and the first overdue
    ''' one is shown only when that call returns False. A Nothing result shows nothing.
    ''' </summary>
    Private Async Sub MostrarNotificacionesCartera()
        Dim carteras = Await ConsultarCarteraSiEsNecesario()
        If Not IsNothing(carteras) Then
            'Muestra solo la primera de cada lista
            Dim carteraPorVencer As BelveRo.CarteraPeldenix = carteras.CarteraPorVencer.FirstOrDefault()
            Dim vencido As Boolean = MostrarNotificacionCarteraPorVencer(carteraPorVencer)

            If Not vencido Then
                Dim carteraVencida As BelveRo.CarteraPeldenix = carteras.CarteraVencida.FirstOrDefault()
                MostrarNotificacionCarteraVencida(carteraVencida)
            End If
        End If
    End Sub

    Private Async Function ConsultarCarteraSiEsNecesario() As Task(Of CarteraResultado)
        ' Only a successful, non-null result is stored, so a failed or empty fetch is tried again
        ' on the next call.
        If Not IsNothing(_resultadoCartera) Then Return _resultadoCartera
        Try
            ' With no company, ?. yields Nothing, the comparison yields Nothing, and the If treats
            ' that as False, so no query is made.
            If Parametros.EmpresaIngreso?.Nit <> 0 Then
                ' The query asks for the current year's portfolio for the company's Nit.
                Dim apiResponse As ApiResponse = Await Task.Run(Function() Seguridad.Seguridad.GetCarteraPeldenix(Now.Year, Parametros.EmpresaIngreso.Nit))
                If apiResponse.Estado = "OK" Then
                    If Not IsNothing(apiResponse.ObjetoRes) Then
                        ' ObjetoRes is turned into text and deserialized as JSON into the shared
                        ' field.
                        _resultadoCartera = JsonConvert.DeserializeObject(Of CarteraResultado)(apiResponse.ObjetoRes.ToString)
                        Return _resultadoCartera
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The flag is set, the code pauses 100 ms, and the menu opens only if mouseAdentro is still
    ''' True after the pause.
    ''' </summary>
    Private Async Sub PnlSideBar_MouseEnter(sender As Object, e As MouseEventArgs)
        mouseAdentro = True
        Await Task.Run(Sub()
                           Thread.Sleep(100)

                       End Sub)

        If mouseAdentro Then
            ' Type "2" shows the side bar without the module-name border, and "3" shows only the
            ' bar manager. Any other value, including empty, shows the side bar with the module
            ' name.
            If RegistroWindows.Inicio.TipoPanelMenus = "2" Then 'Con Tabs
                bordeNombreModulo.Visibility = Visibility.Collapsed
                pnlSideBar.Visibility = Visibility.Visible
                pnlBarManager.Visibility = Visibility.Collapsed
            ElseIf RegistroWindows.Inicio.TipoPanelMenus = "3" Then
                pnlSideBar.Visibility = Visibility.Collapsed
                pnlBarManager.Visibility = Visibility.Visible
            Else
                bordeNombreModulo.Visibility = Visibility.Visible
                pnlSideBar.Visibility = Visibility.Visible
                pnlBarManager.Visibility = Visibility.Collapsed
            End If
            AbrirPanelMenu()
        End If

    End Sub

End Class
