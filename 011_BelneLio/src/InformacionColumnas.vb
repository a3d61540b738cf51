''' <summary>
''' Describes one column: its name, data type and size in gigabytes, as text.
''' </summary>
Public Class InformacionColumnas
    Public Property Columna As String
    Public Property TipoDato As String
    Public Property Tamano_GB As String
End Class
