' Holds one company's electronic-invoicing settings as auto-implemented properties with no
' initializers, validation or behavior, so any value not assigned stays at its type default, such
' as Nothing for strings, False for flags and 0 for numbers.
Imports BelneLio.Modelos
Imports BelneLio.IdentificacionesTributarias

Public Class FacturaElectronica
    Public Property NumEmpresa As Integer
    Public Property Habilitada As Boolean
    Public Property FechaHabilitacion As Date
    Public Property UrlDIAN As String
    Public Property SoftWareID As String
    Public Property SoftwareIDSha384 As String
    Public Property PasswdAmbSha256 As String
    Public Property CertificadoDigital As String
    Public Property PasswdCertificadoDigital As String
    Public Property PlantillaFE As String
    Public Property PlantillaNC As String
    ''' <summary>
    ''' Stored apart from the CertificadoDigital string, and nothing in this class keeps the two
    ''' consistent.
    ''' </summary>
    Public Property ImgCertificadoDigital As Byte()
    Public Property RutaArchivoXml As String
    Public Property RutaArchivoXmlFirmado As String
    Public Property TiempoServicio As Integer
    Public Property AcusoRecibo As Boolean
    Public Property DireccionAcusoRecibo As String
    ''' <summary>
    ''' Declared as Byte, so only values 0 through 255 fit.
    ''' </summary>
    Public Property OperadorDIAN As Byte
    Public Property Usuario As String
    Public Property Password As String
    Public Property Suscriptor As String
    ''' <summary>
    ''' Boolean allows only two states, unlike the Integer AmbienteNomina.
    ''' </summary>
    Public Property Ambiente As Boolean
    Public Property PerfilCorreo As String
    Public Property EmpleadorId As String
    Public Property AmbienteNomina As Integer
End Class
