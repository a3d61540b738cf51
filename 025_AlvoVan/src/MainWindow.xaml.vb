' When loaded, the window shows an error saying the library must not run directly, then closes
' itself.
Imports System.Windows
Imports AlbeNor

Public Class MainWindow

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        ' Assigned before the message call, so Parametros.PantallaPrincipal already references
        ' this window.
        Parametros.PantallaPrincipal = Me
        PeldenixMensaje.Mostrar("Libreria Nomina WPF de PELDENIX, se debe usar solo como libreria, no se debe ejecutar directamente.", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        Me.Close()
    End Sub
End Class
