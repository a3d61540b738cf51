' Wraps two calls to the invitation web service through Api.ApiPOST. One posts a single
' InvitacionUsuario nested under an Invitacion property, and the other fetches the invitation list
' and deserializes it with Json.NET.
Imports Newtonsoft.Json

Public Class Invitaciones

    Public Shared Function EnviarSolicitudInvitacionUsuario(InvitacionUsuario As InvitacionUsuario) As ApiResponse

        Dim parametros = New With {.Invitacion = InvitacionUsuario}

        Return Api.ApiPOST("/Seguridad/ApiInvitacion.asmx/GuardarInvitacionUsuario", parametros, Nothing, False)

    End Function

    Public Shared Function GetSolicitudesUsuarios() As (ApiResponse, List(Of InvitacionUsuario))
        Dim ListaRetorno = New List(Of InvitacionUsuario)
        Dim resultado = Api.ApiPOST("/Seguridad/ApiInvitacion.asmx/GetInvitacionesUsuario", "{}", Nothing, False)

        ' On a non-OK status or a missing payload, the caller still gets the raw response together
        ' with an empty list rather than Nothing.
        If resultado.Resultado = ApiEstado.OK AndAlso Not IsNothing(resultado.ObjetoRes) Then

            ListaRetorno = JsonConvert.DeserializeObject(Of List(Of InvitacionUsuario))(resultado.ObjetoRes.ToString)

        End If

        Return (resultado, ListaRetorno)

    End Function


End Class
