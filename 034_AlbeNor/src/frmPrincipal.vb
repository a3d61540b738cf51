Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports SolvoTra
Imports AlbeNor.ZalvaBex
Imports AlbeNor.MelnoLia
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Threading
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json
Imports VelraRo.Helper
Imports DevExpress.XtraReports.UI
Imports SamitApiCore
Imports Ookii.Dialogs.Wpf
Imports DevExpress.Utils.CommonDialogs.Internal
Imports DevExpress.Internal
Imports System.Threading
Imports SamitGeneral
Imports System.Drawing.Imaging
Imports System.IO
Imports DevExpress.Utils.Filtering.Internal
Imports DevExpress.DashboardCommon.Native
Imports DevExpress.Mvvm.Native
Imports System.Windows.Automation
Imports DPUruNet
Imports AlbeNor.BiometricoDigitalPersona
Imports DevExpress.Data
Imports DevExpress.Xpf.WindowsUI
Imports DevExpress.Xpf.Ribbon

Partial Public Class frmPrincipal
    Inherits UserControl
    Public Property Modulo As String

    ''' <summary>
    ''' Guarda la ventana actual
    ''' </summary>
    Public Shared Property VentanaActual As Window

    ''' <summary>
    ''' Guardar la instancia abierta del Menú Principal
    ''' </summary>
    Public Shared Property MenuPrincipalActual As frmPrincipal

    ''' <summary>
    ''' Modulos cargados para la empresa en la que se ingresó al sistema
    ''' </summary>
    Public Shared Property Modulos As New List(Of PeldenixModulo)

    ''' <summary>
    ''' Indica que está conectado al servidor
    ''' </summary>
    Public Shared Property Conectado As Boolean

    Private TimerApp As New DispatcherTimer
    Private TimerBusquedaGeneral As New DispatcherTimer
    Private TimerBusquedaCartera As New DispatcherTimer
    Private TimerAvisoAuditoria As New DispatcherTimer
    Private Shared _resultadoCartera As CarteraResultado = Nothing

    Private _menuManager As PeldenixModuloSuperior

    Private mouseAdentro = False
    Private ReadOnly altoOriginal As Double = 0
    Private ReadOnly anchoOriginal As Double = 0
    Private ocupadoConectando As Boolean

    Private Const NotasVersionTamanoPagina As Integer = 10
    Private Const NotasVersionAnchoPanel As Double = 340
    Private notasVersionCargando As Boolean
    Private notasVersionHayMas As Boolean
    Private notasVersionUltimoId As Integer?
    Private notasVersionMasReciente As String
    Private notasVersionInicializado As Boolean
    ''' <summary>
    ''' A HashSet keeps each unread note id once, even if it is added twice.
    ''' </summary>
    Private ReadOnly notasVersionNoLeidas As New HashSet(Of String)

    ''' <summary>
    ''' Due time and period of -1 (Timeout.Infinite) create the timer stopped. Its callback runs on
    ''' a thread-pool thread, so it must go through the Dispatcher before touching WPF controls.
    ''' </summary>
    Private WithEvents tmrMouseCapture As System.Threading.Timer = New System.Threading.Timer(AddressOf MouseCaptureTimer_Tick, Nothing, -1, -1)
    Private lastMousePosition As System.Windows.Point

    Private ocupadoSubiendo As Boolean
    Private _recientesPendientes As Boolean = True
    Private ReadOnly ArchivoBackup = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ArcMenusJson.txt")
    ''' <summary>
    ''' Shared, so one set of open form names serves the whole process. Adding a name that is
    ''' already there changes nothing.
    ''' </summary>
    Private Shared formulariosAbiertos As New HashSet(Of String)
    Private Const FormularioAuditoria As String = "frmAuditoriaDocumentos"
    Private ModoAvisoAuditoria As String = "RESPONDER"


#Region "Structure para obtener información del monitor en el que está posicionado el puntero del mouse"

    'Structure para obtener información del monitor en el que está 
    <Runtime.InteropServices.StructLayout(LayoutKind.Sequential)>
    Friend Structure RECT
        Public Left As Int32
        Public Top As Int32
        Public Right As Int32
        Public Bottom As Int32
    End Structure

    <Runtime.InteropServices.StructLayout(LayoutKind.Sequential)>
    Private Structure POINT
        Public X As Int32
        Public Y As Int32
    End Structure

    ''' <summary>
    ''' It is a class rather than a Structure, so passing it ByVal hands a pointer to
    ''' GetMonitorInfo, as LPMONITORINFO expects.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(LayoutKind.Sequential)>
    Friend Class MONITORINFO
        ''' <summary>
        ''' Win32 requires cbSize to hold the structure size before GetMonitorInfo is called. Here
        ''' that is 4 + 16 + 16 + 4 = 40 bytes.
        ''' </summary>
        Public cbSize As Int32 = Marshal.SizeOf(Of MONITORINFO)
        Public rcMonitor As New RECT
        Public rcWork As New RECT
        Public dwFlags As Int32 = 0
    End Class

    ''' <summary>
    ''' Returns False on failure, and the MONITORINFO fields then keep their prior values.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32")>
    Friend Shared Function GetMonitorInfo(ByVal hMonitor As IntPtr, ByVal lpmi As MONITORINFO) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetCursorPos(ByRef lpPoint As POINT) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("User32")>
    Friend Shared Function MonitorFromWindow(ByVal handle As IntPtr, ByVal flags As Int32) As IntPtr
    End Function

