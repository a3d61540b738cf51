''' <summary>
''' Each instance mixes document header data (type, sequence, date, offices) with one product line.
''' ListaSeriales and DatosProdIndividualizado start as Nothing. TextoSeriales, Total and TotalVenta
''' are not derived from other fields here, so callers must keep them consistent.
''' </summary>
Public Class TrasladoInventario
    Public Property Item As Integer
    Public Property Anulado As Boolean
    Public Property TipoComp As String
    Public Property IdTipoComp As Integer
    Public Property SecComp As Integer
    Public Property FechaDoc As Date

    ''' <summary>
    ''' This office code is Integer, while OficinaOrigen and OficinaDestino are String and Mesa uses
    ''' Short. Comparisons across them need explicit conversion.
    ''' </summary>
    Public Property Oficina As Integer
    Public Property Comentario As String
    Public Property Usuario As String

    ''' <summary>Codigo de la oficina de origen</summary>
    Public Property OficinaOrigen As String

    ''' <summary>Código de la oficina de destino</summary>
    Public Property OficinaDestino As String

    ''' <summary>Nombre de la oficina de origen</summary>
    Public Property OficinaOrigenNombre As String

    ''' <summary>Nombre de la oficina de destino</summary>
    Public Property OficinaDestinoNombre As String

    '''Nombre de la bodega de origen
    Public Property BodNomOrigen As String

    '''Direccion de la bodega de origen
    Public Property DirOrigen As String

    '''Nombre de la bodega de destino
    Public Property BodNomdestino As String

    '''Direccion de la bodega de destino
    Public Property DirDestino As String

    Public Property Presenta As String

    ''' <summary>
    ''' This class does not relate this value to Cantidad.
    ''' </summary>
    Public Property CantPres As Decimal
    '''Bodega
    Public Property Bodega As Integer

    ''' <summary>Documento</summary>
    Public Property Documento As Integer

    ''' <summary>Código del producto</summary>
    Public Property Producto As String

    ''' <summary>Nombre del producto</summary>
    Public Property Nombre As String

    ''' <summary>Cantidad que se traslada</summary>
    Public Property Cantidad As Decimal

    ''' <summary>Valor del costo unitario</summary>
    Public Property Costo As Decimal

    ''' <summary>Valor de la venta de referencia sin iva unitario</summary>
    Public Property VrVenta As Decimal

    ''' <summary>Valor del iva</summary>
    Public Property VrIva As Decimal
    ''' <summary>
    ''' Lista de Seriales separada por comas
    ''' </summary>
    Public Property TextoSeriales As String
    ''' <summary>Código del lote</summary>
    Public Property Lote As String
    ''' <summary>Fecha de expiración del lote</summary>
    Public Property FechaVence As String
    '''Total Venta
    Public Property Total As Decimal
    '''Total Venta + Iva
    Public Property TotalVenta As Decimal
    '''Detalle del traslado
    Public Property Detalle As String
    ''' <summary>Ajusste inventario fisico</summary>
    Public Property Ajuste As Decimal


    '''Cantidad debito
    Public Property CantidadD As Decimal
    '''Cantidad credito
    Public Property CantidadC As Decimal
    '''Ajusste inventario fisico debito
    Public Property AjusteD As Decimal
    '''Ajusste inventario fisico credito
    Public Property AjusteC As Decimal
    '''valor debito
    Public Property ValorD As Decimal
    '''valor credito
    Public Property ValorC As Decimal
    '''Debito credito
    Public Property DC As String
    ''' <summary>Si el producto es individualizado</summary>
    Public Property Individualizado As Boolean
    ''' <summary>Lista detallada de los seriales del producto, cuando el producto es individualizado</summary>
    Public Property ListaSeriales As List(Of Seriales)
    ''' <summary>Datos de los productos individualizados</summary>
    Public Property DatosProdIndividualizado As DatosProdIndividualizado
End Class
