''' <summary>
''' Value-type pair of document and extension strings, copied on assignment.
''' </summary>
Public Structure Anexos
    Public Property document As String
    Public Property extension As String
End Structure
