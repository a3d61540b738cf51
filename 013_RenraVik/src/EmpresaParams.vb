''' <summary>
''' Ordering parameters of one company: the office, warehouse, voucher, seller, price list and
''' payment forms its online orders are invoiced with, the delivery product and charges.
''' </summary>
Public Class EmpresaParams
    ''' <summary>
    ''' 0 until the parameters are first saved.
    ''' </summary>
    Public Property Id As Integer
    Public Property Nombre As String
    Public Property Telefono As String
    Public Property Direccion As String
    Public Property Correo As String
    Public Property EmpNumero As Integer
    Public Property EmpOficina As Integer
    Public Property EmpTipoComp As String
    Public Property EmpIdComp As Integer
    Public Property EmpBodega As Integer
    Public Property EmpCentroCosto As Integer
    Public Property EmpVendedor As Integer
    Public Property EmpListaPrecios As Integer
    Public Property EmpFPefectivo As Integer
    Public Property EmpFPdatafono As Integer
    Public Property VrTransporte As Decimal
    Public Property PorcDisponibilad As Decimal
    ''' <summary>
    ''' "ORDEN" or "FACTURA": what accepting an order creates.
    ''' </summary>
    Public Property FormaFactura As String
    Public Property ValorMinimoPedido As Decimal
    Public Property FacturarDomicilio As Boolean
    Public Property ProdDomicilio As String
    ''' <summary>
    ''' JSON of a List(Of RangoEnvio).
    ''' </summary>
    Public Property ConfEnvio As String
End Class

''' <summary>
''' Shipping threshold: orders from Umbral on are charged ValorEnvio.
''' </summary>
Public Class RangoEnvio
    Public Property Umbral As Decimal
    Public Property ValorEnvio As Decimal
End Class
