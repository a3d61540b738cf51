''' <summary>
''' One email attachment: its file name and raw file bytes.
''' </summary>
Public Class EmailAdjunto
    Public Property Nombre As String
    Public Property Archivo As Byte()
End Class
