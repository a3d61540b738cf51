''' <summary>
''' Describes one obligation status by code, name, description and an active flag.
''' </summary>
Public Class EstadoObligacion
    Property IdEstadoObligacion As String
    Property Codigo As String
    Property Nombre As String
    Property Descripcion As String
    Property Activo As Boolean
End Class
