''' <summary>
''' Reply envelope; WebQuery sets Estado "ERROR" and Detalle on transport failure.
''' </summary>
Public Class WebRespuesta
    Public Property Estado As String

    Public Property Detalle As String
    Public Property ObjetoRes As Object
End Class
