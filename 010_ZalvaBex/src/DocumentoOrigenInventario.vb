''' <summary>
''' Holds an inventory header and its movement list; Movimientos starts as Nothing until assigned.
''' </summary>
Public Class DocumentoOrigenInventario
    Inherits ElreNor.DocumentoOrigenBase
    Public Property Encabezado() As DocumentoInventario
    Public Property Movimientos() As List(Of MovimientoInventario)
End Class
