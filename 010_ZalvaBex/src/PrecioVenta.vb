''' <summary>
''' Pairs a final Decimal price with a ZalvaBex.PrecioPromocion. PrecioFinal starts at 0 and
''' Promocion at Nothing, and the class enforces no link between the two values.
''' </summary>
Public Class PrecioVenta

    Private _PrecioFinal As Decimal
    Public Property PrecioFinal() As Decimal
        Get
            Return Me._PrecioFinal
        End Get
        Set(ByVal value As Decimal)
            Me._PrecioFinal = value
        End Set
    End Property

    Private _Promocion As ZalvaBex.PrecioPromocion
    Public Property Promocion() As ZalvaBex.PrecioPromocion
        Get
            Return Me._Promocion
        End Get
        Set(ByVal value As ZalvaBex.PrecioPromocion)
            Me._Promocion = value
        End Set
    End Property

End Class
