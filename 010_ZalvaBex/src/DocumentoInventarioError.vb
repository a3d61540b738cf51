''' <summary>
''' One recorded error for a document. Sec tells apart several errors on the same Documento. Fecha
''' is non-nullable and reads as Date.MinValue when unset.
''' </summary>
Public Class DocumentoInventarioError

    ''' <summary>
    ''' Consecutivo
    ''' </summary>
    ''' <returns></returns>
    Public Property Sec As Long

    ''' <summary>
    ''' Número de documento
    ''' </summary>
    ''' <returns></returns>
    Public Property Documento As Long

    ''' <summary>
    ''' Fecha del Error
    ''' </summary>
    ''' <returns></returns>
    Public Property Fecha As Date

    ''' <summary>
    ''' Lugar donde se cumple el error
    ''' </summary>
    ''' <returns></returns>
    Public Property Sitio As String

    ''' <summary>
    ''' Campo del documento que se produce el error
    ''' </summary>
    ''' <returns></returns>
    Public Property Campo As String

    ''' <summary>
    ''' Mensaje de Error
    ''' </summary>
    ''' <returns></returns>
    Public Property Mensaje As String


End Class
