Imports VelraRo

''' <summary>
''' FacturaLatam setup calls of the sales module.
''' </summary>
Public Class ApiFacturador

    ''' <summary>Saves (Accion 0) or edits (Accion 1) a FacturaLatam unit of measure.</summary>
    Public Shared Function GuardarEditarUnidadesLatam(unidad As UnidadMedidaFl, Accion As Integer) As ApiResponse
        Dim objEnvio = New With {.Unidad = unidad, .Accion = Accion}
        Return Api.ApiPOST("/Facturacion/SetFacturacion.asmx/GuardarEditarUnidadesLatam", objEnvio)
    End Function

End Class

''' <summary>A unit of measure of FacturaLatam, by the code of its entry in cl_unidad_medidafl.</summary>
Public Class UnidadMedidaFl
    Public Property idFl As Integer
End Class
