''' <summary>
''' Groups one company's settings: a token, test-set identifiers, identification and contact fields,
''' and four nested objects (software, certificate, resolutions and POS resolutions). The nested
''' objects are created with each instance, so they start non-Nothing and their fields can be set
''' directly.
''' </summary>
Public Class DatoFacturaLatam

    Public Property token As String
    Public Property SetDePruebas As String
    Public Property SetDePruebasPOS As String

    Public Property TipoIdentificacion As Integer
    Public Property Cedula As Integer
    Public Property Dv As Integer
    Public Property RegistroComercial As String
    Public Property NombreEmpresa As String
    Public Property Direccion As String
    Public Property correo As String
    Public Property Telefono As String
    Public Property Organizacion As String
    Public Property Municipio As String
    Public Property Responsabilidad As String
    Public Property Regimen As String

    Public Property Software As New SoftwareData
    Public Property Certificado As New CertificadosDigitales
    Public Property Resoluciones As New ResolucionesData
    Public Property FacturacionPOS As New DataResolucionesSecundarias

End Class
