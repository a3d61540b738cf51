''' <summary>
''' Typed movement line for a request. Third party, establishment, cost centre, quota and tax
''' concepts are numbers, Valor is Decimal and the due date is a DateTime, whereas
''' MovimientoImportar keeps all of these as text.
''' </summary>
Public Class RequestMovimiento
    Public Property Cuenta As String
    Public Property Tercero As Long
    Public Property TerceroEstablecimiento As Integer
    Public Property CentroCosto As Integer
    Public Property Detalle As String
    Public Property NaturalezaDC As String
    Public Property Valor As Decimal
    Public Property NumeroFactura As String
    Public Property FechaVencimiento As DateTime
    Public Property Cuota As Integer
    Public Property [Base] As Decimal
    Public Property ConceptoRetencion As Integer
    Public Property ConceptoIva As Integer
    Public Property CodigoActivoFijo As String
    Public Property PlacaVehiculo As String
    Public Property ControlPerzonalizado As String

End Class
