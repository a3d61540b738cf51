''' <summary>
''' Holds one record as a plain data carrier with auto-implemented properties and no behaviour:
''' identifying values, two dates, SaldoInicial, thirteen numbered Mes pairs with D and C suffixes,
''' SaldoFinal and further amounts. Nothing here ties SaldoFinal to SaldoInicial or the monthly
''' pairs, so any consistency between them is left to the code that fills the object. Unset Decimal
''' properties read as zero, String ones as Nothing and Date ones as the default Date value.
''' Sucursal is a Byte, so it cannot hold values above 255.
''' </summary>
Public Class DetallesEstabCuota
    Public Property NumDoc As String
    Public Property Cuota As Short
    Public Property Tercero As Long
    Public Property Estab As Short
    Public Property Cuenta As String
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
    Public Property NumAbonos As Short
    Public Property Observaciones As String
    Public Property Estado As String
    Public Property VrVenta As Decimal
    Public Property VrIva As Decimal
End Class
