''' <summary>
''' Links a Cufe to stored XML text plus provider, document, user, terminal and system date.
''' </summary>
Public Class DocumentoXml
    Public Property Cufe As String
    Public Property ArchivoXml As String
    Public Property Proveedor As Long
    Public Property Documento As Integer
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property FechaSistema As Date
End Class
