''' <summary>
''' Data records for the point-of-sale side: ServicioIndividualizado ties a document and its
''' movement line to a product, warehouse and configuration, and SupervisionProducto holds product
''' check flags with the user and terminal.
''' </summary>
Public Class ServicioIndividualizado
    Public Property SecuencialDocumento As Integer
    Public Property Oficina As Integer
    Public Property Documento As String

    Public Property FechaDoc As Date
    Public Property FechaFact As Date

    Public Property Tercero As Integer
    Public Property NombreTercero As String

    Public Property SecuencialMovimiento As Integer
    Public Property Producto As String
    Public Property NombreProducto As String
    Public Property VrVenta As Decimal
    Public Property Bodega As Integer

    Public Property CodConfigInd As Integer
    Public Property NombreConfiguracion As String

    ''' <summary>
    ''' Kept as raw text: nothing here parses or validates it, so its shape depends on whatever
    ''' fills it.
    ''' </summary>
    Public Property JsonIndividualizado As String

End Class


Public Class SupervisionProducto
    Public Property Producto As String
    Public Property Surtido As Boolean
    Public Property ValorOK As Boolean
    Public Property Fecha As Date
    Public Property Terminal As String
    Public Property Usuario As String

    Public Property NombreProducto As String

    Public Property CodigoBodega As Integer
End Class

''' <summary>
''' Query rows reuse every supervision field through inheritance and add category, price and stock
''' in the warehouse.
''' </summary>
Public Class SupervisionProductoConsulta
    Inherits SupervisionProducto

    Public Property Categoria As Integer
    Public Property Precio As Decimal
    Public Property ExistenciaBodega As Decimal
End Class
