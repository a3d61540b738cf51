''' <summary>
''' Returns calculated inventory movements together with errors; both lists start empty rather than
''' Nothing.
''' </summary>
Public Class RespuestaCalculoMovimientos
    Property ListaMovimientosCalculados As List(Of MovimientoInventario) = New List(Of MovimientoInventario)
    Property ListaErrores As List(Of ErrorObjeto) = New List(Of ErrorObjeto)
End Class
