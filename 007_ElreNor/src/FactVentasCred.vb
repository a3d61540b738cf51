''' <summary>
''' Holds one installment of a credit sale: document and installment number, third party, branch,
''' account, voucher type and number, seller, collector, and the sale and VAT amounts.
''' </summary>
Public Class FactVentasCred
    Public Property NumDoc As String
    Public Property Cuota As Short
    Public Property Tercero As Long
    Public Property Estab As Short
    Public Property Cuenta As String
    Public Property Sucursal As Byte
    Public Property TipoComp As String
    Public Property IdComp As Byte
    Public Property NumDocumento As Integer
    Public Property Vendedor As Short
    Public Property VrVenta As Decimal
    Public Property VrIva As Decimal
    Public Property Cobrador As Integer
End Class
