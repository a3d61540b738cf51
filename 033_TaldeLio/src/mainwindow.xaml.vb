''' <summary>
''' Code-behind class for the main window, with no members of its own.
''' </summary>
Public Class MainWindow


End Class
