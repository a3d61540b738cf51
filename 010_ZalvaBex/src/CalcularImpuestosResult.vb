' Holds the outcome of a tax calculation: an ApiResponse status, the tax total and its breakdowns,
' the base with and without taxes, and the tax movement lines.
Imports VelraRo

Public Class CalcularImpuestosResult

    Public Property Resultado As ApiResponse
    Public Property ValorImpuestos As Decimal
    Public Property ImpuestosMovimiento As List(Of MovimientoInventarioImpuesto)

    Public Property ValorNoBase As Decimal
    Public Property ValorNoBaseImpSaludable As Decimal
    Public Property ValorFletes As Decimal
    Public Property TipoIva As Decimal
    Public Property TablaIva As Integer
    Public Property TablaConsumo As Integer
    Public Property ValorSoloIva As Decimal

    Public Property ValorOtroImpuesto As Decimal
    Public Property PorcentajesAplicados As Decimal
    Public Property ValoresFijosAplicados As Decimal

    Public Property ValorBaseConImpuestos As Decimal
    Public Property ValorBaseSinImpuestos As Decimal


    ''' <summary>
    ''' Builds the no-tax result: an OK response, zero taxes and an empty movement list rather than
    ''' Nothing. Every other numeric property stays at zero.
    ''' </summary>
    Public Shared Function NoImpuestosResponse() As CalcularImpuestosResult
        Return New CalcularImpuestosResult With {.Resultado = ApiResponse.CreateOkResponse, .ValorImpuestos = 0, .ImpuestosMovimiento = New List(Of MovimientoInventarioImpuesto)}
    End Function


End Class
