''' <summary>
''' Adds third-party and carrier names, as text, to the inherited Aforos record.
''' </summary>
Public Class AforoReporte
    Inherits Aforos

    Public Property NombreTercero As String
    Public Property NombreTransportador As String


End Class
