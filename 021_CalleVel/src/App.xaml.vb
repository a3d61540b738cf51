''' <summary>
''' Declares no handlers, so no application-level events are processed here.
''' </summary>
Class Application

    ' Application-level events, such as Startup, Exit, and DispatcherUnhandledException
    ' can be handled in this file.

End Class
