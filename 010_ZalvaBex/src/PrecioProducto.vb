''' <summary>
''' Clase que representa un precio fijo de un producto en una lista de precios diferencial.
''' </summary>
Public Class PrecioProducto

    ''' <summary>
    ''' Identificador único del precio fijo del producto.
    ''' </summary>
    Public Property Secuencial As Long
    ''' <summary>
    ''' Número correspondiente a la lista de precios del producto.
    ''' </summary>
    Public Property Lista As Int32
    ''' <summary>
    ''' Código correspondiente al producto.
    ''' </summary>
    Public Property Producto As String
    ''' <summary>
    ''' Fecha a partir de la cual se aplica el precio del producto.
    ''' </summary>
    Public Property FechaInicio As DateTime
    ''' <summary>
    ''' Precio mínimo del producto.
    ''' </summary>
    Public Property ValorMinimo As Decimal
    ''' <summary>
    ''' Precio medio del producto.
    ''' </summary>
    Public Property ValorMedio As Decimal
    ''' <summary>
    ''' Precio máximo del producto.
    ''' </summary>
    Public Property ValorMaximo As Decimal
    ''' <summary>
    ''' Código del usuario que crea el precio fijo del producto.
    ''' </summary>
    Public Property Usuario As String
    ''' <summary>
    ''' Fecha en la que se crea el precio fijo del producto.
    ''' </summary>
    Public Property FechaRegistro As DateTime
    ''' <summary>
    ''' Terminal donde se es usuario crea el precio fijo del producto.
    ''' </summary>
    Public Property Terminal As String
    ''' <summary>
    ''' Presentación del producto a la que se aplica el precio.
    ''' </summary>
    Public Property Presenta As Int16
    ''' <summary>
    ''' Nombre del producto correspondiente al precio fijo.
    ''' </summary>
    Public Property NombreProducto As String

End Class
