''' <summary>
''' Holds one tax line of an inventory movement: Secuencial and SecMovto numbers, the tax's class,
''' code, ClaseDian and description, whether it is a percentage, its factor and base, and the
''' resulting values.
''' </summary>
Public Class MovimientoInventarioImpuesto

    Public Property Secuencial As Integer

    Public Property SecMovto As Integer

    'Debería ser tinyInt
    Public Property ClaseImpuesto As String

    'Debería ser tinyInt
    Public Property CodigoImpuesto As Integer

    Public Property ClaseDian As String

    Public Property Descripcion As String

    Public Property EsPorcentaje As Boolean

    Public Property FactorAplica As Decimal

    Public Property Base As Decimal

    Public Property Valor As Decimal

    Public Property CodigoClaseImpuesto As Short

    Public Property ValorAplica As Decimal

End Class
