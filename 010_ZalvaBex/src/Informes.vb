Imports Newtonsoft.Json
Imports VelraRo

''' <summary>
''' Inventory report queries read by the document screens.
''' </summary>
Public Class Informes

    ''' <summary>
    ''' Stock quantity and total cost of one product in one warehouse of the company; an empty list
    ''' on a failed call.
    ''' </summary>
    Public Shared Function ObtenerCostoProducto(producto As String, empresa As Integer, bodega As Integer) As (ApiResponse, List(Of InformeSaldoProductos))
        Dim req = New With {.Producto = producto, .Empresa = empresa, .Bodega = bodega}
        Dim res As ApiResponse = Api.ApiPOST("/Inventario/GetInventario.asmx/ObtenerCostoProducto", req)
        Dim listasaldos As New List(Of InformeSaldoProductos)
        If res.Resultado = ApiEstado.OK Then
            listasaldos = JsonConvert.DeserializeObject(Of List(Of InformeSaldoProductos))(res.ObjetoRes.ToString())
        End If
        Return (res, listasaldos)
    End Function

End Class
