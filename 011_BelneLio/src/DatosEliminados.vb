Public Class DatosEliminados
    Public Property Tabla As String
    ''' <summary>
    ''' Id of the deleted row in its table, as text: compared with each cached list's Id.
    ''' </summary>
    Public Property IDTabla As String
    ''' <summary>
    ''' Tercero is text here, unlike the Int64 Tercero in ClientesRetencion.
    ''' </summary>
    Public Property Tercero As String
    Public Property Producto As String
    Public Property Presenta As Int32
    Public Property SecPP As Int32
End Class
