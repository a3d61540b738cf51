''' <summary>
''' Holds an action's name, duration in seconds, modifier and rejection reason.
''' </summary>
Public Class AccionesDetalladas
    Public Property Accion As String
    Public Property DuracionSegundos As Decimal
    Public Property ModificadoPor As String
    Public Property MotivoRechazo As String
End Class
