''' <summary>
''' Plain data holder pairing a Short code with a name.
''' </summary>
Public Class ActivoCondicionFisica

    Public Property Codigo As Short
    Public Property Nombre As String

End Class
