Public Class NodoCategoria
    Public Property Nombre As String
    Public Property Cantidad As Integer
    Public Property Expandido As Boolean
    ''' <summary>
    ''' Starts empty, not Nothing; Cantidad is set separately from this list.
    ''' </summary>
    Public Property Dashboards As New List(Of NodoDashboard)
End Class
''' <summary>
''' Dashboard leaf of the tree under a NodoCategoria, the twin of NodoReporte.
''' </summary>
Public Class NodoDashboard
    Public Property Titulo As String
    Public Property Descripcion As String
    Public Property Dashboard As VelraRo.Dashboards.DashboardDto
End Class
