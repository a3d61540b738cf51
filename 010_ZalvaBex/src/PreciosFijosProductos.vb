''' <summary>
''' Carries a product's fixed price row within a price list and presentation, with the current
''' minimum, medium and maximum values beside proposed new ones, plus last purchase and sale dates
''' and values, and an error text. It is a plain property container and performs no calculation or
''' validation itself.
''' </summary>
Public Class PreciosFijosProductos
    Public Property Secuencial As Int32
    Public Property Lista As Int32
    Public Property Producto As String
    Public Property FechaInicio As DateTime
    Public Property ValorMinimo As Decimal
    Public Property ValorMedio As Decimal
    Public Property ValorMaximo As Decimal
    Public Property Usuario As String
    Public Property FechaRegistro As DateTime
    Public Property Terminal As String
    Public Property Presenta As Int32
    Public Property NombreProd As String
    Public Property NombrePres As String
    Public Property ListaPrecio As Int32
    Public Property UltCompra As DateTime
    Public Property UltValCompra As Decimal
    Public Property UltVenta As DateTime
    Public Property UltValVenta As Decimal
    Public Property PrecioMinimoNuevo As Decimal
    Public Property PrecioMedioNuevo As Decimal
    Public Property PrecioMaximoNuevo As Decimal
    Public Property ErrorValidacion As String
End Class
