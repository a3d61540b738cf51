''' <summary>
''' Records one individually tracked unit of a product in a warehouse, with its cost, the document,
''' item and date of its entry and exit, and audit fields. Both dates are nullable. ListaDatos
''' starts as a new empty list on each instance, so it is not Nothing unless reassigned.
''' </summary>
Public Class ProductoIndividualizado
    Public Property Secuencial As Long
    Public Property CodigoInd As Integer
    Public Property Producto As String
    Public Property NombreProducto As String
    Public Property Configuracion As Integer
    Public Property Bodega As Integer
    Public Property CostoProducto As Decimal
    Public Property DocEntra As Long
    Public Property ItemEntra As Integer
    Public Property FechaEntra As Nullable(Of Date)
    Public Property DocSale As Long
    Public Property ItemSale As Integer
    Public Property FechaSale As Nullable(Of Date)
    Public Property FechaCrea As Date
    Public Property UsuarioCrea As String
    Public Property Terminal As String
    Public Property Estado As String

    Public Property ListaDatos As New List(Of ProductoIndividualizadoDatos)
End Class
