''' <summary>
''' Holds one record as plain auto-properties with no logic: a String Cuenta, a Byte Sucursal, a
''' SaldoInicial, thirteen numbered D and C pairs of Decimal amounts, and a SaldoFinal. Nothing here
''' derives SaldoFinal from the other amounts, so code that fills the object must keep them
''' consistent.
''' </summary>
Public Class PlanSucursal

  Public Property Cuenta As String
  ''' <summary>
  ''' Byte confines Sucursal to 0 through 255.
  ''' </summary>
  Public Property Sucursal As Byte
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
