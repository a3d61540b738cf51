''' <summary>
''' Holds one inventory row keyed by product code, warehouse code and lot, with an expiry date and
''' decimal balances. The balances run as an initial block, then twelve numbered groups of six
''' fields each, then a final block and two Remisionado amounts. The class has no logic, so nothing
''' in it ties the final figures to the others; code that fills or reads it must keep those
''' relations itself.
''' </summary>
Public Class ProductoBodegaLote
    Public Property CodProducto As String
    ''' <summary>
    ''' Short limits warehouse codes to -32768 through 32767, so a source code outside that range
    ''' cannot be stored here.
    ''' </summary>
    Public Property CodBodega As Short
    Public Property Lote As String
    ''' <summary>
    ''' A Date is a value type, so an unset expiry stays at Date.MinValue and cannot be told apart
    ''' from a lot that really carries that date.
    ''' </summary>
    Public Property FechaVence As Date
    Public Property CantidadInicial As Decimal
    Public Property ValorInicial As Decimal
    Public Property AjusteInicial As Decimal
    ''' <summary>
    ''' Each group from 01 to 12 repeats the same six fields: Valor, Cant and Ajuste, each split
    ''' into a D and a C member. Code that walks the groups must handle all six fields per group.
    ''' </summary>
    Public Property ValorD01 As Decimal
    Public Property ValorC01 As Decimal
    Public Property CantD01 As Decimal
    Public Property CantC01 As Decimal
    Public Property AjusteD01 As Decimal
    Public Property AjusteC01 As Decimal
    Public Property ValorD02 As Decimal
    Public Property ValorC02 As Decimal
    Public Property CantD02 As Decimal
    Public Property CantC02 As Decimal
    Public Property AjusteD02 As Decimal
    Public Property AjusteC02 As Decimal
    Public Property ValorD03 As Decimal
    Public Property ValorC03 As Decimal
    Public Property CantD03 As Decimal
    Public Property CantC03 As Decimal
    Public Property AjusteD03 As Decimal
    Public Property AjusteC03 As Decimal
    Public Property ValorD04 As Decimal
    Public Property ValorC04 As Decimal
    Public Property CantD04 As Decimal
    Public Property CantC04 As Decimal
    Public Property AjusteD04 As Decimal
    Public Property AjusteC04 As Decimal
    Public Property ValorD05 As Decimal
    Public Property ValorC05 As Decimal
    Public Property CantD05 As Decimal
    Public Property CantC05 As Decimal
    Public Property AjusteD05 As Decimal
    Public Property AjusteC05 As Decimal
    Public Property ValorD06 As Decimal
    Public Property ValorC06 As Decimal
    Public Property CantD06 As Decimal
    Public Property CantC06 As Decimal
    Public Property AjusteD06 As Decimal
    Public Property AjusteC06 As Decimal
    Public Property ValorD07 As Decimal
    Public Property ValorC07 As Decimal
    Public Property CantD07 As Decimal
    Public Property CantC07 As Decimal
    Public Property AjusteD07 As Decimal
    Public Property AjusteC07 As Decimal
    Public Property ValorD08 As Decimal
    Public Property ValorC08 As Decimal
    Public Property CantD08 As Decimal
    Public Property CantC08 As Decimal
    Public Property AjusteD08 As Decimal
    Public Property AjusteC08 As Decimal
    Public Property ValorD09 As Decimal
    Public Property ValorC09 As Decimal
    Public Property CantD09 As Decimal
    Public Property CantC09 As Decimal
    Public Property AjusteD09 As Decimal
    Public Property AjusteC09 As Decimal
    Public Property ValorD10 As Decimal
    Public Property ValorC10 As Decimal
    Public Property CantD10 As Decimal
    Public Property CantC10 As Decimal
    Public Property AjusteD10 As Decimal
    Public Property AjusteC10 As Decimal
    Public Property ValorD11 As Decimal
    Public Property ValorC11 As Decimal
    Public Property CantD11 As Decimal
    Public Property CantC11 As Decimal
    Public Property AjusteD11 As Decimal
    Public Property AjusteC11 As Decimal
    Public Property ValorD12 As Decimal
    Public Property ValorC12 As Decimal
    Public Property CantD12 As Decimal
    Public Property CantC12 As Decimal
    Public Property AjusteD12 As Decimal
    Public Property AjusteC12 As Decimal
    ''' <summary>
    ''' These final figures are stored values that default to zero like every Decimal here, not
    ''' totals worked out from the fields above.
    ''' </summary>
    Public Property CantidadFinal As Decimal
    Public Property ValorFinal As Decimal
    Public Property AjusteFinal As Decimal
    Public Property Remisionado As Decimal
    Public Property RemisionadoIni As Decimal

End Class
