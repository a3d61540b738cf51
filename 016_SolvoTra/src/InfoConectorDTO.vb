''' <summary>
''' Describes a connector from an origin step to a destination step, with its actions.
''' </summary>
Public Class InfoConectorDTO
    Public Property PasoOrigen As String
    Public Property PasoDestino As String
    Public Property Acciones As List(Of PasosFlujosAcciones)
End Class
