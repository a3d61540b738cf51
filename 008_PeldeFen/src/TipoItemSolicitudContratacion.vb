''' <summary>
''' Type of a request item (catalogue row of GetTiposItemSolicitud), picked in a TalriZo lookup: the request keeps its Id and its Codigo.
''' </summary>
Public Class TipoItemSolicitudContratacion
    Public Property Id As String
    Public Property Codigo As String
End Class
