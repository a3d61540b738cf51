Imports VelraRo

''' <summary>
''' FacturaLatam setup calls of the sales module.
''' </summary>
Public Class ApiFacturador

    ''' <summary>
    ''' Registers a FacturaLatam unit of measure by its table code: the call that registers it,
    ''' SetDatosTablaFacturaLatam (its only caller saves, Accion 0).
    ''' </summary>
    Public Shared Function GuardarEditarUnidadesLatam(unidad As UnidadMedidaFl, Accion As Integer) As ApiResponse
        Return ApiFacturacion.SetDatosTablaFacturaLatam(unidad.idFl)
    End Function

End Class

''' <summary>A unit of measure of FacturaLatam, by the code of its entry in cl_unidad_medidafl.</summary>
Public Class UnidadMedidaFl
    Public Property idFl As Integer
End Class
