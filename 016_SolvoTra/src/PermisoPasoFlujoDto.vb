''' <summary>
''' Gives a permission view whose user, cargo and area ids are nullable, so any of them can be
''' absent rather than zero.
''' </summary>
Public Class PermisoPasoFlujoDto
    Public Property IdPermisoFlujo As String
    Public Property FechaAsignacion As DateTime
    Public Property ModificadoPor As String
    Public Property IdUsuario As Nullable(Of Integer)
    Public Property IdCargo As Nullable(Of Integer)
    Public Property IdArea As Nullable(Of Integer)
End Class
