' Simple node types for a report tree: category nodes with a name, a count and child report nodes
' wrapping a ReporteDto.
Imports VelraRo.Reportes

Public Class NodoCategoriaReporte
    Public Property Nombre As String
    Public Property Cantidad As Integer
    Public Property Expandido As Boolean
    ''' <summary>
    ''' Starts as an empty list, so new nodes never hold Nothing here.
    ''' </summary>
    Public Property Reportes As New List(Of NodoReporte)
End Class
Public Class NodoReporte
    Public Property Titulo As String
    Public Property Descripcion As String
    Public Property Reporte As ReporteDto
    Public Property Expandido As Boolean
End Class
