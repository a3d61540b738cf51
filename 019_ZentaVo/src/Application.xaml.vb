' Refreshes the DevExpress application theme name at startup through ApplicationThemeHelper.
Imports System.Windows
Imports DevExpress.Xpf.Core

Partial Public Class Application
    Private Sub OnAppStartup_UpdateThemeName(sender As Object, e As StartupEventArgs)
        ApplicationThemeHelper.UpdateApplicationThemeName()
    End Sub
End Class
