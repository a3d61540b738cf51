
''' <summary>
''' Extends a price list entry with minimum, medium and maximum values and prices, last purchase
''' value, average cost, a start date and a sequence number.
''' </summary>
Public Class PrecioCalculado
    Inherits ListaPrecios

    Public Property ValMinimo As Decimal
    Public Property ValMedio As Decimal
    Public Property ValMaximo As Decimal
    Public Property UltValCompra As Decimal
    Public Property CostoPromedio As Decimal
    Public Property PrecioMinimo As Decimal
    Public Property PrecioMedio As Decimal
    Public Property PrecioMaximo As Decimal
    Public Property FechaInicio As Date

    Public Property Secuencial As Integer

End Class
