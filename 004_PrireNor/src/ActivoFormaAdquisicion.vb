''' <summary>
''' Plain data holder pairing a Byte code with a name.
''' </summary>
Public Class ActivoFormaAdquisicion

    Public Property CodForma As Byte
    Public Property NomForma As String

End Class
