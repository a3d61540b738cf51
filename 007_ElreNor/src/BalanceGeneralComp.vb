''' <summary>
''' Flat comparative balance line with two period balances and their percentages, a variation amount
''' and percentage, plus class name and level. It has no logic.
''' </summary>
Public Class BalanceGeneralComp
    Public Property Sec As Integer
    Public Property CodCta As String
    Public Property NomCta As String
    Public Property Corriente As Integer
    Public Property Saldo0 As Decimal
    Public Property Porc0 As Decimal
    Public Property Saldo1 As Decimal
    Public Property Porc1 As Decimal
    Public Property Variacion As Decimal
    Public Property PorVar As Decimal
    Public Property NomClase As String
    Public Property Nivel As Integer
End Class
