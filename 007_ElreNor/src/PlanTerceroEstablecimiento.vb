''' <summary>
''' Holds one record made of a Long Tercero, a Short Estab, a String Cuenta and a Byte Sucursal,
''' plus a SaldoInicial, thirteen numbered D and C Decimal pairs and a SaldoFinal. Every member is a
''' plain auto-property, so nothing checks SaldoFinal against the other amounts.
''' </summary>
Public Class PlanTerceroEstablecimiento

  Public Property Tercero As Long
  ''' <summary>
  ''' Short allows -32768 through 32767, so Estab can also hold negative values.
  ''' </summary>
  Public Property Estab As Short
  Public Property Cuenta As String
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
