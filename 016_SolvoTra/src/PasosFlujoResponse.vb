''' <summary>
''' Groups a total record count with one flow definition's id and its list of step DTOs.
''' </summary>
Public Class PasosFlujoResponse
    Public Property TotalRegistros As Integer
    Public Property IdDefinicionFlujo As String
    Public Property PasosFlujo As List(Of PasoFlujoDto)
End Class
