''' <summary>
''' Holds one Sucursal, Cuenta and CentroCosto row with SaldoInicial, SaldoFinal and a D and C
''' Decimal pair for each of Mes01 through Mes13, thirteen pairs in all. As a Byte, Sucursal allows
''' only 0 to 255, and as a Short, CentroCosto allows only -32768 to 32767, so larger codes fail on
''' conversion. Nothing here derives SaldoFinal from the monthly pairs.
''' </summary>
Public Class PlanCostos
    Public Property Sucursal As Byte
    Public Property Cuenta As String
    Public Property CentroCosto As Short
    Public Property SaldoInicial As Decimal
    Public Property Mes01D As Decimal
    Public Property Mes01C As Decimal
    Public Property Mes02D As Decimal
    Public Property Mes02C As Decimal
    Public Property Mes03D As Decimal
    Public Property Mes03C As Decimal
    Public Property Mes04D As Decimal
    Public Property Mes04C As Decimal
    Public Property Mes05D As Decimal
    Public Property Mes05C As Decimal
    Public Property Mes06D As Decimal
    Public Property Mes06C As Decimal
    Public Property Mes07D As Decimal
    Public Property Mes07C As Decimal
    Public Property Mes08D As Decimal
    Public Property Mes08C As Decimal
    Public Property Mes09D As Decimal
    Public Property Mes09C As Decimal
    Public Property Mes10D As Decimal
    Public Property Mes10C As Decimal
    Public Property Mes11D As Decimal
    Public Property Mes11C As Decimal
    Public Property Mes12D As Decimal
    Public Property Mes12C As Decimal
    Public Property Mes13D As Decimal
    Public Property Mes13C As Decimal
    Public Property SaldoFinal As Decimal
End Class
