' Describes one ledger account in a chart of accounts. It is identified by plan number and account
' code, and carries flags for its nature, grouping, cost centers and which balances or postings it
' allows.
Imports System.Data.SqlClient

Public Class Cuenta
    Public Property PlanContable As Integer
    Public Property CodCuenta As String
    Public Property NomCuenta As String
    Public Property NaturalezaCuenta As Boolean
    Public Property Corriente As Boolean
    Public Property Disponible As Boolean
    Public Property EsdeBancos As Boolean
    Public Property TerCuenta As String
    Public Property Detalla As String
    Public Property ManejaCentroCostos As Boolean
    Public Property PermiteSaldoCNat As Boolean
    Public Property PermiteMovtoCNat As Boolean
    Public Property Estado As String

End Class
