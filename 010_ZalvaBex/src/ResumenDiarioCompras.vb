''' <summary>
''' One row of a daily purchases summary: document and VAT type, VAT rate, count, discount and value
''' totals.
''' </summary>
Public Class ResumenDiarioCompras
    Property Tipodoc As String
    Property TipoDEIva As String
    Property Porceiva As Decimal
    Property Cantidad As Integer
    Property Descuento As Decimal
    Property VrVenta As Decimal
    Property VrIva As Decimal
    Property VrImp As Decimal
    Property ValorTotal As Decimal
    Property VrNoBase As Decimal
End Class
