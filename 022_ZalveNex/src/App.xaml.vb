' Application class with an empty startup handler, so startup runs no extra code.
Imports System.Windows
Class Application
    Private Sub OnAppStartup_UpdateThemeName(sender As Object, e As StartupEventArgs)
    End Sub

End Class
