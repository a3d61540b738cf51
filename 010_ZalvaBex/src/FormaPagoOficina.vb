''' <summary>
''' Office-specific ledger account for a payment method; FormaPago keeps these in
''' ListaOficinasDistintaCuenta.
''' </summary>
Public Class FormaPagoOficina
    Public Property FormaPago As Short
    Public Property Ofi As Short

    Public Property Cuenta As String
    Public Property OficinaNombre As String
    Public Property CuentaNombre As String
End Class
