''' <summary>
''' One trial-balance row with account, cost center and third-party fields, SA/DB/CR/SF amounts and
''' a level. Terceros nests rows of the same type and stays Nothing until assigned.
''' </summary>
Public Class BalancesPrueba
    Public Property Cuenta As String
    Public Property Disponible As Boolean
    Public Property NomCuenta As String
    Public Property CentroCosto As String
    Public Property Nombre As String
    Public Property EsdeMovimiento As Boolean
    Public Property Tercero As Long
    Public Property NomTercero As String
    Public Property SA As Decimal
    Public Property DB As Decimal
    Public Property CR As Decimal
    Public Property SF As Decimal
    Public Property Nivel As Integer
    Public Property Terceros As List(Of BalancesPrueba)

End Class
