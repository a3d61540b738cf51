''' <summary>
''' Electronic-invoice result for one document. FechaEnvia and FechaValida are non-nullable, so an
''' unset value reads as Date.MinValue. EstadoDian is text, so "00" and "0" are different codes.
''' NumDocs is a Byte, which limits it to 0–255.
''' </summary>
Public Class DocumentoInventarioDIAN

    ''' <summary>
    ''' Numero del documento
    ''' </summary>
    ''' <returns></returns>
    Public Property Documento As Long

    ''' <summary>
    ''' Fecha de envió de la DIAN
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaEnvia As Date

    ''' <summary>
    ''' Fecha de validación de la DIAN
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaValida As Date

    ''' <summary>
    ''' Estado que nos mande la DIAN, Ejm 00 EN SIMULACION, Código 1054 Error inesperado, código 02 Rechazado por DIAN, código 00 Aceptado por la DIAN
    ''' </summary>
    ''' <returns></returns>
    Public Property EstadoDian As String

    ''' <summary>
    ''' Mensaje que envie la DIAN
    ''' </summary>
    ''' <returns></returns>
    Public Property MensajeDian As String

    ''' <summary>
    ''' Cufe que nos envie la DIAN TAMBIEN EN EL MISMO XML LO PODEMOS ENCONTRAR
    ''' </summary>
    ''' <returns></returns>
    Public Property CufeCude As String

    ''' <summary>
    ''' ID de la tufactura
    ''' </summary>
    ''' <returns></returns>
    Public Property TufacturaID As String

    ''' <summary>
    ''' XML firmado que nos envie la DIAN
    ''' </summary>
    ''' <returns></returns>
    Public Property XmlFirmado As String

    ''' <summary>
    ''' Número de reemplazo de documento
    ''' </summary>
    ''' <returns></returns>
    Public Property NumDocs As Byte

    ''' <summary>
    ''' QR en texto, hay que pasarlo ya  convertido a imagen
    ''' </summary>
    ''' <returns></returns>
    Public Property QRtexto As String

End Class
