''' <summary>
''' Plain data holder pairing a String Mes with a Boolean Estado.
''' </summary>
Public Class ActivoMeses

    Public Property Mes As String
    Public Property Estado As Boolean

End Class
