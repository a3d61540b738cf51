''' <summary>
''' Holds only the link fields of a step action, without any display names.
''' </summary>
Public Class PasosFlujosAccionesCrear
    Public Property Id As String
    Public Property Resumen As String
    Public Property IdAccion As String
    Public Property IdPasoFlujo As String
    Public Property IdPasoHacia As String
End Class
