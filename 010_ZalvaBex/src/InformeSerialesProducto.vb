''' <summary>
''' Report row pairing a product in an office and warehouse with its stock, names and serials.
''' </summary>
Public Class InformeSerialesProducto
    Public Property Ofi As Integer

    Public Property Producto As String

    Public Property Bodega As Integer

    Public Property Existencia As Decimal

    Public Property Nombre As String

    Public Property NomBodega As String

    Public Property NumSeriales As Integer

    ''' <summary>
    ''' Starts as Nothing, and NumSeriales is set on its own rather than counted from this list.
    ''' </summary>
    Public Property ListaSeriales As List(Of Seriales)
End Class
