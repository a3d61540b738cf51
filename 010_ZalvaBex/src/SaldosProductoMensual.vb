''' <summary>
''' Holds one product's row for one month: unit and value inflows, outflows and balances, all stored
''' as Decimals.
''' </summary>
Public Class SaldosProductoMensual
    Public Property Producto As String
    Public Property Mes As String
    Public Property UnidadEntra As Decimal
    Public Property UnidadSale As Decimal
    Public Property ValorEntra As Decimal
    Public Property ValorSale As Decimal
    Public Property SaldoUnidad As Decimal
    Public Property SaldoValor As Decimal
End Class
