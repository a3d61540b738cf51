''' <summary>
''' Rounding contract in which the decimal places default to 0 and the rounding unit defaults to 1.
''' </summary>
Public Interface IRedondear
    Function RedondearValores(
    ByVal Valor As Decimal,
    Optional ByVal NumerodeDecimales As Integer = 0,
    Optional ByVal Denominador_a_Redondear As Decimal = 1) As Decimal
End Interface
