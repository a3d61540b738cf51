''' <summary>
''' A group of cost centres. ListaCentrosCosto holds the member cost centres when the group is read
''' with its sub-objects (GetCentroCostoGrupo with traerSubObjetos); the groups report lists them.
''' </summary>
Public Class CentroCostoGrupo
    Public Property Codigo As Integer
    Public Property Nombre As String
    Public Property Descripcion As String
    Public Property Vigente As Boolean
    Public Property ListaCentrosCosto As List(Of CentrocoGrupoAsociado)
End Class
