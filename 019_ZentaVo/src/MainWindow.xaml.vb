' Stops the assembly from being run directly. On load, the window registers itself as the shared
' main screen, shows an error saying the code is a library, and then closes.
Imports System.Windows

''' <summary>
''' Interaction logic for MainWindow.xaml
''' </summary>
Partial Public Class MainWindow
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        AlbeNor.Parametros.PantallaPrincipal = Me

        AlbeNor.PeldenixMensaje.Mostrar("Libreria Contabilidad WPF de PELDENIX, se debe usar solo como libreria, no se debe ejecutar directamente.", "Accion Invalida", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        Me.Close()
    End Sub
End Class
