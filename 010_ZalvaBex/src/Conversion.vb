''' <summary>
''' Holds one conversion record with product, cost, stock and final-value fields, plus
''' ConversionProducto and ConversionOtros lists that start empty rather than Nothing, so callers
''' can add entries at once.
''' </summary>
Public Class Conversion
    Public Property Secuencial As Integer
    Public Property NombreConversion As String
    Public Property TipoConversion As Byte
    Public Property Producto As String
    Public Property Estado As String
    Public Property CalcularImp As Boolean
    Public Property Talla As String
    Public Property Nombre As String
    Public Property CostoPromedio As Decimal
    Public Property Existencia As Decimal
    Public Property ValorFinal As Decimal
    Public Property ListaProductoEnsamble As New List(Of ConversionProducto)
    Public Property ListaConceptos As New List(Of ConversionOtros)
End Class
