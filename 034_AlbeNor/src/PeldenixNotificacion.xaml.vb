' Shows custom pop-up notifications through one shared PeldenixNotificacion instance, whose
' notification service is set up again on each call, and reports a click through shared events.
' Mostrar saves the transaction sequence and notification type in shared properties, fills in a
' default icon and colour, packs the data into a NotificaDatos and shows it. When the notification
' closes, OnNotificationShown runs on the caller's synchronization context. ActivarEvento raises
' an event only when the user activated the notification. Because this state is shared, a newer
' call replaces the type and sequence that an older notification still on screen will use if it is
' clicked.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Mvvm
Imports DevExpress.Mvvm.UI

Public Class PeldenixNotificacion

    ''' <summary>
    ''' Every call reuses this one instance, so duration and position stay as the last call set
    ''' them.
    ''' </summary>
    Public Shared Property Notificacion As PeldenixNotificacion = New PeldenixNotificacion()
    Public Shared Event MostrarVentanaAutorizaciones As EventHandler(Of String)
    Public Shared Event VerEstadoCartera As EventHandler(Of String)
    Public Shared Property SecuencialTran As String
    Public Shared Property TipoNotifica As TipoNotificacion
    ''' <summary>
    ''' Permite mostrar una Notificacion
    ''' </summary>
    ''' <param name="contenido">Texto que tendra la notificacion</param>
    ''' <param name="titulo">Titulo de la notificacion</param>
    ''' <param name="duracionSegundos">Duracion o tiempo en el que tardara la notificacion en desaparecer</param>
    ''' <param name="icono">Icono personalizado</param>
    ''' <param name="colorFondo">Color de fondo de la notificacion</param>
    Public Shared Sub Mostrar(contenido As String, Optional titulo As String = "Notificacion de PELDENIX", Optional duracionSegundos As Integer = 3,
                              Optional icono As ImageSource = Nothing, Optional colorFondo As Brush = Nothing,
                              Optional TipoNotificacion As TipoNotificacion = Global.AlbeNor.TipoNotificacion.NoAplica,
                              Optional ByVal secuencialTransaccion As String = Nothing,
                              Optional mostrarAbajo As Boolean = False)
        ' These are saved before the notification is shown, because ActivarEvento reads them later
        ' when the notification is clicked.
        SecuencialTran = secuencialTransaccion
        TipoNotifica = TipoNotificacion
        Dim Notifica As PeldenixNotificacion = PeldenixNotificacion.Notificacion

        ' The whole value becomes seconds: the default 3 gives a three-second notification.
        Notifica.ServiceWithCustomNotifications.CustomNotificationDuration = New TimeSpan(0, 0, duracionSegundos)
        ' IIf returns Object, so the chosen enum value is converted back when assigned:
        ' bottom-right when mostrarAbajo is True, otherwise top-right.
        Notifica.ServiceWithCustomNotifications.CustomNotificationPosition = IIf(mostrarAbajo, NotificationPosition.BottomRight, NotificationPosition.TopRight)
        If IsNothing(icono) Then
            ' Pack-relative URI to a resource compiled into the AlbeNor assembly.
            icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/LogoPeldenixFlat.png", UriKind.Relative))
        End If
        If IsNothing(colorFondo) Then
            colorFondo = Brushes.DodgerBlue
        End If

        Show(Notifica.ServiceWithCustomNotifications.CreateCustomNotification(New NotificaDatos() With {.Titulo = titulo, .Contenido = contenido, .Imagen = icono, .Color = colorFondo}))
    End Sub

    Private Shared Sub Show(notification As INotification)
        ' The continuation runs on the current synchronization context, so the events raised later
        ' run on the calling (UI) thread. With no context on the calling thread,
        ' FromCurrentSynchronizationContext throws.
        notification.ShowAsync().ContinueWith(AddressOf OnNotificationShown, TaskScheduler.FromCurrentSynchronizationContext())
    End Sub

    Private Shared Sub OnNotificationShown(task As System.Threading.Tasks.Task(Of NotificationResult))
        ' Reading task.Result throws AggregateException if showing failed; it is caught here and
        ' ignored.
        Try
            Select Case task.Result
                ' Only a click does anything; the other results just end the notification.
                Case NotificationResult.Activated
                    ActivarEvento()
                    Exit Select
                Case NotificationResult.UserCanceled
                    Exit Select
                Case NotificationResult.TimedOut
                    Exit Select
                Case NotificationResult.ApplicationHidden
                    Exit Select
                Case NotificationResult.Dropped
                    Exit Select
            End Select
        Catch ex As AggregateException
        End Try
    End Sub
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Both events send Nothing as the sender; the Cartera case sends an empty string instead of
    ''' the sequence.
    ''' </summary>
    Private Shared Sub ActivarEvento()
        Select Case TipoNotifica
            Case AlbeNor.TipoNotificacion.NoAplica

            Case AlbeNor.TipoNotificacion.Transaccion
                RaiseEvent MostrarVentanaAutorizaciones(Nothing, SecuencialTran)
            Case AlbeNor.TipoNotificacion.Cartera
                RaiseEvent VerEstadoCartera(Nothing, "")
        End Select
        Return

    End Sub

End Class

''' <summary>
''' Holds the title, text, image and background brush that the custom notification displays.
''' </summary>
Public Class NotificaDatos
    Private _Titulo As String
    Private _Contenido As String
    Private _Imagen As ImageSource
    Private _Color As Brush
    Property Titulo() As String
        Get
            Return _Titulo
        End Get
        Set
            _Titulo = Value
        End Set
    End Property
    Property Contenido() As String
        Get
            Return _Contenido
        End Get
        Set
            _Contenido = Value
        End Set
    End Property
    Property Imagen() As ImageSource
        Get
            Return _Imagen
        End Get
        Set(value As ImageSource)
            _Imagen = value
        End Set
    End Property
    Property Color() As Brush
        Get
            Return _Color
        End Get
        Set(value As Brush)
            _Color = value
        End Set
    End Property
End Class
