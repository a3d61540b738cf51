''' <summary>
''' Class of contracting request (catalogue row of GetClaseSolicitudContratacion), picked in a TalriZo lookup: the lookup shows its Nombre; the request keeps its Id and its Codigo.
''' </summary>
Public Class ClaseSolicitudContratacion
    Public Property Id As String
    Public Property Codigo As String
    Public Property Nombre As String
End Class
