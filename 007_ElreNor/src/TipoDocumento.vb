''' <summary>
''' One treasury document type (e.g. "NC", "ND"), read by ApiTesoreria.CargarTiposDocumento.
''' </summary>
Public Class TipoDocumento
    Property Codigo As String
    Property Nombre As String
End Class
