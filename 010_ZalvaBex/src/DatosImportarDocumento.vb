''' <summary>
''' Holds one imported document line: number, date, third party, warehouse, seller and voucher, then
''' product, description, presentation, quantity and total value, plus text for a validation error.
''' </summary>
Public Class DatosImportarDocumento
    Public Property NumeroDoc As Integer
    Public Property FechaDoc As Date
    Public Property Tercero As Long
    Public Property Bodega As Integer
    Public Property CodigoVendedor As Integer
    Public Property NumeroComprobante As String
    Public Property CodigoProducto As String
    Public Property Descripcion As String
    Public Property CodigoPresentacion As Integer
    Public Property Cantidad As Decimal
    Public Property ValorTotal As Decimal

    Public Property ErrorValidacion As String

End Class
