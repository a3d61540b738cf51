Public Class NodoCategoria
    Public Property Nombre As String
    Public Property Cantidad As Integer
    Public Property Expandido As Boolean
    ''' <summary>
    ''' Starts empty, not Nothing; Cantidad is set separately from this list.
    ''' </summary>
    Public Property Dashboards As New List(Of NodoDashboard)
End Class
