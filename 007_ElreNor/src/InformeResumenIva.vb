''' <summary>
''' Holds one VAT summary row for an office, type and account, with a percentage, ValorD/ValorC
''' amounts and BaseD/BaseC bases.
''' </summary>
Public Class InformeResumenIva
    Public Property Oficina As Integer
    Public Property Tipo As Integer
    Public Property NomTipo As String
    Public Property Cuenta As String
    Public Property NomCuenta As String
    Public Property Porc As Decimal
    Public Property ValorD As Decimal
    Public Property ValorC As Decimal
    Public Property BaseD As Decimal
    Public Property BaseC As Decimal
End Class
