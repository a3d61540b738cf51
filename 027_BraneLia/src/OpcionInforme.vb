''' <summary>
''' One fixed choice of a report filter list (e.g. the funding situation "CSF"/"SSF"), shown by
''' Nombre and read by Codigo.
''' </summary>
Public Class OpcionInforme
    Public Property Codigo As String
    Public Property Nombre As String
End Class
