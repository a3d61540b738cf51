''' <summary>
''' Pairs a record total and state filter with a list of operative units.
''' </summary>
Public Class UnidadOperativaAlmacenConsultaData
    Public Property TotalRegistros As Integer
    Public Property EstadoFiltro As String
    Public Property Items As List(Of UnidadOperativaAlmacen)
End Class
