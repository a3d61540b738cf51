''' <summary>
''' Code-behind for Application.xaml, whose StartupUri opens MainWindow when the application
''' launches.
''' </summary>
Public Class Application

    ' Los eventos de ciclo de vida de esta aplicación se pueden controlar en los siguientes eventos de la clase Application:
    ' Startup: se produce cuando arranca la aplicación, antes de que se cree la ventana principal.
    ' Exit: se produce justo antes de que la aplicación se cierre.
    ' SessionEnding: se produce cuando el usuario termina la sesión de Windows.

End Class
