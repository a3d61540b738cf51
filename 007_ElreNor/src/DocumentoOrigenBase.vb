''' <summary>
''' Names a source database, document type and sequence number, with the header and movements kept
''' as strings.
''' </summary>
Public Class DocumentoOrigenBase
    Public Property BaseDatos As String
    Public Property TipoDocumento As String
    Public Property DocSecuencial As Long
    Public Property Encabezado As String
    Public Property Movimientos As String

End Class
