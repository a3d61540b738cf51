''' <summary>
''' Plain holder for a single chip's text and its two display flags.
''' </summary>
Public Class UnidadOperativaComportamientoChip
    Public Property Texto As String
    Public Property EsContador As Boolean
    Public Property EsVacio As Boolean
End Class
