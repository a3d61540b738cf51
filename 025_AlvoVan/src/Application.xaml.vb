' Partial WPF application class holding a handler for the startup event.
Partial Public Class Application
    Inherits System.Windows.Application


    Private Sub OnAppStartup_UpdateThemeName(sender As System.Object, e As _
    System.Windows.StartupEventArgs)
    End Sub

End Class
