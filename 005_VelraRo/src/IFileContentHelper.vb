''' <summary>
''' Contract to read a file's content as text and to check that the file exists. Neither call takes
''' a path, so the implementer decides which file.
''' </summary>
Public Interface IFileContentHelper
    Function GetFileContent() As String
    Function CheckFileExists() As Boolean
End Interface
