''' <summary>
''' Resultado de la consulta paginada de sedes de almacén.
''' </summary>
Public Class SedeAlmacenConsultaData

    ''' <summary>Número total de registros que cumplen el filtro, independientemente de la paginación.</summary>
    Public Property TotalRegistros As Integer

    ''' <summary>Estado de registro aplicado al filtro: TODOS, ACTIVOS o INACTIVOS.</summary>
    Public Property EstadoFiltro As String

    ''' <summary>Lista de sedes de almacen devueltas para la página solicitada.</summary>
    Public Property Items As List(Of SedeAlmacen)

End Class
