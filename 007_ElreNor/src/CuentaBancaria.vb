''' <summary>
''' Data holder for one bank account: number, type, Banco as an integer code, ledger account, dates,
''' overdraft limit and cancellation state.
''' </summary>
Public Class CuentaBancaria

    Public Property NumCuenta As String
    Public Property TipoCuenta As String
    Public Property Banco As Integer
    Public Property CuentaContab As String
    Public Property FechaApertura As Date
    Public Property SobregiroAutorizado As Decimal
    Public Property Observaciones As String
    Public Property Cancelada As Boolean
    Public Property FechaCancelacion As Date
    ''' <summary>
    ''' Short? so it can be empty, unlike FechaCancelacion, a plain Date that defaults to
    ''' Date.MinValue when unset.
    ''' </summary>
    Public Property ChequeraActual As Short?
End Class
