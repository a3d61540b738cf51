Imports VelraRo
Imports Newtonsoft.Json

''' <summary>
''' Client of the public-contracting service (/Contratacion/GetContratacion.asmx reads,
''' /Contratacion/SetContratacion.asmx writes): contracting requests and their catalogues. Empty
''' Id/Codigo/Nombre leave that filter out; SoloActivos False brings inactive rows too. Lists are
''' never Nothing and are filled only when Resultado is OK; the save returns the ApiResponse alone.
''' </summary>
Public Class ApiContratacion

    ''' <summary>
    ''' Requests with their items, as the DTO (with the catalogue codes) that the edit screen loads.
    ''' </summary>
    Public Shared Function GetSolicitudes(Id As String, Codigo As String, SoloActivos As Boolean) As (ApiResponse, List(Of SolicitudContratacionDTO))
        Dim Req = New With {Id, Codigo, SoloActivos}
        Dim Response As ApiResponse = Api.ApiPOST("/Contratacion/GetContratacion.asmx/GetSolicitudes", Req)
        Dim Lista As New List(Of SolicitudContratacionDTO)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of SolicitudContratacionDTO))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    ''' <summary>
    ''' New (empty Id) or edited request with its items.
    ''' </summary>
    Public Shared Function GuardarSolicitudContratacion(Solicitud As SolicitudContratacionDTO) As ApiResponse
        Return Api.ApiPOST("/Contratacion/SetContratacion.asmx/SetSolicitudContratacion", Solicitud)
    End Function

    Public Shared Function GetTiposContratacion(Id As String, Codigo As String, SoloActivos As Boolean) As (ApiResponse, List(Of TipoContratacion))
        Dim Req = New With {Id, Codigo, SoloActivos}
        Dim Response As ApiResponse = Api.ApiPOST("/Contratacion/GetContratacion.asmx/GetTiposContratacion", Req)
        Dim Lista As New List(Of TipoContratacion)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of TipoContratacion))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    Public Shared Function GetClaseSolicitudContratacion(Id As String, Codigo As String, Nombre As String, SoloActivos As Boolean) As (ApiResponse, List(Of ClaseSolicitudContratacion))
        Dim Req = New With {Id, Codigo, Nombre, SoloActivos}
        Dim Response As ApiResponse = Api.ApiPOST("/Contratacion/GetContratacion.asmx/GetClaseSolicitudContratacion", Req)
        Dim Lista As New List(Of ClaseSolicitudContratacion)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ClaseSolicitudContratacion))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    Public Shared Function GetModalidadProcesoContratacion(Id As String, Codigo As String, Nombre As String, SoloActivos As Boolean) As (ApiResponse, List(Of ModalidadProcesoContratacion))
        Dim Req = New With {Id, Codigo, Nombre, SoloActivos}
        Dim Response As ApiResponse = Api.ApiPOST("/Contratacion/GetContratacion.asmx/GetModalidadProcesoContratacion", Req)
        Dim Lista As New List(Of ModalidadProcesoContratacion)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of ModalidadProcesoContratacion))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

    Public Shared Function GetTiposItemSolicitud(Id As String, Codigo As String, Nombre As String, SoloActivos As Boolean) As (ApiResponse, List(Of TipoItemSolicitudContratacion))
        Dim Req = New With {Id, Codigo, Nombre, SoloActivos}
        Dim Response As ApiResponse = Api.ApiPOST("/Contratacion/GetContratacion.asmx/GetTiposItemSolicitud", Req)
        Dim Lista As New List(Of TipoItemSolicitudContratacion)
        If Response.Resultado = ApiEstado.OK Then Lista = JsonConvert.DeserializeObject(Of List(Of TipoItemSolicitudContratacion))(Response.ObjetoRes.ToString)
        Return (Response, Lista)
    End Function

End Class
