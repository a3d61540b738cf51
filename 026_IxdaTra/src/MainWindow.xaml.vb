Imports System.Windows
Imports System.Windows.Controls
Imports AlbeNor

Class MainWindow
    'Si abren esto es porque tiene la libreria de pedidos como startup project
    'Por ende debe obviar ejecutar esta pantalla y dejarlo para visualizar la ventana de pedidos, regreso todo como estaba
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        ' Set before Mostrar, so this window is the main screen meanwhile.
        Parametros.PantallaPrincipal = Me
        PeldenixMensaje.Mostrar("Libreria Pedidos WPF de PELDENIX, se debe usar solo como libreria, no se debe ejecutar directamente.", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        ' Closing the only window ends the app under WPF's default shutdown mode.
        Me.Close()
    End Sub
End Class
