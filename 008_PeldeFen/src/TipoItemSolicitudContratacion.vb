''' <summary>
''' Type of a request item (catalogue row of GetTiposItemSolicitud), picked in a TalriZo lookup: the lookup shows its Nombre; the request keeps its Id and its Codigo.
''' </summary>
Public Class TipoItemSolicitudContratacion
    Public Property Id As String
    Public Property Codigo As String
    Public Property Nombre As String
End Class
