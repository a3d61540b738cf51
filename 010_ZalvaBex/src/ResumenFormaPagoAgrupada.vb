''' <summary>
''' Summary row of a payment method's count, amount, account and code within a document type.
''' </summary>
Public Class ResumenFormaPagoAgrupada
    Public Property TipoDoc As String

    Public Property Nombre As String

    Public Property Cantidad As Integer

    Public Property Valor As Decimal

    Public Property CodCuenta As String

    Public Property Codigo As Short
End Class
