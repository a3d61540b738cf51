''' <summary>
''' Holds one row of figures with no behaviour of its own: four identifying values, an opening
''' amount, thirteen numbered pairs of decimal amounts and a closing amount. Nothing here derives
''' SaldoFinal from the other amounts, so whoever fills the object must set it.
''' </summary>
Public Class PlanCostosTercero

    ''' <summary>
    ''' Being a Byte, Sucursal holds only 0 to 255.
    ''' </summary>
    Public Property Sucursal As Byte
    Public Property Cuenta As String
    ''' <summary>
    ''' As a Short, CentroCosto is limited to -32768 through 32767.
    ''' </summary>
    Public Property CentroCosto As Short
    Public Property Tercero As Long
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
    ''' <summary>
    ''' Period 13 repeats the pattern of periods 01 to 12.
    ''' </summary>
    Public Property Mes13D As Decimal
    Public Property Mes13C As Decimal
    Public Property SaldoFinal As Decimal

End Class
