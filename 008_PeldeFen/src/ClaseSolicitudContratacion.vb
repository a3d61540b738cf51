''' <summary>
''' Class of contracting request (catalogue row of GetClaseSolicitudContratacion), picked in a TalriZo lookup: the request keeps its Id and its Codigo.
''' </summary>
Public Class ClaseSolicitudContratacion
    Public Property Id As String
    Public Property Codigo As String
End Class
