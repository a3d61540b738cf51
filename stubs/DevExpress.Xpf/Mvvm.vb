' Stand-in for DevExpress.Mvvm (called members only): the attached behavior collection and the notification
' service the XAML declares. Behaviors are kept in the collection; none acts on its element.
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

    Public Class NotificationService
        Inherits DevExpress.Mvvm.UI.Interactivity.Behavior
        Public Property CustomNotificationTemplate As DataTemplate
        Public Property CustomNotificationDuration As TimeSpan
        Public Property CustomNotificationPosition As NotificationPosition
        Public Function CreateCustomNotification(viewModel As Object) As DevExpress.Mvvm.INotification
            Return New NotificacionNoMostrada()
        End Function
    End Class

    Public Enum NotificationPosition
        TopRight
        BottomRight
    End Enum

    ''' <summary>A notification that is never shown: it reports itself dropped.</summary>
    Friend Class NotificacionNoMostrada
        Implements DevExpress.Mvvm.INotification
        Public Function ShowAsync() As System.Threading.Tasks.Task(Of DevExpress.Mvvm.NotificationResult) Implements DevExpress.Mvvm.INotification.ShowAsync
            Return System.Threading.Tasks.Task.FromResult(DevExpress.Mvvm.NotificationResult.Dropped)
        End Function
        Public Sub Hide() Implements DevExpress.Mvvm.INotification.Hide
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
