''' <summary>
''' Plain property bag with no logic: it carries a document number, codes, decimal amounts, a due
''' date, third-party and vehicle-movement keys, and display names.
''' </summary>
Public Class DocumentoOtros
    Public Property Doc() As Integer
    Public Property Clase() As String
    Public Property Codigo() As Short
    Public Property Tipo() As String
    Public Property Nombre() As String
    Public Property Valor() As Decimal
    Public Property SecuencialRetencion() As Short
    Public Property ConceptoTipo() As Short
    Public Property Base() As Decimal
    ''' <summary>
    ''' Date is a value type, so an unset FechaVence reads as Date.MinValue rather than Nothing.
    ''' </summary>
    Public Property FechaVence() As Date
    Public Property tercero() As Long
    Public Property DocumentoCxP() As String
    Public Property MovimientoVehiculo() As String
    Public Property MovimientoTipoTran() As String
    ''' <summary>
    ''' Byte limits this value to the range 0 through 255.
    ''' </summary>
    Public Property MovimientoTransaccion() As Byte
    Public Property MovimientoDocVehiculo() As String
    Public Property MovimientoSecMovtoVehi() As Long
    Public Property IvaCuota() As Decimal
    Public Property TerEstab() As Short
    Public Property Cuota() As Short
    Public Property NombreConcepto() As String
    Public Property NombreTercero() As String
    Public Property NombreFormaPagoDIAN() As String
    Public Property MedioPagoDIAN() As String
End Class
