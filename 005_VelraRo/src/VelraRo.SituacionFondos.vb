''' <summary>
''' Plain code-and-name pair, both strings, with no behavior.
''' </summary>
Public Class SituacionFondos

    Public Property CodSituacionF As String
    Public Property NomSituacionFondos As String

End Class
