''' <summary>
''' Combines a step-action record's link ids and summary with the action's name, code, description,
''' target-step name and flag for whether a target step is required.
''' </summary>
Public Class PasosFlujosAcciones
    Public Property Id As String
    Public Property Resumen As String
    Public Property IdAccion As String
    Public Property IdPasoFlujo As String
    Public Property IdPasoHacia As String


    Public Property Nombre As String
    Public Property Codigo As String
    Public Property Descripcion As String
    Public Property NombrePasoHacia As String
    Public Property RequierePasoHacia As Boolean
End Class
