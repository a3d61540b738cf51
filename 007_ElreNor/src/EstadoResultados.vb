' Holds one row of an income statement: an account with its level, current balance, and two
' comparison balances with their percentages and variation. The helper properties split Saldo by
' Nivel, so each row feeds at most one level column. A row whose level is above 5 feeds none of
' them. Child rows can be nested in subLista.
Imports System.Collections.Generic

Public Class EstadoResultados

    Public Property Sec As Integer
    Public Property CodCta As String
    Public Property NomCta As String
    Public Property Saldo As Decimal
    Public Property NomClase As String
    Public Property Nivel As Integer
    Public Property Saldo0 As Decimal
    Public Property Porc0 As Decimal
    Public Property Saldo1 As Decimal
    Public Property Porc1 As Decimal
    Public Property Variacion As Decimal
    Public Property PorVar As Decimal
    Public Property subLista As List(Of EstadoResultados) = New List(Of EstadoResultados) 'Para Facil Cadena de Averiguaciones

    'Variables de Apoyo.
    Public ReadOnly Property SaNivel01 As Decimal
        Get
            ' IIf returns Object, which is converted back to Decimal. For example, Nivel 2 with
            ' Saldo 500 gives 500 in SaNivel2 and 0 in this property and in SaNivel345.
            Return IIf(Nivel = 0 Or Nivel = 1, Saldo, 0)
        End Get
    End Property

    Public ReadOnly Property SaNivel2 As Decimal
        Get
            Return IIf(Nivel = 2, Saldo, 0)
        End Get
    End Property

    Public ReadOnly Property SaNivel345 As Decimal
        Get
            Return IIf(Nivel = 3 Or Nivel = 4 Or Nivel = 5, Saldo, 0)
        End Get
    End Property

End Class
