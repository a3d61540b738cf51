''' <summary>
''' Contract for a writer that takes one log entry as a JSON string.
''' </summary>
Public Interface IAppLogWriter
    Sub InsertLog(json As String)
End Interface
