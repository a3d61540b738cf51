''' <summary>
''' Economic activity row returned by GetActividades, which filters by CodActividad.
''' </summary>
Public Class Actividades
    Public Property CodActividad As String
End Class
