Public Class Promocion
    Public Property CodigoPromocion As String
    Public Property CodigoProducto As String
    ''' <summary>
    ''' Cantidad is Decimal, so a promotion can carry fractional quantities.
    ''' </summary>
    Public Property Cantidad As Decimal
    Public Property Nombre As String
    Public Property Costo As Decimal
    Public Property Presentacion As Presentacion
End Class
