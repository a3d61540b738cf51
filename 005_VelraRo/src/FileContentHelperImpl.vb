''' <summary>
''' Wraps one file path fixed at construction: callers check that the file exists, then read it
''' whole as text.
''' </summary>
Public Class FileContentHelperImpl
    Implements IFileContentHelper

    Private ReadOnly _filePath As String

    Public Sub New(filePath As String)
        _filePath = filePath
    End Sub

    Public Function CheckFileExists() As Boolean Implements IFileContentHelper.CheckFileExists
        Return System.IO.File.Exists(_filePath)
    End Function

    Public Function GetFileContent() As String Implements IFileContentHelper.GetFileContent
        ' ReadAllText throws when the file is missing, so CheckFileExists should come first.
        Return System.IO.File.ReadAllText(_filePath)
    End Function
End Class
