''' <summary>
''' Holds one account balance row per third party and establishment, with names for display and four
''' decimal amounts.
''' </summary>
Public Class SaldosTerceros
    Public Property Cuenta As String
    Public Property NomCuenta As String

    Public Property Tercero As Long
    Public Property Establecimiento As Integer
    Public Property Nombre As String
    Public Property EstablecimientoNombre As String

    Public Property SA As Decimal
    Public Property DB As Decimal
    Public Property CR As Decimal
    Public Property SF As Decimal

End Class
