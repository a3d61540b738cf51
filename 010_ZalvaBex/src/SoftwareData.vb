''' <summary>
''' Defines four plain data classes that DatoFacturaLatam holds as its Software, Certificado,
''' Resoluciones and FacturacionPOS members. SoftwareData pairs an identifier with a PIN for three
''' uses and adds a POS document URL.
''' </summary>
Public Class SoftwareData
    Public Property IdSoftware As String
    Public Property Pin As Integer
    Public Property IdSoftwarePayroll As String
    Public Property PinPayroll As Integer
    Public Property UrlDocumentosPOS As String
    Public Property IdSoftwarePOS As String
    Public Property PinPOS As Integer

End Class

''' <summary>
''' Keeps the certificate and its ContraCertificado as two separate strings.
''' </summary>
Public Class CertificadosDigitales
    Public Property Certificado As String
    Public Property ContraCertificado As String
End Class

''' <summary>
''' Describes a resolution by number and prefix, with a validity window and a consecutive-number
''' range.
''' </summary>
Public Class ResolucionesData
    Public Property ClaveTecnica As String
    Public Property ResolucionNumero As String
    Public Property VigenciaDesde As Date
    Public Property VigenciaHasta As Date
    Public Property ConsecutivoDesde As Integer
    Public Property ConsecutivoHasta As Integer
    Public Property Prefijo As String
End Class

''' <summary>
''' Also records FechaResolucion, plus separate number and date ranges.
''' </summary>
Public Class DataResolucionesSecundarias
    Public Property PrefijoDocumento As String
    Public Property Resolucion As String
    Public Property FechaResolucion As Date
    Public Property NumeroDesde As Integer
    Public Property NumeroHasta As Integer
    Public Property FechaDesde As Date
    Public Property FechaHasta As Date

End Class
