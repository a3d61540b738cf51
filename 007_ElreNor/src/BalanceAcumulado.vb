''' <summary>
''' Holds one account's accumulated figures: its code, name, a Boolean nature flag, level and
''' movement flag, then fourteen per-period amounts from Mes00 to Mes13, a Cierre amount and a final
''' balance. It has no logic, so the caller sets every value.
''' </summary>
Public Class BalanceAcumulado
    Public Property Cuenta As String
    Public Property NomCuenta As String
    Public Property NatCuenta As Boolean
    Public Property Nivel As Integer
    Public Property EsdeMovimiento As Boolean
    Public Property Mes00 As Decimal
    Public Property Mes01 As Decimal
    Public Property Mes02 As Decimal
    Public Property Mes03 As Decimal
    Public Property Mes04 As Decimal
    Public Property Mes05 As Decimal
    Public Property Mes06 As Decimal
    Public Property Mes07 As Decimal
    Public Property Mes08 As Decimal
    Public Property Mes09 As Decimal
    Public Property Mes10 As Decimal
    Public Property Mes11 As Decimal
    Public Property Mes12 As Decimal
    Public Property Mes13 As Decimal
    Public Property Cierre As Decimal
    Public Property SaldoFinal As Decimal

End Class
