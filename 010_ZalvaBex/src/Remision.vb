''' <summary>
''' Holds one delivery note: its office, warehouse, third party, voucher, seller, dates, status
''' flags, totals and detail lines. It is a plain data holder with no logic of its own.
''' </summary>
Public Class Remision
    
    Public Property Secuencial As Integer
    Public Property Oficina As Short
    Public Property Bodega As Short
    Public Property Tercero As Long
    Public Property TipoComp As String
    Public Property IdTipoComp As Integer
    Public Property Seccomp As Integer
    Public Property Facturado As Boolean
    Public Property Entregado As Boolean
    Public Property Vendedor As Short
    Public Property Anulado As Boolean
    Public Property FechaRemision As Date
    Public Property TotalMov As Short
    Public Property ValorMov As Decimal
    Public Property ValorIva As Decimal
    Public Property Comentario As String
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property FechaSys As Date
    Public Property Estado As String
    Public Property EsdeEntrada As Boolean
    Public Property EsdeCompra As Boolean
    Public Property NumContrato As String
    ''' <summary>
    ''' Starts as an empty list, so lines can be added at once. TotalMov, ValorMov, ValorIva and
    ''' ValorTotal are separate fields, and nothing here recomputes them from this list.
    ''' </summary>
    Public Property Movimientos As New List(Of RemisionDetalle)
    Public Property ValorTotal As Decimal
    Public Property TerceroEstablecimiento As Short
    Public Property GeneradoEn As Byte
    Public Property CodigoInterno As Long
    Public Property Id_OrdenCsa As Long
End Class
