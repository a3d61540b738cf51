''' <summary>
''' Holds one line of a contracting request as a plain record, linked to its request only through
''' the string SolicitudId rather than an object reference. ValorTotal is set on its own and never
''' derived, so Cantidad 3 at ValorUnitario 10 leaves ValorTotal at 0 until it is assigned.
''' Vigencia, IdDocumentoCDP and RubroPresupuestalId repeat request-level fields and can differ from
''' them, since nothing here keeps them in step.
''' </summary>
Public Class SolicitudItemContratacion
    Public Property Id As String
    Public Property SolicitudId As String
    Public Property TipoItemSolicitudId As String
    Public Property CodigoTipoItemSolicitud As String
    Public Property IdCatalagoElementoAlmacen As String
    Public Property Orden As Integer
    Public Property CodigoInterno As String
    Public Property NombreItem As String
    Public Property Descripcion As String
    Public Property Detalle As String
    Public Property Cantidad As Decimal
    Public Property UnidadMedida As String
    Public Property ValorUnitario As Decimal
    Public Property ValorTotal As Decimal
    Public Property Vigencia As Integer
    Public Property IdDocumentoCDP As Integer
    Public Property RubroPresupuestalId As String
    Public Property CodigoRubroPresupuestal As String
    Public Property ProyectoCodigo As String
    Public Property ProyectoNombre As String
    Public Property RubroProyectoCodigo As String
    Public Property CodigoCUBS As String
    Public Property CodigoSICE As String
    Public Property PrecioIndicativo As Decimal
    Public Property RequiereAsociacionAlmacen As Boolean
    Public Property Observaciones As String
    Public Property FechaCreacion As Date
    Public Property FechaActualizacion As Date
    Public Property Activo As Boolean

End Class
