''' <summary>
''' Search-result row for a remision, carrying its sequence, document number, date, third party,
''' total, void and active flags, contract number and comment.
''' </summary>
Public Class BusquedaRemision
    Public Property Sec As Integer
    Public Property Documento As String
    Public Property Fecha As Date
    Public Property Tercero As String
    Public Property Nombre As String
    Public Property Total As Decimal
    Public Property Anulado As Boolean
    Public Property Activa As String
    Public Property NumContrato As String
    Public Property TerceroEstablecimiento As Long
    Public Property Comentario As String
End Class
