''' <summary>
''' Data holder for a document identified by its Cufe, with three Boolean status flags and a list of
''' events.
''' </summary>
Public Class DocumentoRadian
    Public Property Id As Integer
    Public Property Cufe As String
    Public Property Emisor As String
    Public Property TipoDocumento As Integer
    Public Property Identificacion As Long
    Public Property NumeroFactura As String
    Public Property Resolucion As String
    Public Property FechaEmision As Date
    Public Property Valor As Decimal
    Public Property FormaPago As String
    Public Property FacturaRecibida As Boolean
    Public Property BienesRecibidos As Boolean
    Public Property FacturaAceptada As Boolean
    ''' <summary>
    ''' Initialized to an empty list so callers can add events without first checking for Nothing.
    ''' </summary>
    Public Property ListaEventos As List(Of EventoRadian) = New List(Of EventoRadian)
End Class
