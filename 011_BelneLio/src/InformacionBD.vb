''' <summary>
''' Holds a database's name with its data-file and log-file sizes in megabytes and gigabytes, plus a
''' total in gigabytes, all as text.
''' </summary>
Public Class InformacionBD
    Public Property NombreBD As String
    Public Property PesoMB_MDF As String
    Public Property PesoGB_MDF As String
    Public Property PesoMB_LOG As String
    Public Property PesoGB_LOG As String
    Public Property PesoTotal_GB As String
End Class
