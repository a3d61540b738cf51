''' <summary>
''' Holds one row of a sales-by-tax-type report, with office, warehouse, document, product and tax
''' rate, plus quantity, discount, sale, tax, other-tax and total amounts. Each member is a settable
''' auto-property with no derived values.
''' </summary>
Public Class InformeVentasTipoIva
    Public Property Secuencial As Integer
    Public Property Oficina As Integer
    Public Property TipoDoc As String
    Public Property Documento As String
    Public Property Producto As String
    Public Property Fecha As DateTime
    Public Property Bodega As Integer
    Public Property NombreBodega As String
    Public Property ClaseDoc As String
    Public Property PorcIva As Decimal
    Public Property Cantidad As Decimal
    Public Property Descuento As Decimal
    Public Property ValorVenta As Decimal
    ''' <summary>
    ''' ValorIva and ValorImp are kept apart, so ValorTotal can carry a second tax besides IVA.
    ''' </summary>
    Public Property ValorIva As Decimal
    Public Property ValorImp As Decimal
    Public Property ValorTotal As Decimal
    Public Property Nombre As String
    Public Property TipodeIva As String
    Public Property TablaImp As Integer
    Public Property NombreIva As String
    Public Property NombreOficina As String
End Class
