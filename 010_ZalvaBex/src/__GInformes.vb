' Declares four mutable data classes built only from public auto-implemented properties. They
' carry no logic, validation or shared state, so callers can fill and read the properties in any
' order.
Imports VelraRo.ComunBasica

''' <summary>
''' There is no inheritance between these classes, even where property names match. Copying values
''' from one class to another has to map each property by name.
''' </summary>
Public Class InformeSaldoProductoLote

    Public Property Codigo As String
    Public Property Referencia As String
    Public Property Lote As String
    ''' <summary>
    ''' This is a non-nullable DateTime, so an unset row holds DateTime.MinValue instead of Nothing.
    ''' Readers must treat that minimum as "not set" if they need to detect a missing date.
    ''' </summary>
    Public Property FechaVence As DateTime
    Public Property Bodega As Integer
    Public Property Nombre As String
    Public Property UltValCompra As Decimal
    Public Property Marca As Integer
    Public Property NombreMarca As String
    Public Property PrecioMinimo As Decimal
    Public Property PrecioMedio As Decimal
    Public Property PrecioMaximo As Decimal
    Public Property Cantidad As Decimal
    Public Property CostoProm As Decimal
    Public Property remisionado As Decimal
    Public Property Categoria As Integer
    ''' <summary>
    ''' The empty constructor leaves strings as Nothing, numeric properties as 0 and dates as
    ''' DateTime.MinValue until callers assign them.
    ''' </summary>
    Public Sub New()

    End Sub
End Class

Public Class InformeSaldoProductos

    Public Property Codigo As String
    Public Property Referencia As String
    Public Property Bodega As Integer
    Public Property NombreBodega As String
    Public Property Nombre As String
    Public Property UltimaCompra As DateTime
    Public Property UltValCompra As Decimal
    Public Property UltValVenta As Decimal
    Public Property UrlImagenes As String
    Public Property DescCorta As String
    Public Property DescLarga As String
    Public Property NombreMarca As String
    Public Property PrecioMinimo As Decimal
    Public Property PrecioMedio As Decimal
    Public Property PrecioMaximo As Decimal
    Public Property NomCategoria As String
    Public Property Transito As Decimal
    Public Property Cantidad As Decimal
    Public Property Valor As Decimal
    Public Property Ajuste As Decimal
    Public Property Remisionado As Decimal
    Public Property Categoria As Integer
    Public Property Oficina As Integer
    Public Property NombreOficina As String

    Public Property Marca As Integer
    Public Property CantidadMovimientos As Integer
    Public Property Talla As String
    Public Property Lote As String
    ''' <summary>
    ''' Like FechaVence in the lot class, this defaults to DateTime.MinValue when left unassigned.
    ''' </summary>
    Public Property FechaVence As DateTime
    Public Property CostoPromedio As Decimal

    Public Sub New()

    End Sub
End Class
Public Class InformeSaldoProductoTalla

    Public Property Codigo As String
    Public Property Referencia As String
    Public Property Talla As String
    Public Property Bodega As Integer
    Public Property Nombre As String
    Public Property UltValCompra As Decimal
    Public Property Marca As Integer
    Public Property Cantidad As Decimal
    Public Property Valor As Decimal
    Public Property Ajuste As Decimal
    Public Property remisionado As Decimal
    Public Property Categoria As Integer
    ''' <summary>
    ''' Same default state as the other constructors: every property keeps its type default.
    ''' </summary>
    Public Sub New()

    End Sub
End Class

''' <summary>
''' With no constructor declared, Visual Basic supplies a public parameterless one with the same
''' defaults.
''' </summary>
Public Class InformeVentasFactura

    Public Property Secuencial As Integer
    Public Property NombreCliente As String
    ''' <summary>
    ''' This is stored as Long, so leading zeros or non-digit characters in an identification cannot
    ''' be kept. Numero, by contrast, is a String.
    ''' </summary>
    Public Property Identificacion As Long
    Public Property TipoComp As String
    Public Property Fecha As DateTime
    Public Property Numero As String
    Public Property Estado As String
    Public Property TipoDoc As String
    Public Property Vendedor As String
    Public Property CodVendedor As Integer
    Public Property TotalMov As Integer
    Public Property Valor As Decimal
    Public Property ValorIva As Decimal
    Public Property ValorTotal As Decimal

End Class
