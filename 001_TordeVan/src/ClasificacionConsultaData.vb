''' <summary>
''' Resultado de la consulta paginada de clasificaciones.
''' </summary>
Public Class ClasificacionConsultaData

    ''' <summary>Número total de registros que cumplen el filtro, independientemente de la paginación.</summary>
    Public Property TotalRegistros As Integer

    ''' <summary>Estado de registro aplicado al filtro: TODOS, ACTIVOS o INACTIVOS.</summary>
    Public Property EstadoFiltro As String

    ''' <summary>Lista de clasificaciones devueltas para la página solicitada.</summary>
    Public Property Items As List(Of GrupoClasificacion)

End Class
