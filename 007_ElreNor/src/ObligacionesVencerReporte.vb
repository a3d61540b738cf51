''' <summary>
''' Flat report row that mixes per-item fields with PorSemana-named ones: ObligacionesPorSemana,
''' TotalValorPorSemana and SemanaVencimiento sit on every row. Nothing here computes them or
''' DiasParaVencer, so callers must fill them. Unset Date properties stay Date.MinValue and Decimals
''' stay zero.
''' </summary>
Public Class ObligacionesVencerReporte
    Public Property IdObligacionExtrajudicial As String
    Public Property NumObligacion As String
    Public Property Tercero As Integer
    Public Property NombreTercero As String
    Public Property Oficina As Integer
    Public Property NombreTipoObligacion As String
    Public Property CodTipoObligacion As String
    Public Property ValorOriginal As Decimal
    Public Property SaldoPendiente As Decimal
    Public Property FechaAcuerdo As Date
    Public Property FechaVencimiento As Date
    Public Property EstadoNombre As String
    Public Property EstadoCodigo As String
    Public Property DiasParaVencer As Integer
    Public Property ObligacionesPorSemana As Integer
    Public Property TotalValorPorSemana As Decimal
    Public Property SemanaVencimiento As String
    Public Property Prioridad As String
End Class
