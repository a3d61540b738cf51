''' <summary>
''' Holds one cash-flow report row: account and concept with their names, activity type code and
''' label, total, Mov_DC indicator, net amount, and entries and exits.
''' </summary>
Public Class FlujoEfectivo

    ''' <summary>Flujo Efectivo  </summary>
    Public Property Mov_Cuenta As String
    Public Property NomCuenta As String
    Public Property Concepto As Integer
    Public Property NomConcepto As String
    Public Property FE_TipoAC As Integer
    Public Property TipoActividad As String
    Public Property VrTotal As Decimal
    Public Property Mov_DC As String
    Public Property Neto As Decimal
    Public Property Entradas As Decimal
    Public Property Salidas As Decimal


End Class
