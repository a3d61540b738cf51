''' <summary>
''' Holds one aforo document: office, voucher type and number, origin document and date, guide,
''' vehicle and driver data, weight and unit totals, declared value, shipping address and an
''' annulled flag. Cliente and Transportadora are numbers, and AforoReporte adds their names as
''' text. ListaAforoDetalles starts as an empty list on each new instance, so detail lines can be
''' added straight away.
''' </summary>
Public Class Aforos

    Public Property Secuencial As Integer
    Public Property Oficina As Short
    Public Property TipoComp As String
    Public Property IdTipoComp As Short
    Public Property NumAforo As Integer
    Public Property DocOrigen As String
    Public Property FechaDoc As Date
    Public Property Cliente As Long
    Public Property NumGuia As String
    Public Property Transportadora As Integer
    Public Property PlacaVehi As String
    Public Property Marca As String
    Public Property IdConductor As String
    Public Property NomConductor As String
    Public Property LicConductor As String
    Public Property PesoTotal As Long
    Public Property UnidadesTotal As Integer
    Public Property Observaciones As String
    Public Property ValorDeclarado As Decimal
    Public Property DireccionEnvio As String
    Public Property CiudadEnvio As String
    Public Property Anulado As Boolean
    Public Property ListaAforoDetalles As New List(Of AforoDetalle)

End Class
