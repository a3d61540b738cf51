''' <summary>
''' Holds one product entry of a promotion, as listed in PrecioPromocion.Productos, with a
''' percentage, an optional quantity range and a validation error text; it has no logic.
''' </summary>
Public Class PrecioPromoConfig
    Public Property Secuencial As Long
    Public Property CodPromocion As Long
    Public Property TipoPromo As String
    Public Property Codigo As String
    Public Property Porcentaje As Decimal
    Public Property PorCantidad As Boolean
    Public Property CantMin As Decimal
    Public Property CantMax As Decimal
    Public Property Presenta As Byte
    Public Property DescTipo As String
    Public Property Descripcion As String
    Public Property ErrorValidacion As String
End Class
