''' <summary>
''' Relación resumida de comportamientos/UO para la ficha.
''' </summary>
Public Class UnidadOperativaComportamientoAlmacen
    Public Property UnidadOperativaComportamientoId As Guid
    Public Property ComportamientoUnidadOperativaId As Guid
    Public Property Codigo As String
    Public Property Nombre As String
    ''' <summary>
    ''' These are kept as two separate flags, so either can be False while the other is True.
    ''' </summary>
    Public Property ActivoCatalogo As Boolean
    Public Property ActivoAsociacion As Boolean

End Class
