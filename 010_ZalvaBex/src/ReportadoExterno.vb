''' <summary>
''' Tracks sending one document to an external system, with its dates and error text.
''' </summary>
Public Class ReportadoExterno
    Property Documento As Long
    Property TipoSistemaExterno As Byte
    Property FechaCrea As Date
    Property DocumentoEnviado As Boolean
    Property FechaEnvia As Date
    Property MensajeError As String
End Class
