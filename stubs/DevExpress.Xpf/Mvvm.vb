' Stand-in for DevExpress.Mvvm (called members only): the attached behavior collection and the notification
' service the XAML declares. Behaviors are kept in the collection; none acts on its element, except that the
' notification service shows each custom notification as a small topmost window that closes itself.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Markup

Namespace DevExpress.Mvvm.UI.Interactivity

    Public Class Behavior
        Inherits DependencyObject
    End Class

    Public Class BehaviorCollection
        Inherits ObservableCollection(Of Behavior)
    End Class

    Public NotInheritable Class Interaction
        Public Shared ReadOnly BehaviorsProperty As DependencyProperty =
            DependencyProperty.RegisterAttached("Behaviors", GetType(BehaviorCollection), GetType(Interaction))
        Public Shared Function GetBehaviors(element As DependencyObject) As BehaviorCollection
            Dim lista = CType(element.GetValue(BehaviorsProperty), BehaviorCollection)
            If lista Is Nothing Then
                lista = New BehaviorCollection()
                element.SetValue(BehaviorsProperty, lista)
            End If
            Return lista
        End Function
    End Class

End Namespace

Namespace DevExpress.Mvvm.UI

    ''' <summary>CreateCustomNotification gives a toast: a small topmost window at the top (or bottom) right of the
    ''' screen that shows the view model through CustomNotificationTemplate and closes itself after
    ''' CustomNotificationDuration.</summary>
    Public Class NotificationService
        Inherits DevExpress.Mvvm.UI.Interactivity.Behavior
        Public Property CustomNotificationTemplate As DataTemplate
        Public Property CustomNotificationDuration As TimeSpan = TimeSpan.FromSeconds(6)
        Public Property CustomNotificationPosition As NotificationPosition
        Public Function CreateCustomNotification(viewModel As Object) As DevExpress.Mvvm.INotification
            Return New NotificacionVentana(viewModel, Me)
        End Function
    End Class

    Public Enum NotificationPosition
        TopRight
        BottomRight
    End Enum

    ''' <summary>A toast window: ShowAsync ends with Activated when it is clicked, TimedOut when its time runs out,
    ''' UserCanceled when Hide closes it.</summary>
    Friend Class NotificacionVentana
        Implements DevExpress.Mvvm.INotification
        Private ReadOnly _ventana As Window
        Private ReadOnly _duracion As TimeSpan
        Private ReadOnly _abajo As Boolean
        Private ReadOnly _resultado As New System.Threading.Tasks.TaskCompletionSource(Of DevExpress.Mvvm.NotificationResult)
        Public Sub New(viewModel As Object, servicio As NotificationService)
            _duracion = servicio.CustomNotificationDuration
            _abajo = servicio.CustomNotificationPosition = NotificationPosition.BottomRight
            _ventana = New Window With {.WindowStyle = WindowStyle.None, .ResizeMode = ResizeMode.NoResize, .Topmost = True,
                .ShowInTaskbar = False, .ShowActivated = False, .SizeToContent = SizeToContent.WidthAndHeight,
                .Content = viewModel, .ContentTemplate = servicio.CustomNotificationTemplate}
            AddHandler _ventana.MouseLeftButtonUp, Sub() Cerrar(DevExpress.Mvvm.NotificationResult.Activated)
        End Sub
        Private Sub Cerrar(resultado As DevExpress.Mvvm.NotificationResult)
            If _resultado.TrySetResult(resultado) Then _ventana.Close()
        End Sub
        Public Function ShowAsync() As System.Threading.Tasks.Task(Of DevExpress.Mvvm.NotificationResult) Implements DevExpress.Mvvm.INotification.ShowAsync
            _ventana.Show()
            Dim area = SystemParameters.WorkArea
            _ventana.Left = area.Right - _ventana.ActualWidth - 10
            _ventana.Top = If(_abajo, area.Bottom - _ventana.ActualHeight - 10, area.Top + 10)
            Dim reloj As New System.Windows.Threading.DispatcherTimer With {.Interval = _duracion}
            AddHandler reloj.Tick, Sub()
                                       reloj.Stop()
                                       Cerrar(DevExpress.Mvvm.NotificationResult.TimedOut)
                                   End Sub
            reloj.Start()
            Return _resultado.Task
        End Function
        Public Sub Hide() Implements DevExpress.Mvvm.INotification.Hide
            Cerrar(DevExpress.Mvvm.NotificationResult.UserCanceled)
        End Sub
    End Class

End Namespace

Namespace DevExpress.Mvvm

    Public Enum NotificationResult
        Activated
        UserCanceled
        TimedOut
        ApplicationHidden
        Dropped
    End Enum

    Public Interface INotification
        Function ShowAsync() As System.Threading.Tasks.Task(Of NotificationResult)
        Sub Hide()
    End Interface

End Namespace
