''' <summary>
''' Gives an action's id and name, plus whether it requires a target step.
''' </summary>
Public Class AccionesPorPaso
    Public Property Id As String
    Public Property NombreAccion As String
    Public Property RequierePasoHacia As Boolean
End Class
