''' <summary>
''' Holds one inventory movement row: product, presentation, warehouse, quantity, DC value, total
''' value, lot, size and expiry date text, plus validation-error text.
''' </summary>
Public Class DatosGenerarMovimiento
    Public Property CodigoProducto As String
    Public Property CodigoPresentacion As Integer
    Public Property Bodega As Integer
    Public Property Cantidad As Decimal
    Public Property DC As String
    Public Property ValorTotal As Decimal
    Public Property Lote As String
    Public Property Talla As String
    Public Property FechaVence As String

    Public Property ErrorValidacion As String
End Class
