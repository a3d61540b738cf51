''' <summary>
''' Main window class whose code-behind declares no members of its own.
''' </summary>
Class MainWindow

End Class
