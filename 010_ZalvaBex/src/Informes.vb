Imports VelraRo

''' <summary>
''' Inventory report queries read by the document screens.
''' </summary>
Public Class Informes

    ''' <summary>
    ''' Stock quantity and total cost of one product in one warehouse: the stock balance of that product
    ''' and warehouse. The company is the session's, which the server takes from the token. A product
    ''' with no balance in that warehouse gives its row at zero, which the caller reads with First().
    ''' </summary>
    Public Shared Function ObtenerCostoProducto(producto As String, empresa As Integer, bodega As Integer) As (ApiResponse, List(Of InformeSaldoProductos))
        Dim resp = ApiFacturacion.GetSaldosProductos(ProductoD:=producto, ProductoH:=producto, BodegaDesde:=bodega, Bodegahasta:=bodega)
        If resp.res.Resultado = ApiEstado.OK AndAlso resp.listSaldos.Count = 0 Then
            resp.listSaldos.Add(New InformeSaldoProductos With {.Codigo = producto, .Bodega = bodega})
        End If
        Return resp
    End Function

End Class
