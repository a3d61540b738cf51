''' <summary>
''' Data holder with one string property, VigenciaFutura, and no behavior.
''' </summary>
Public Class VigenciaFuturaRubro
    Public Property VigenciaFutura As String
End Class
