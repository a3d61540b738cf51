''' <summary>
''' Holds one attached file: name, description, extension, Base64 content, who attached it and when.
''' </summary>
Public Class DocumentoAdjunto
    Property IdDocumentoAdjunto As String
    Property NombreArchivo As String
    Property Descripcion As String
    Property ArchivoBase64 As String
    Property ExtensionArchivo As String
    Property UsuarioAdjunta As String
    Property FechaAdjunto As DateTime
End Class
