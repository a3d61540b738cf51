''' <summary>
''' Holds one row of a sales-by-payment-method report: the document's identity and date, its
''' pre-tax, tax and total amounts, the seller, and the payment entry's name, value, third party,
''' installment and account. Every member is a plain auto-property with no logic, so other code
''' fills and reads the values.
''' </summary>
Public Class InformeVentasFormaPago
    Public Property Secuencial As Integer
    Public Property NombreCliente As String
    Public Property Identificacion As Long
    Public Property TipoComp As String
    Public Property Fecha As Date
    Public Property Numero As String
    Public Property TotalMov As Integer
    Public Property Valor As Decimal
    Public Property ValorIva As Decimal
    Public Property ValorTotal As Decimal
    Public Property Estado As String
    Public Property TipoDoc As String
    Public Property Vendedor As String
    Public Property CodVendedor As Integer
    Public Property Codigo As Integer
    Public Property Nombre_FP As String
    Public Property Valor_FP As Decimal
    Public Property TerceroFP As Long
    Public Property Cuota As Integer
    Public Property Doc_CxP As String
    Public Property CodCuenta As String
    Public Property Detalla As String
    Public Property Disponible As Boolean
End Class
