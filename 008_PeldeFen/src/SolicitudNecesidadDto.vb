''' <summary>
''' Holds six free-text string fields describing a request's need, with no logic.
''' </summary>
Public Class SolicitudNecesidadDto
    Public Property Objeto As String

    Public Property Justificacion As String

    Public Property Alcance As String

    Public Property LugarEjecucion As String

    Public Property LugarEntrega As String

    Public Property ZonaMunicipio As String

End Class
