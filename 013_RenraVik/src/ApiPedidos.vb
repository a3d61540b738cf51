Imports VelraRo
Imports Newtonsoft.Json

''' <summary>
''' Client of the online-orders service (/Pedidos/GetPedidos.asmx reads, /Pedidos/SetPedidos.asmx
''' writes). Each call returns the ApiResponse with the parsed result; a list is never Nothing and
''' is filled only when Resultado is OK.
''' </summary>
Public Class ApiPedidos

    ''' <summary>
    ''' Id 0 and both dates Nothing bring every order.
    ''' </summary>
    Public Shared Function GetPedidos(Id As Integer, FechaDesde As Date?, FechaHasta As Date?) As (ApiResponse, List(Of Pedido))
        Dim Req = New With {Id, FechaDesde, FechaHasta}
        Dim Response As ApiResponse = Api.ApiPOST("/Pedidos/GetPedidos.asmx/GetPedidos", Req)
        Dim Lista As New List(Of Pedido)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of Pedido))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' The orders still PENDIENTE (their Id is what the caller compares).
    ''' </summary>
    Public Shared Function GetPedidosPendientesCantidad() As (ApiResponse, List(Of Pedido))
        Dim Response As ApiResponse = Api.ApiPOST("/Pedidos/GetPedidos.asmx/GetPedidosPendientesCantidad", "{}")
        Dim Lista As New List(Of Pedido)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of Pedido))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' One order; each flag asks the server to fill that part (UltimoEstado, Detalles with their
    ''' PresentacionDatos, Estados, DatosEmpresa, DatosCliente). Nothing when no order comes back.
    ''' </summary>
    Public Shared Function GetPedidoPorCodigo(Id As Integer, TraerUltimoEstado As Boolean, TraerDetalles As Boolean, TraerEstados As Boolean, TraerEmpresa As Boolean, TraerCliente As Boolean) As (ApiResponse, Pedido)
        Dim Req = New With {Id, TraerUltimoEstado, TraerDetalles, TraerEstados, TraerEmpresa, TraerCliente}
        Dim Response As ApiResponse = Api.ApiPOST("/Pedidos/GetPedidos.asmx/GetPedidoPorCodigo", Req)
        Dim Datos As Pedido = Nothing
        If Response.Resultado = ApiEstado.OK AndAlso Not IsNothing(Response.ObjetoRes) Then Datos = JsonConvert.DeserializeObject(Of Pedido)(Response.ObjetoRes.ToString)
        Return (Response, Datos)
    End Function

    ''' <summary>
    ''' Adds a line to the order's status history and returns it as stored.
    ''' </summary>
    Public Shared Function GuardarPedidoEstado(Estado As PedidoEstado) As (ApiResponse, PedidoEstado)
        Dim Response As ApiResponse = Api.ApiPOST("/Pedidos/SetPedidos.asmx/SetPedidoEstado", Estado)
        Dim Datos As New PedidoEstado
        If Response.Resultado = ApiEstado.OK Then Datos = JsonConvert.DeserializeObject(Of PedidoEstado)(Response.ObjetoRes.ToString)
        Return (Response, Datos)
    End Function

    Public Shared Function ActualizarEstado(IdPedido As Integer, Estado As String) As ApiResponse
        Dim Req = New With {IdPedido, Estado}
        Return Api.ApiPOST("/Pedidos/SetPedidos.asmx/ActualizarEstado", Req)
    End Function

    ''' <summary>
    ''' Turns the order into an "orden" (EmpresaParams.FormaFactura ORDEN).
    ''' </summary>
    Public Shared Function GuardarOrdenPedido(PedidoActual As Pedido) As ApiResponse
        Return Api.ApiPOST("/Pedidos/SetPedidos.asmx/SetOrdenPedido", PedidoActual)
    End Function

    Public Shared Function GetEmpresaParametros(IdEmpresa As Integer) As (ApiResponse, List(Of EmpresaParams))
        Dim Req = New With {IdEmpresa}
        Dim Response As ApiResponse = Api.ApiPOST("/Pedidos/GetPedidos.asmx/GetEmpresaParametros", Req)
        Dim Lista As New List(Of EmpresaParams)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of EmpresaParams))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    Public Shared Function GuardarEmpresaParametros(Parametros As EmpresaParams) As (ApiResponse, EmpresaParams)
        Dim Response As ApiResponse = Api.ApiPOST("/Pedidos/SetPedidos.asmx/SetEmpresaParametros", Parametros)
        Dim Datos As New EmpresaParams
        If Response.Resultado = ApiEstado.OK Then Datos = JsonConvert.DeserializeObject(Of EmpresaParams)(Response.ObjetoRes.ToString)
        Return (Response, Datos)
    End Function

End Class
