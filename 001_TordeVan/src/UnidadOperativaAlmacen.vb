''' <summary>
''' Ficha completa de unidad operativa.
''' </summary>
Public Class UnidadOperativaAlmacen
    Public Property Id As Guid
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Descripcion As String

    ''' <summary>
    ''' The zone, site and type groups each pair a Guid key with the code and name of that record,
    ''' carried alongside it.
    ''' </summary>
    Public Property ZonaId As Guid
    Public Property ZonaCodigo As String
    Public Property ZonaNombre As String

    Public Property SedeId As Guid
    Public Property SedeCodigo As String
    Public Property SedeNombre As String

    Public Property TipoUnidadOperativaId As Guid
    Public Property TipoCodigo As String
    Public Property TipoNombre As String

    Public Property PermiteResponsableExterno As Boolean
    Public Property ResponsableId As Long
    Public Property CodigoBodegaInventario As Short
    ''' <summary>
    ''' The coordinates are nullable Decimal values, so a record may carry neither, one or both of
    ''' them.
    ''' </summary>
    Public Property Latitud As Decimal?
    Public Property Longitud As Decimal?

    Public Property CodigoGA As String
    Public Property CodigoExterno1 As String
    Public Property CodigoExterno2 As String
    Public Property Prefijo As String

    Public Property Activo As Boolean
    Public Property UsuarioCrea As String
    Public Property FechaCrea As Date
    Public Property ModificadoPor As String
    ''' <summary>
    ''' Unlike FechaCrea, FechaCambio is nullable and may hold Nothing.
    ''' </summary>
    Public Property FechaCambio As Date?

    ''' <summary>
    ''' The list has no initializer, so it is Nothing until assigned and must be checked before
    ''' iterating.
    ''' </summary>
    Public Property Comportamientos As List(Of UnidadOperativaComportamientoAlmacen)

    ''' <summary>
    ''' The remaining six properties are nullable types or String, so each may be Nothing
    ''' independently of the others.
    ''' </summary>
    Public Property Oficina As Short?
    Public Property CentroCosto As Short?
    Public Property BodegaContable As Integer?
    Public Property ModuloPropietario As String
    Public Property EstadoConvergencia As Boolean?
    Public Property RequiereRevision As Boolean?

End Class
