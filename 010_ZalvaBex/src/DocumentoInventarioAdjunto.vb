''' <summary>
''' One file attached to an inventory document, ordered by SecAdj within Documento. The whole file
''' is held in memory in Archivo. The length and format limits described below are not enforced by
''' this class.
''' </summary>
Public Class DocumentoInventarioAdjunto

    ''' <summary>
    ''' Secuencial del adjunto dentro del docuemnto
    ''' </summary>
    ''' <returns></returns>
    Public Property SecAdj As Integer

    ''' <summary>
    ''' Número del documento
    ''' </summary>
    ''' <returns></returns>
    Public Property Documento As Long

    ''' <summary>
    ''' 50 caracteres referentes a la descripción que se debe dar al archivo,
    ''' Por ejemplo: contrato, acta, oficio.
    ''' </summary>
    ''' <returns></returns>
    Public Property Descripcion As String

    ''' <summary>
    ''' 3 letras donde se especifica la extensión de los archivos a relacionar.
    ''' NOTA: Solo serán relacionados los archivos en formatos PDF, DOC, DOCX, JPG.
    ''' </summary>
    ''' <returns></returns>
    Public Property TipoArchivo As String

    ''' <summary>
    ''' 50 caracteres que contienen el nombre original del archivo
    ''' que es vinculado junto con la extensión del mismo.
    ''' </summary>
    ''' <returns></returns>
    Public Property NombreArchivo As String

    ''' <summary>
    ''' Extensión del archivo
    ''' </summary>
    ''' <returns></returns>
    Public Property Ext As String

    ''' <summary>
    ''' archive en binario
    ''' </summary>
    ''' <returns></returns>
    Public Property Archivo As Byte()

    ''' <summary>
    ''' Fecha Creación
    ''' </summary>
    ''' <returns></returns>
    Public Property FechaCrea As Date

    ''' <summary>
    ''' Terminal Creación
    ''' </summary>
    ''' <returns></returns>
    Public Property TerminalCrea As String

    ''' <summary>
    ''' Usuario que crea
    ''' </summary>
    ''' <returns></returns>
    Public Property UsuarioCrea As String

End Class
