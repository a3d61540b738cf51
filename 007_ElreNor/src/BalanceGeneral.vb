''' <summary>
''' One general-balance line that can nest child lines in subLista, which starts as an empty list.
''' The level properties place Saldo in exactly one column by Nivel: 0 or 1 goes to SaNivel01, 2 to
''' SaNivel2, 3 to SaNivel3, 4 or more to SaNivel4, and all other columns read 0. For example, Nivel
''' 3 with Saldo 500 gives SaNivel3 = 500.
''' </summary>
Public Class BalanceGeneral
    Public Property Sec As Integer
    Public Property CodCta As String
    Public Property NomCta As String
    Public Property Corriente As Integer
    Public Property Saldo As Decimal
    Public Property NomClase As String
    Public Property Nivel As Integer
    Public Property Saldo0 As Decimal
    Public Property Porc0 As Decimal
    Public Property Saldo1 As Decimal
    Public Property Porc1 As Decimal
    Public Property Variacion As Decimal
    Public Property PorVar As Decimal
    Public Property subLista As New List(Of BalanceGeneral)

    Public ReadOnly Property SaNivel01 As Decimal
        Get
            Return IIf(Nivel = 0 Or Nivel = 1, Saldo, 0)
        End Get
    End Property

    Public ReadOnly Property SaNivel2 As Decimal
        Get
            Return IIf(Nivel = 2, Saldo, 0)
        End Get
    End Property

    Public ReadOnly Property SaNivel3 As Decimal
        Get
            Return IIf(Nivel = 3, Saldo, 0)
        End Get
    End Property

    Public ReadOnly Property SaNivel4 As Decimal
        Get
            Return IIf(Nivel >= 4, Saldo, 0)
        End Get
    End Property
End Class
