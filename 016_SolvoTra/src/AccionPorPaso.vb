''' <summary>
''' Links an action id to a flow step id, nothing more.
''' </summary>
Public Class AccionPorPaso
    Public Property IdAccion As String
    Public Property IdPasoFlujo As String
End Class
