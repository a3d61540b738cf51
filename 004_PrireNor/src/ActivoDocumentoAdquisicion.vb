''' <summary>
''' Plain data holder for one document record: codes, number text, two dates, a Long Proveedor
''' value, notes and scanned bytes.
''' </summary>
Public Class ActivoDocumentoAdquisicion

    Public Property CodDoc As Integer
    Public Property NumDoc As String
    Public Property FechaDoc As Date
    Public Property Proveedor As Long
    Public Property Observaciones As String
    Public Property FechaContabilizacion As Date
    Public Property TxTDocContab As String
    Public Property SecDocContab As Integer
    Public Property ScanDoc As Byte()

End Class
