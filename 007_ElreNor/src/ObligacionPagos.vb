''' <summary>
''' Plain record for one Pagos list entry: String keys and Comprobante fields, FechaPago,
''' ValorPagado as Decimal, and UsuarioRegistra with FechaRegistro.
''' </summary>
Public Class ObligacionPagos
    Public Property IdObligacionPago As String
    Public Property IdObligacionExt As String
    Public Property ComprobanteTesoreria As String
    Public Property ComprobanteContabilidad As String
    Public Property FechaPago As Date
    Public Property ValorPagado As Decimal
    Public Property UsuarioRegistra As String
    Public Property FechaRegistro As Date
End Class
