' On load, registers itself as Parametros.PantallaPrincipal, shows an error saying the library
' must not run directly, then closes.
Imports System.Windows
Imports AlbeNor

Class MainWindow

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Parametros.PantallaPrincipal = Me
        PeldenixMensaje.Mostrar("Libreria Despacho WPF de PELDENIX, se debe usar solo como libreria, no se debe ejecutar directamente.", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        Me.Close()
    End Sub


End Class
