''' <summary>
''' Holds one action on a flow step, pairing the action and target-step ids with their display
''' names.
''' </summary>
Public Class AccionPasoFlujoDto
    Public Property Id As String
    Public Property IdAccion As String
    Public Property NombreAccion As String
    Public Property IdPasoHacia As String
    Public Property NombrePasoHacia As String
    Public Property Resumen As String
End Class
