' Data classes for an order and its lines. Pedido holds header, customer, payment and status
' fields, and owns a list of PedidoDetalle lines and a list of PedidoEstado entries. Each detail
' line may carry a PresentacionPedido; the line's read-only properties read through it and fall
' back to an empty string or zero when it is Nothing. No code here fills or links these objects;
' the only logic is in the getters.
Imports VelraRo
Imports Newtonsoft.Json
Public Class Pedido
Public Property Id As Integer
Public Property Cliente As Integer
Public Property PedidoDireccion As String
Public Property PedidoTelefono As String
Public Property Estado As String
Public Property Fecha As Date
Public Property Valor As Decimal
Public Property VrIva As Decimal
Public Property VrTransporte As Decimal
Public Property Observaciones As String
Public Property Empresa As Integer
Public Property Origen As String
Public Property PagoForma As String
Public Property PagoRealizado As Boolean
Public Property PagoInformacion As String
Public Property Municipio As String
Public Property Barrio As String
Public Property NombreCliente As String
Public Property UltimoEstado As String
Public Property DatosEmpresa As EmpresaParams
Public Property DatosCliente As ClientePedido
''' <summary>
''' Detalles and Estados are created with each new instance, so they start as empty lists rather
''' than Nothing.
''' </summary>
Public Property Detalles As New List(Of PedidoDetalle)
Public Property Estados As New List(Of PedidoEstado)
End Class
''' <summary>
''' One order line. The quantity and amount fields are set from outside, while the read-only
''' properties take their values from PresentacionDatos.
''' </summary>
Public Class PedidoDetalle
Public Property Id As Integer
Public Property Empresa As Integer
Public Property Pedido As Integer
Public Property Producto As String
Public Property Presentacion As Integer
Public Property Cantidad As Decimal
Public Property ValorIva As Decimal
Public Property Valor As Decimal
Public Property Existencia As Decimal
Public Property PresentacionDatos As PresentacionPedido
''' <summary>
''' Retorna el nombre del producto, si el objeto presentacion datos es nulo retorna una cadena vacia
''' </summary>
Public ReadOnly Property NombreProducto As String
Get
If IsNothing(PresentacionDatos) Then Return ""
Return PresentacionDatos.Nombre
End Get
End Property
''' <summary>
''' Retorna el nombre de la presentacion, si el objeto presentacion datos es nulo retorna una cadena vacia
''' </summary>
Public ReadOnly Property NombrePresentacion As String
Get
If IsNothing(PresentacionDatos) Then Return ""
Return PresentacionDatos.PresentacionNombre
End Get
End Property
''' <summary>
''' Retorna la cantidad de la presentacion, si es nulo retorna cero
''' </summary>
Public ReadOnly Property CantidadPresentacion As Decimal
Get
If IsNothing(PresentacionDatos) Then Return 0
Return PresentacionDatos.CantidadPresentacion
End Get
End Property
''' <summary>
''' si el objeto presentacion es nulo retorna cero en el porcentaje de iva 
''' </summary>
Public ReadOnly Property PorcentajeIva As Decimal
Get
If IsNothing(PresentacionDatos) Then Return 0
Return PresentacionDatos.PorcentajeIva
End Get
End Property

''' <summary>
''' Follows the same rule as the properties above: it is zero when PresentacionDatos is Nothing.
''' </summary>
Public ReadOnly Property Stock As Decimal
Get
If IsNothing(PresentacionDatos) Then Return 0
Return PresentacionDatos.Stock
End Get
End Property

''' <summary>
''' Adds Valor and ValorIva, so Valor 100 and ValorIva 19 give 119. It returns 0 whenever
''' PresentacionDatos is Nothing, even though neither added value comes from that object.
''' </summary>
Public ReadOnly Property ValorTotal As Decimal
Get
If IsNothing(PresentacionDatos) Then Return 0
Return System.Decimal.Add(Valor, ValorIva)
End Get
End Property
End Class
''' <summary>
''' One status entry, holding its time and observations and storing the order as an integer in
''' Pedido.
''' </summary>
Public Class PedidoEstado
Public Property Id As Integer
Public Property Pedido As Integer
Public Property Hora As Date
Public Property Estado As String
Public Property Observaciones As String
End Class
''' <summary>
''' Product presentation data. PedidoDetalle reads Nombre, PresentacionNombre, CantidadPresentacion,
''' PorcentajeIva and Stock from it.
''' </summary>
Public Class PresentacionPedido
Public Property Id As Integer
Public Property Empresa As Integer
Public Property Producto As String
Public Property Presentacion As Integer
Public Property Nombre As String
Public Property Precio As Decimal
Public Property Stock As Decimal
Public Property ManejaIva As Boolean
Public Property PrecioIncluyeIva As Boolean
Public Property PorcentajeIva As Decimal
Public Property Categoria As String
Public Property CantidadPresentacion As Decimal
Public Property UltimaActualizacion As Date
Public Property Estado As String
Public Property PresentacionNombre As String
Public Property Marca As String
Public Property EnOferta As Boolean
Public Property PrecioAnterior As Decimal
End Class
