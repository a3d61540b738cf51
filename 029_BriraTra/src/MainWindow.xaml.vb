' On load, the window stores itself in Parametros.PantallaPrincipal, shows an error saying the
' library must not be run directly, then closes itself.
Imports System.Windows
Imports AlbeNor

Class MainWindow
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Parametros.PantallaPrincipal = Me

        PeldenixMensaje.Mostrar("Libreria Restaurante WPF de PELDENIX, se debe usar solo como libreria, no se debe ejecutar directamente.", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        Me.Close()
    End Sub

End Class
