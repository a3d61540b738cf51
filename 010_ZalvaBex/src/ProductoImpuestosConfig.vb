''' <summary>
''' Validation messages travel with the row in ErrorValidacion; it stays Nothing until something
''' sets it.
''' </summary>
Public Class ProductoImpuestosConfig
    Public Property CodProducto As String
    Public Property SecuenciaTipoIva As Short
    Public Property CodTipoIva As Short
    Public Property ValorAplica As Decimal
    Public Property NombreImpuesto As String
    'Solo para informar, no es necesario al guardar
    Public Property TextoFomaAplica As String
    Public Property ClaseImpuesto As Short
    Public Property ErrorValidacion As String

    ''' <summary>
    ''' The taxes configured for a product under a tax profile. A failed call gives an empty list.
    ''' </summary>
    Public Shared Function GetProductByPerfil(codigoPerfil As Integer, codProducto As String) As (VelraRo.ApiResponse, List(Of ProductoImpuestosConfig))
        Dim objEnvio = New With {.CodigoPerfil = codigoPerfil, .CodProducto = codProducto}
        Dim Api_Resp As VelraRo.ApiResponse = VelraRo.Api.ApiPOST("/Inventario/GetInventario.asmx/GetProductByPerfil", objEnvio)
        Dim listaRta As New List(Of ProductoImpuestosConfig)
        If Api_Resp.Resultado = VelraRo.ApiEstado.OK Then
            listaRta = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of ProductoImpuestosConfig))(Api_Resp.ObjetoRes.ToString)
        End If
        Return (Api_Resp, listaRta)
    End Function

End Class
