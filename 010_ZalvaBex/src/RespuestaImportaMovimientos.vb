''' <summary>
''' Collects the outcome of a movement import: generated inventory movements and the input rows kept
''' as errors; the constructor creates both lists empty.
''' </summary>
Public Class RespuestaImportaMovimientos

    Public Sub New()
        MovimientosGenerados = New List(Of MovimientoInventario)
        ErroresGeneracion = New List(Of DatosGenerarMovimiento)
    End Sub

    Public Property MovimientosGenerados As List(Of MovimientoInventario)
    Public Property ErroresGeneracion As List(Of DatosGenerarMovimiento)

End Class
