Public Class AccionGrid
    Public Property IdAccion As String
    Public Property Nombre As String
    Public Property IdPasoFlujo As String            ' Columna visible en el grid
    ''' <summary>
    ''' Not initialized. It stays Nothing until assigned, so check it before filling the combo.
    ''' </summary>
    Public Property PasosDisponibles As List(Of PasoFlujoDto) ' Para llenar el combo al editar
End Class
