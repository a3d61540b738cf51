''' <summary>
''' Code-behind for the main window, with no members or handlers of its own.
''' </summary>
Class MainWindow

End Class
