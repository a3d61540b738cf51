''' <summary>
''' Plain data holder pairing an update timestamp with a string payload.
''' </summary>
Public Class DatosSincroniza
   Public Property FechaActualiza As DateTime
   Public Property DatosJson As String

End Class
