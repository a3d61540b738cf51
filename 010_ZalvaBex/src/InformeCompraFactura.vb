''' <summary>
''' One report row per document. ValorTotal is stored apart from Valor and ValorIva, and nothing
''' here keeps it equal to their sum.
''' </summary>
Public Class InformeCompraFactura

    ''' <summary>
    ''' Numero del documento, comprobante
    ''' </summary>
    Public Property Secuencial As Integer

    ''' <summary>
    ''' Es el nombre del cliente
    ''' </summary>
    Public Property NombreCliente As String

    ''' <summary>
    ''' Corresponde al numero de identificación del cliente
    ''' </summary>
    Public Property Identificacion As Long

    ''' <summary>
    ''' Hace referecia al tipo de comprobante
    ''' </summary>
    Public Property TipoComp As String

    ''' <summary>
    ''' Corresponde a la fecha en la cual se realizo el documento
    ''' </summary>
    Public Property Fecha As Date



    ''' <summary>
    ''' Contiene la cantidad de movimientos
    ''' </summary>
    Public Property TotalMov As Integer


    ''' <summary>
    ''' Corresponde al valor sin iva
    ''' </summary>
    Public Property Valor As Decimal

    ''' <summary>
    ''' Corresponde al valor del iva
    ''' </summary>
    Public Property ValorIva As Decimal

    ''' <summary>
    ''' Corresponde al valor total del comprobante
    ''' </summary>
    Public Property ValorTotal As Decimal

    ''' <summary>
    ''' Corresponde al estado del comprobante
    ''' </summary>
    Public Property Estado As String

    ''' <summary>
    ''' Corresponde a la referencia del comprobante, F factura, D devolucion e I inventario (consignación, no es tomado en cuenta)
    ''' </summary>
    Public Property TipoDoc As String
End Class
