''' <summary>
''' Holds one product's stock in one warehouse of an office: final balance, Remisionado quantity,
''' entry and exit totals, and location fields.
''' </summary>
Public Class ProductosExistenciaBodega
    Public Property Oficina As Integer
    Public Property Producto As String
    Public Property Bodega As Integer
    Public Property SaldoFinal As Decimal
    Public Property NomBodega As String
    Public Property Remisionado As Decimal
    Public Property Ubicacion As String
    Public Property UbicacionEsp As String
    Public Property CantidadEntradas As Decimal
    Public Property CantidadSalidas As Decimal
End Class
