''' <summary>
''' Holds one cash-flow concept: a short code, its detail text, and two type fields.
''' </summary>
Public Class FlujoEfectivoConcepto

    Public Property FE_Codigo As Short
    Public Property FE_Detalle As String
    Public Property FE_TipoAC As Byte
    Public Property Tipo As String

End Class
