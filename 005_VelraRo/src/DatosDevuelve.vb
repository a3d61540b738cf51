''' <summary>
''' Pairs a JSON payload with the date it was last updated.
''' </summary>
Public Class DatosDevuelve
    Public FechaActualiza As Date
    Public DatosJson As String
End Class