#End Region

    Public Sub New()
        InitializeComponent()
        ' The last constructed instance replaces the shared reference. This assignment and
        ' btnSeguridad come after InitializeComponent, which creates the controls.
        MenuPrincipalActual = Me
        btnSeguridad.Visibility = Visibility.Collapsed
        MostrarDatosIngreso(False)
    End Sub

    Public Shared Sub AsignarVentana(ventana As Window)
        ' Shared, so every frmPrincipal instance works against the same window.
        VentanaActual = ventana

        '@Ventana queda asignada en otras ventanas para que pueda ser ubicada por los IoC
        Parametros.PantallaPrincipal = VentanaActual
        VentanaActual.ShowActivated = True
        ' The window starts maximized, so 1200 by 720 is only the size it restores to.
        VentanaActual.Width = 1200
        VentanaActual.Height = 720
        VentanaActual.BorderThickness = New Thickness(1)
        ' FindResource throws if the key is missing from the resource dictionaries.
        VentanaActual.BorderBrush = VentanaActual.FindResource("MaterialDesign.Brush.Primary.Dark")

        VentanaActual.ResizeMode = ResizeMode.CanResizeWithGrip
        VentanaActual.WindowStartupLocation = WindowStartupLocation.CenterScreen
        VentanaActual.WindowState = WindowState.Maximized
        VentanaActual.WindowStyle = WindowStyle.None
        ' WPF only accepts AllowsTransparency before the window is first shown, and only together
        ' with WindowStyle.None, so AsignarVentana has to run before the window is shown.
        VentanaActual.AllowsTransparency = True
        VentanaActual.Background = Brushes.Transparent

        ' Agrega los eventos cuando se activa la ventana
        AddHandler VentanaActual.Deactivated, AddressOf PantallaPrincipal_Deactivated
        AddHandler VentanaActual.Activated, AddressOf PantallaPrincipal_Activated

        'Set Culture por Defecto
        VelraRo.Helper.SetCulture()
    End Sub

    Private Shared Sub PantallaPrincipal_Activated(sender As Object, e As EventArgs)
        isAppActive = True
    End Sub

    Private Shared Sub PantallaPrincipal_Deactivated(sender As Object, e As EventArgs)
        isAppActive = False
    End Sub

    ''' <summary>
    ''' Indica que la aplicación está activada
    ''' </summary>
    Shared Property isAppActive As Boolean = True

    Private Sub ValidarVersionWindows()
        ' The banner is only ever made visible here, never hidden again.
        If VelraRo.Helper.IsWindowsIncompatible Then
            lbMensajeAdvertencia.Text = "Esta versión de Windows ya no es compatible con las nuevas actualizaciones de Samit. Para continuar recibiendo actualizaciones, instala una versión de Windows compatible (Windows 10 o superior)."
            pnlAdvertencia.Visibility = Visibility.Visible
        End If
    End Sub

#Region "Mensajes del Servidor"

    Private Sub RevisarMensajesDelServidor(sender As Object, mensaje As String)

        'Uso dispatcher porque este evento viene desde un Thread diferente
        Me.Dispatcher.Invoke(Sub()
                                 'App no activa / ventana minimizada / no tiene foco / está abajo de la ventana principal de Windows pero activa
                                 'la notificación se va a ver arriba de todas las ventanas
                                 If Not isAppActive Then
                                     PeldenixNotificacion.Mostrar(mensaje)
                                     Exit Sub
                                 End If

                                 ' While pnlNotificacion is already visible, no new tooltip
                                 ' appears, so repeated messages do not pile up.
                                 If Not pnlNotificacion.Visibility = Visibility.Visible Then
                                     If Helpers.CanShowTooltip() Then
                                         pnlNotificacion.Visibility = Visibility.Visible
                                         Helpers.MostrarTooltipTemporal(btnNotificaciones, "Notificaciones", mensaje, btnNotificaciones, 2000)
                                     End If
                                 End If

                             End Sub)
    End Sub

#End Region

#Region "Timer - Cartera"

    ''' <summary>
    ''' DispatcherTimer ticks run on the UI thread, so this handler can use controls directly. Any
    ''' exception ends the tick silently, so a failure in the notifications also skips
    ''' VerificarEstadoBaseDatos for that tick.
    ''' </summary>
    Private Sub DispatcherTimerCartera_Tick(sender As Object, e As EventArgs)
        Try
            If Not Conectado Then Exit Sub

            ' OrElse short-circuits, so DeboMostrarNotificacionVencida runs only when the
            ' por-vencer check returns False. Its first-call seeding of the timestamp happens only
            ' then.
            Dim muestraNotificacion = DeboMostrarNotificacionPorVencer() OrElse DeboMostrarNotificacionVencida()
            If muestraNotificacion Then
                MostrarNotificacionesCartera()
            End If

            VerificarEstadoBaseDatos()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Esta fecha nos indica la última vez que se mostró una notificación de cartera vencida
    ''' </summary>
    Private ReadOnly frecuenciaMinutosCarteraVencida = 3
    ''' <summary>
    ''' Nothing on a DateTime is DateTime.MinValue, so before the first notice the elapsed time is
    ''' far above the gap.
    ''' </summary>
    Private ultimaVezMostroCarteraVencida As DateTime = Nothing
    ''' <summary>
    ''' Verifica si se debe mostrar una notificación de cartera vencida, para
    ''' mostrarla se debe considerar si se ha superado el tiempo "Frecuencia de 
    ''' minutos" desde que se mostró por última vez una notificación.
    ''' </summary>
    ''' <param name="carteraVencida"></param>
    ''' <returns>Devuelve True si se mostró la notificación y False si no lo hizo</returns>
    Private Function MostrarNotificacionCarteraVencida(carteraVencida As BelveRo.CarteraPeldenix) As Boolean
        ' A null cartera returns False before the interval is checked, so the last-shown time
        ' stays as it was.
        If IsNothing(carteraVencida) Then Return False
        'Debo mostrar una notificación cada -n- segundos parámetro
        If Not DeboMostrarNotificacionVencida() Then Return False

        Dim brush As Brush = Brushes.Red
        PeldenixNotificacion.Mostrar(
            $"Tiene un saldo vencido por el valor de: {carteraVencida.Valor.ToString("$#,##0.00")}.",
            "Cartera Vencida",
            13,
            Nothing,
            brush,
            TipoNotificacion.Cartera, Nothing, False)

        ' The timestamp is set only after a notice is actually shown, so a null cartera or a gap
        ' that has not passed leaves the interval unchanged.
        ultimaVezMostroCarteraVencida = GetHoraActual()
        Return True
    End Function

    Private Function DeboMostrarNotificacionVencida() As Boolean
        Dim horaActual As DateTime = GetHoraActual()
        If ultimaVezMostroCarteraVencida = Nothing Then
            ultimaVezMostroCarteraVencida = horaActual
            Return False
        End If

        ' The gap is measured with TotalMinutes against 3. For example, last shown at 10:00 gives
        ' False at 10:02 and True at 10:03.
        If (horaActual - ultimaVezMostroCarteraVencida).TotalMinutes < frecuenciaMinutosCarteraVencida Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Lista de categorías de menú que está visualizndo el usuario
    ''' </summary>
    Private listaCategoriasActual As New List(Of PeldenixCategoria)

    ''' <summary>
    ''' Variables que me permiten controlar si se debe mostrar una notificación de cartera 
    ''' por vencer y así evitar mostrar con frecuencia un mensaje por cada usuario que 
    ''' tenga la barra de notificación activa
    ''' </summary>
    Private ReadOnly frecuenciaMinutosCarteraPorVencer = 45
    Private ultimaVezMostroCarteraPorVencer As DateTime = Nothing
    Private Function MostrarNotificacionCarteraPorVencer(carteraPorVencer As BelveRo.CarteraPeldenix) As Boolean
        If IsNothing(carteraPorVencer) Then Return False
        'Debo mostrar una notificación cada -n- segundos parámetro
        If Not DeboMostrarNotificacionPorVencer() Then Return False

        PeldenixNotificacion.Mostrar(
            $"Tiene una deuda por el valor de: {carteraPorVencer.Valor.ToString("$#,##0.00")} que vence el {carteraPorVencer.FechaVence:dd/MM/yyyy}.",
            "Deuda Pendiente",
            8,
            Nothing,
            Brushes.Orange,
            TipoNotificacion.Cartera, Nothing, False)

        ultimaVezMostroCarteraPorVencer = GetHoraActual()
        Return True
    End Function

    Private informacionDocumentoActual As ZalvaBex.ConsultaInformacionDocumentos

#End Region

    Private mostrarError As Boolean = True

    Private listadoCategoriaGeneral As New List(Of PeldenixCategoria)


End Class
