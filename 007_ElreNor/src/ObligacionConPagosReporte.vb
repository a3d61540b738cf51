''' <summary>
''' Holds one report row with no logic of its own: String keys, the Tercero number and name,
''' FechaVencimiento, three Decimal amounts, type and state code/name pairs, and a Pagos list that
''' is Nothing until assigned.
''' </summary>
Public Class ObligacionConPagosReporte
    Public Property IdObligacionExtrajudicial As String
    Public Property NumObligacion As String
    Public Property Tercero As Integer
    Public Property NombreTercero As String
    Public Property FechaVencimiento As Date
    Public Property ValorTotalPagadoAcumulado As Decimal
    Public Property ValorOriginalObligacion As Decimal
    Public Property SaldoPendiente As Decimal
    Public Property NombreTipoObligacion As String
    Public Property CodTipoObligacion As String
    Public Property EstadoNombre As String
    Public Property EstadoCodigo As String
    Public Property Pagos As List(Of ObligacionPagos)
End Class
