Imports VelraRo

''' <summary>
''' Inventory report queries read by the document screens.
''' </summary>
Public Class Informes

    ''' <summary>
    ''' Stock quantity and total cost of one product in one warehouse: the stock balance of that product
    ''' and warehouse. The company is the session's, which the server takes from the token.
    ''' </summary>
    Public Shared Function ObtenerCostoProducto(producto As String, empresa As Integer, bodega As Integer) As (ApiResponse, List(Of InformeSaldoProductos))
        Return ApiFacturacion.GetSaldosProductos(ProductoD:=producto, ProductoH:=producto, BodegaDesde:=bodega, Bodegahasta:=bodega)
    End Function

End Class
