' Main window that, once loaded, stores itself as the shared main screen, shows an error that it
' is to be used only as a library, and closes.
Imports System.Windows
Partial Public Class MainWindow
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        AlbeNor.Parametros.PantallaPrincipal = Me
        AlbeNor.PeldenixMensaje.Mostrar(
            "Libreria Facturación WPF de PELDENIX, se debe usar solo como libreria, no se debe ejecutar directamente.",
            "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        Me.Close()
    End Sub
End Class
