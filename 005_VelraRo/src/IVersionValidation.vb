''' <summary>
''' Contract that compares two version strings and answers with a Boolean.
''' </summary>
Public Interface IVersionValidation
    Function IsNewerVersion(baseVersion As String, compareVersion As String) As Boolean
End Interface
