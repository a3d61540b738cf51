''' <summary>
''' Describes one table: its name, row count and total size in gigabytes, as text.
''' </summary>
Public Class InformacionTablasBD
    Public Property NombreTabla As String
    Public Property CantidadRegistos As Int32
    Public Property TamanoTotal_GB As String
End Class
