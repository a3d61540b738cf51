''' <summary>
''' Holds one movement line tied to a Cotizacion, with stored amounts and three computed ones.
''' ValorVenta subtracts ValorIva from ValorTotal, and ValorTotalFinal adds ValorIva back, so it
''' returns ValorTotal. Cantidad divides CantidadPresentacion by UnidPresenta; for example, 12 over
''' 6 gives 2. When UnidPresenta is 0, the Decimal division throws and the getter returns 1 instead.
''' </summary>
Public Class CotizacionMovimiento
    Public Property Cotizacion As Long
    Public Property Producto As String
    Public Property Nombre As String
    Public Property CantidadPresentacion As Decimal
    Public Property ValorUnidad As Decimal
    Public Property ValorIva As Decimal
    Public ReadOnly Property ValorVenta As Decimal
        Get
            Return ValorTotal - ValorIva
        End Get
    End Property
    Public Property ValorTotal As Decimal
    Public Property Comentario As String
    Public Property DescPresenta As String
    Public Property UnidPresenta As Short
    Public Property CodPresenta As Short
    Public Property Bodega As Short
    Public Property Item As Integer
    Public Property PorcDesc As Decimal
    Public Property Descuento As Decimal
    Public Property PorcIva As Decimal
    Public Property TablaImp As Integer
    Public Property ValorImp As Decimal
    Public ReadOnly Property ValorTotalFinal As Decimal
        Get
            Return ValorVenta + ValorIva
        End Get
    End Property
    Public Property VrNoBase As Decimal
    Public Property DatosProducto As Producto
    Public ReadOnly Property Cantidad As Decimal
        Get
            Try
                Return CantidadPresentacion / UnidPresenta
            Catch ex As Exception
                Return 1
            End Try
        End Get
    End Property
End Class
