''' <summary>
''' Logic-free record whose Movimientos holds MovimientosTraslado rows. Every date property is Date?
''' and stays Nothing until set. The class never creates the Movimientos list, so it is Nothing
''' until a caller assigns one. OfiOrigen and OfiDestino are Byte, so they range from 0 to 255.
''' </summary>
Public Class TrasladosBusqueda
	Public Property CodTraslado As Integer
	Public Property Tipo As Byte
	Public Property Tr_NomTipo As String
	Public Property FechaTras As Date?
	Public Property OfiOrigen As Byte
	Public Property DocOrigen As Integer
	Public Property UsrOrigen As String
	Public Property OfiDestino As Byte
	Public Property FecSys As Date?
	Public Property DocDestino As Integer
	Public Property Estado As String
	Public Property UsrRecibe As String
	Public Property FecRecibe As Date?
	Public Property Total As Decimal
	Public Property UsrAnula As String
	Public Property FecAnula As Date?
	Public Property TxtDocOrigen As String
	Public Property TxtDocDestino As String
	Public Property Detalle As String
	Public Property EstadoT As String
	Public Property FechaDocOrigen As Date?
	Public Property FechaDocDestino As Date?
	Public Property Movimientos As List(Of MovimientosTraslado)
	Public Property EsInventario As Boolean
End Class
