' Startup window that registers itself as the main screen, shows an error saying this assembly is
' only a library, then closes itself.
Imports System.Windows
Imports AlbeNor

Class MainWindow

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Parametros.PantallaPrincipal = Me
        PeldenixMensaje.Mostrar("Libreria Contratacion WPF de PELDENIX, se debe usar solo como libreria, no se debe ejecutar directamente.", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        Me.Close()
    End Sub
End Class
