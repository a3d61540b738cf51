''' <summary>
''' A taxed product with an inherited tax profile but no rate, as listed for export.
''' </summary>
Public Class ProductoHeredadoSinTarifa
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property TipoProducto As String
    Public Property PorceIva As Decimal
End Class
