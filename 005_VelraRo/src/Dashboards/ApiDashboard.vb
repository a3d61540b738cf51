' Wraps three dashboard service calls, each posting through Api.ApiPOST and turning the response's
' ObjetoRes into a typed result. Every method returns Nothing when the response is missing, not
' OK, or has no payload, so callers must check for Nothing rather than expect an empty list or
' array.
Imports System.Collections.Generic
Imports Newtonsoft.Json

Namespace Dashboards
Public Class ApiDashboard

#Region "Get Dashboards By Categoria"


    Public Shared Function GetCategoriasConDashboards() As List(Of CategoriaDashboardDto)
        Dim Response As ApiResponse = Api.ApiPOST("/Dashboard/GetDashboard.asmx/GetCategoriasConDashboards", "{}", Nothing, False)


        If IsNothing(Response) OrElse Response.Resultado <> ApiEstado.OK OrElse IsNothing(Response.ObjetoRes) Then
            Return Nothing
        End If

        ' ObjetoRes is read as text and parsed as a JSON array; a JSON null payload also yields
        ' Nothing.
        Dim retorno = JsonConvert.DeserializeObject(Of List(Of CategoriaDashboardDto))(Response.ObjetoRes.ToString)

        Return retorno

    End Function

    ''' <summary>
    ''' Same flow as GetCategoriasConDashboards; only the endpoint differs.
    ''' </summary>
    Public Shared Function GetCategoriasDashboard() As List(Of CategoriaDashboardDto)
        Dim Response As ApiResponse = Api.ApiPOST("/Dashboard/GetDashboard.asmx/GetCategoriasDashboard", "{}", Nothing, False)


        If IsNothing(Response) OrElse Response.Resultado <> ApiEstado.OK OrElse IsNothing(Response.ObjetoRes) Then
            Return Nothing
        End If

        Dim retorno = JsonConvert.DeserializeObject(Of List(Of CategoriaDashboardDto))(Response.ObjetoRes.ToString)

        Return retorno

    End Function

    Public Shared Function GetArchivoDashboard(id As Integer) As Byte()
        Dim Response As ApiResponse = Api.ApiPOST("/Dashboard/GetDashboard.asmx/GetArchivoDashboard", New With {
           .Id = id
        }, Nothing, False)

        If IsNothing(Response) OrElse Response.Resultado <> ApiEstado.OK OrElse IsNothing(Response.ObjetoRes) Then
            Return Nothing
        End If

        Dim ObjetoRes As String = Response.ObjetoRes.ToString()

        ' A blank payload gives Nothing rather than an empty array.
        If String.IsNullOrWhiteSpace(ObjetoRes) Then
            Return Nothing
        End If

        ' Invalid base64 makes FromBase64String throw a FormatException, which is not caught here.
        Return Convert.FromBase64String(ObjetoRes)
    End Function

#End Region

End Class
End Namespace
