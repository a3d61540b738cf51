''' <summary>
''' Plain data holder linking one identification to a related third party, with relation type,
''' comment and display names.
''' </summary>
Public Class ClienteRelacion
    Public Property Identificacion As Long
    Public Property TerceroRelacionIdentificacion As Long
    Public Property TipoRelacion As String
    Public Property Comentario As String
    Public Property Nombre As String
    Public Property NombreTipoRelacion As String
End Class
