''' <summary>
''' Checks a reported tax amount against (base plus freight) times percentage, and tolerates a gap
''' of up to one unit.
''' </summary>
Public Module ImpuestoHelper
    Public Const ToleranciaIvaDian As Decimal = 1D

    Public Function IvaEsperadoDian(
        baseImpuesto As Decimal,
        fletes As Decimal,
        porcentaje As Decimal) As Decimal
        Return Math.Round((baseImpuesto + fletes) * porcentaje / 100D, 2)
    End Function

    Public Function IvaIncoherenteParaDian(
        baseImpuesto As Decimal,
        fletes As Decimal,
        porcentaje As Decimal,
        valorInformado As Decimal) As Boolean
        If porcentaje <= 0D Then Return False

        Dim diferencia = valorInformado - IvaEsperadoDian(baseImpuesto, fletes, porcentaje)
        ' The test is strictly greater. For example, base 1000, freight 50 and 19 percent expect
        ' 199.50, so 200.50 passes and 201 fails.
        Return Math.Abs(diferencia) > ToleranciaIvaDian
    End Function
End Module
