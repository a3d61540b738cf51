''' <summary>
''' Wraps one step's action list with a separate total record count.
''' </summary>
Public Class AccionesPorPasoResponse
    Public Property TotalRegistros As Integer
    Public Property IdPasoFlujo As String
    Public Property Acciones As List(Of AccionesPorPaso)
End Class
