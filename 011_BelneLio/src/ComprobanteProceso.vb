''' <summary>
''' Plain data holder grouping process, office, voucher type and voucher identifier with their
''' descriptive text.
''' </summary>
Public Class ComprobanteProceso
    Public Property AP As String
    Public Property Proceso As String
    Public Property Oficina As Byte
    Public Property TipoComprobante As String
    Public Property IdComprobante As Byte
    Public Property DetalleComprobante As String

End Class
