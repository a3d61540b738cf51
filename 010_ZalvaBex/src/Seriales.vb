'{"Producto":"6713","Serial":"ASD555","Bodega":"1100","DocEntra":"FV-2-88","Categoria":"Vestidos","ItemEntra":1,"Costo":40000.0000,"FechaEntra":"2024-06-12T00:00:00","DocSale":null,"ItemSale":null,"FechaSale":null}
Public Class Seriales
    Public Property Producto As String

    Public Property NombreProducto As String

    Public Property Serial As String

    Public Property Bodega As Integer

    Public Property DocEntra As String

    Public Property Categoria As String

    Public Property ItemEntra As Integer
    Public Property Costo As Decimal
    Public Property FechaEntra As DateTime
    Public Property DocSale As String
    ''' <summary>
    ''' Nullable, unlike ItemEntra, so a missing exit item reads as Nothing rather than 0.
    ''' </summary>
    Public Property ItemSale As Integer?
    ''' <summary>
    ''' Of the dates only FechaSale is nullable, while FechaEntra and FechaVence always hold a value.
    ''' </summary>
    Public Property FechaSale As DateTime?
    Public Property FechaVence As DateTime
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property Estado As String

    Public ReadOnly Property Id As String
        Get
            ' Joins product, serial and warehouse with hyphens, e.g. P1, S9 and 2 give P1-S9-2; it
            ' is rebuilt on each read, so it follows any change to those three.
            Return $"{Producto}-{Serial}-{Bodega}"
        End Get
    End Property

    Public Property Oficina As String
End Class
