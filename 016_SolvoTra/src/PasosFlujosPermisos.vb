''' <summary>
''' Ties a flow step to user, cargo and area ids. These ids are non-nullable, so each defaults to
''' zero when unset.
''' </summary>
Public Class PasosFlujosPermisos
    Public Property Id As String
    Public Property FechaAsignacion As DateTime
    Public Property FechaCambio As DateTime
    Public Property ModificadoPor As String
    Public Property IdPasoFlujo As String
    Public Property IdUsuario As Integer
    Public Property IdCargo As Integer
    Public Property IdArea As Integer
End Class
