''' <summary>
''' Holds one request line item as auto-properties, and no member is computed from another.
''' </summary>
Public Class SolicitudItemDto
    Public Property TipoItemSolicitudId As String
    Public Property CodigoInterno As String
    Public Property NombreItem As String
    Public Property Descripcion As String
    Public Property Cantidad As Decimal
    Public Property UnidadMedida As String
    Public Property ValorUnitario As Decimal
    ''' <summary>
    ''' Stored independently: nothing here derives it from Cantidad times ValorUnitario, so callers
    ''' must keep the two consistent.
    ''' </summary>
    Public Property ValorTotal As Decimal
    Public Property RubroPresupuestalId As String
    Public Property ProyectoNombre As String
    Public Property Observaciones As Object
    Public Property Activo As Boolean
    Public Property FechaCreacion As Date

End Class
