''' <summary>
''' Holds one detail row keyed by a document number, a third party, an account and a branch. It
''' carries an opening balance, a debit and credit pair for each of thirteen periods, a closing
''' balance and sale amounts. It is a plain property bag with no logic, so nothing here keeps
''' SaldoFinal consistent with the other amounts.
''' </summary>
Public Class Detalles

    Public Property NumDoc As String
    Public Property Tercero As Long
    Public Property Cuenta As String
    ''' <summary>
    ''' Byte holds only 0 through 255, so a branch number above 255 cannot be stored here.
    ''' </summary>
    Public Property Sucursal As Byte
    Public Property FechaDoc As Date
    Public Property FechaVence As Date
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
    Public Property NumAbonos As Integer
    Public Property Observaciones As String
    Public Property Estado As String
    Public Property VrVenta As Decimal
    Public Property VrIva As Decimal
End Class
