''' <summary>
''' Holds one record made of a Long Tercero, a String Cuenta, a Byte Sucursal, a SaldoInicial,
''' thirteen numbered D and C Decimal pairs and a SaldoFinal, all plain auto-properties. No member
''' links the amounts, so SaldoFinal stays whatever the caller assigns, and any unset Decimal reads
''' as zero.
''' </summary>
Public Class PlanTercero

  Public Property Tercero As Long
  Public Property Cuenta As String
  Public Property Sucursal As Byte
  Public Property SaldoInicial As Decimal
  ''' <summary>
  ''' There are thirteen pairs, Mes01 through Mes13, not twelve.
  ''' </summary>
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
