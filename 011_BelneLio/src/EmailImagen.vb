''' <summary>
''' Two plain data holders for binary files: an email file tied to a sending sequence by SecEnvio,
''' and a named image stored with user, date and terminal.
''' </summary>
Public Class EmailImagen
    Public Property SecArchivo As Long
    Public Property SecEnvio As Long
    Public Property TipoArchivo As String
    Public Property NombreArchivo As String
    Public Property ImagenArchivo As Byte()
End Class
Public Class ConsultorPreciosImagenes
    Public Property Id As Integer
    Public Property Nombre As String
    Public Property Archivo As Byte()
    Public Property Usuario As String
    Public Property Fecha As Date
    Public Property Terminal As String
End Class
