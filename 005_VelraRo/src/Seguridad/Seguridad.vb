' Client-side wrappers for a remote security service. Each method builds a request, often an
' anonymous object, and posts it through Api.ApiPOST to an endpoint under
' /Seguridad/ApiSeguridad.asmx. It then turns the reply's ObjetoRes text into typed objects with
' Newtonsoft.Json. Most methods return a tuple of the raw ApiResponse and the parsed value, so
' callers check Resultado and DetalleTexto before trusting the data. The login-time calls build
' their own Basic Authorization header with GetUserPassEncoded, while most other calls pass
' Nothing for that argument. Shared state sits on Api: AutenticarConServidor writes Api.Token, and
' some long-running calls change Api.TimeoutSegundos only for their own request.
Imports System.Text
Imports Newtonsoft.Json

Namespace Seguridad
''' <summary>
''' Every member is Shared and the class keeps no fields of its own. All state it touches, the token
''' and the timeout, lives on Api, which is reached through its type name, so every caller sees the
''' same values.
''' </summary>
Public Class Seguridad

    ''' <summary>
    ''' Joins user and password with one colon and Base64-encodes the bytes, giving the credential
    ''' part of an HTTP Basic header; callers add the "Basic " prefix. For example, "ana" and "x1"
    ''' become "ana:x1" and then "YW5hOngx". ASCII encoding replaces any character above 127, such
    ''' as ñ or an accented vowel, with the byte for '?', so such characters are not sent as typed.
    ''' </summary>
    Public Shared Function GetUserPassEncoded(usuario As String, clave As String) As String
        Dim UserPass As String = usuario + ":" + clave

        Return Convert.ToBase64String(System.Text.ASCIIEncoding.ASCII.GetBytes(UserPass))
    End Function

    ''' <summary>
    ''' Called at login, before any token exists. It authenticates with an explicit Basic header
    ''' built from usuario and clave, and sends the session context (server, SQL instance, terminal,
    ''' system user and two flags). Unlike most methods here, it handles ApiPOST returning Nothing
    ''' itself.
    ''' </summary>
    Public Shared Function GetParametrosUsuario(usuario As String, clave As String, servidor As String, sqlInstance As String,
                                        terminal As String, sysuser As String, Optional UsaFechaVentas As Boolean = True,
                                        Optional validarSesionesActivas As Boolean = True) As (ApiResponse, ResponseParametros)
        'codificar contraseña y usuario en base64
        Dim UserPassB64 As String = "Basic " + GetUserPassEncoded(usuario, clave)

        ' The two optional flags are sent as True unless the caller passes False. The request's
        ' property names are the field names the service receives, so renaming them changes the
        ' request.
        Dim ObjSesion As New RequestParametros With {.Servidor = servidor, .SqlInstancia = sqlInstance, .terminal = terminal, .sysuser = sysuser, .UsaFechaVentas = UsaFechaVentas, .ValidarSesionesActivas = validarSesionesActivas}
        'usando controlador
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetParametrosUsuario", ObjSesion, UserPassB64, False)
        ' Starts as an empty instance, so on failure the caller still gets a non-null object and
        ' must use the ApiResponse to tell real parameters from defaults.
        Dim ResParametros As New ResponseParametros

        ' A Nothing from ApiPOST is replaced by a response marked "ERROR" that carries a
        ' host-parsing message. The first tuple item this method returns is therefore never
        ' Nothing.
        If Not IsNothing(ResApi) Then
            ' The payload is parsed only when the result is OK and ObjetoRes exists.
            ' ObjetoRes.ToString supplies the JSON text that Newtonsoft reads into
            ' ResponseParametros.
            If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
                ResParametros = JsonConvert.DeserializeObject(Of ResponseParametros)(ResApi.ObjetoRes.ToString)
            End If
        Else
            ResApi = New ApiResponse With {.Estado = "ERROR"}
            ' Add relies on a freshly built ApiResponse already having a Detalle collection.
            ResApi.Detalle.Add("URI no válido: no se puede analizar el nombre de host.")
        End If

        ' On any failure the second item is the blank ResponseParametros built above, not Nothing.
        Return (ResApi, ResParametros)
    End Function

    ''' <summary>
    ''' Posts an empty JSON object "{}" with no explicit credentials and returns the response
    ''' unparsed. Whatever identifies the session is left to Api.ApiPOST.
    ''' </summary>
    Public Shared Function ReportarSesion() As ApiResponse
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/ReportarSesion", "{}", Nothing, False)
    End Function

    ''' <summary>
    ''' Same shape as ReportarSesion: empty body, no Basic header, raw response returned to the
    ''' caller.
    ''' </summary>
    Public Shared Function CerrarSesion() As ApiResponse
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/CerrarSesion", "{}", Nothing, False)
    End Function

    ''' <summary>
    ''' Autentica en el servidor y devuelve un token
    ''' </summary>
    ''' <param name="usuario"></param>
    ''' <param name="clave"></param>
    ''' <param name="datosSesion">Opcionalmente se puede enviar datos de sesion como el servidor y la terminal actual</param>
    ''' <returns></returns>
    Public Shared Function AutenticarConServidor(usuario As String, clave As String, datosSesion As RequestToken) As (ApiResponse, ResponseToken)

        'asignar Device Id al objeto datosSesion
        Try
            ' Filling in the device id is wrapped in a Try with an empty Catch, so a failure here
            ' does not stop the login. That includes an exception from Helper.DeviceId or a
            ' Nothing datosSesion. The request then goes out with whatever DeviceId it already
            ' held.
            datosSesion.DeviceId = Helper.DeviceId
        Catch ex As Exception

        End Try

        'codificar contraseña y usuario en base64
        Dim UserPassB64 As String = "Basic " + GetUserPassEncoded(usuario, clave)

        'RequestToken sin token se usa para que el controlador pueda autenticar el usuario
        'usando controlador
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetToken", datosSesion, UserPassB64, False)
        'check con base de datos
        Dim ResToken As New ResponseToken
        ' Only an OK reply is parsed and copied into Api.Token. On failure Api.Token keeps its
        ' previous value, and the returned ResponseToken is the blank instance created above.
        If ResApi.Resultado = ApiEstado.OK Then
            ' The parsed ResponseToken goes back to the caller, and its Token is also stored on
            ' the shared Api.Token, where the rest of the program reads it from.
            ResToken = JsonConvert.DeserializeObject(Of ResponseToken)(ResApi.ObjetoRes.ToString)
            'asignar el token a la variable global token
            Api.Token = ResToken.Token
        End If
        Return (ResApi, ResToken)
    End Function

    ''' <summary>
    ''' Every filter is optional and is forwarded as given. A bare GetUsuarios() sends NumUsuario 0,
    ''' an empty Identificacion and three False flags, and it is the service that decides what those
    ''' defaults select.
    ''' </summary>
    Public Shared Function GetUsuarios(Optional codUsuario% = 0 _
                                       , Optional identicacionUsuario$ = "" _
                                       , Optional vigente As Boolean = False _
                                       , Optional TodoUsuarioCliente As Boolean = False _
                                       , Optional TraerUsuariosEmpresa As Boolean = False) As (ApiResponse, List(Of Usuario))

        ' The anonymous type's property names become the JSON field names. Parameter
        ' identicacionUsuario travels as Identificacion and TraerUsuariosEmpresa as
        ' TraerUsuariosPorEmpresa.
        Dim req = New With {.NumUsuario = codUsuario, .Identificacion = identicacionUsuario, .SoloVigentes = vigente, .TodoUsuarioCliente = TodoUsuarioCliente, .TraerUsuariosPorEmpresa = TraerUsuariosEmpresa}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetUsuarios", req, Nothing, False)
        Dim ReqUsuario As New List(Of Usuario)

        ' Each return hands back a list object. A non-OK result, a missing payload and an empty
        ' array all end in a new empty List(Of Usuario), so callers can loop over the result
        ' without a null check.
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            ReqUsuario = JsonConvert.DeserializeObject(Of List(Of Usuario))(ResApi.ObjetoRes.ToString)
            If ReqUsuario.Count > 0 Then
                Return (ResApi, ReqUsuario)
            Else
                Return (ResApi, New List(Of Usuario))
            End If
        End If
        Return (ResApi, New List(Of Usuario))
    End Function


    ''' <summary>
    ''' Takes no arguments and posts "{}". On OK it parses a single Usuario; otherwise it returns a
    ''' blank Usuario, so success must be read from the ApiResponse.
    ''' </summary>
    Public Shared Function GetUsuarioFlujo() As (ApiResponse, Usuario)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetUsuarioFlujo", "{}", Nothing, False)
        Dim RequestUsuario As New Usuario
        If ResApi.Resultado = ApiEstado.OK Then
            RequestUsuario = JsonConvert.DeserializeObject(Of Usuario)(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestUsuario)
    End Function

    ''' <summary>
    ''' Sends the whole Usuario object as the request body. Anything the service returns stays
    ''' unparsed inside ObjetoRes.
    ''' </summary>
    Public Shared Function GuardarUsuario(Usuario As Usuario) As ApiResponse
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetUsuario", Usuario, Nothing, False)
    End Function

    ''' <summary>
    ''' The message is fixed Spanish text on OK and the service's DetalleTexto otherwise, so the UI
    ''' can show the second tuple item in either case.
    ''' </summary>
    Public Shared Function EliminarUsuario(codUsuario As Integer) As (ApiResponse, String)
        Dim req = New With {.NumUsuario = codUsuario}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/EliminarUsuario", req, Nothing, False)
        Dim MsgOut$ = ""
        If ResApi.Resultado = ApiEstado.OK Then
            MsgOut = "Usuario eliminado correctamente"
        Else
            MsgOut = ResApi.DetalleTexto
        End If
        Return (ResApi, MsgOut)
    End Function

    ''' <summary>
    ''' Calls the GetCantidadRolesPorUsuario endpoint and converts the raw ObjetoRes with CInt. Cant
    ''' stays 0 when the result is not OK, so a 0 means either a real zero or a failure, and only
    ''' Resultado tells them apart.
    ''' </summary>
    Public Shared Function GetCantidadPorUsuario(codUsuario As Integer) As (ApiResponse, Integer)
        Dim req = New With {.NumUsuario = codUsuario}
        Dim Resapi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCantidadRolesPorUsuario", req, Nothing, False)
        Dim Cant As Integer = 0
        If Resapi.Resultado = ApiEstado.OK Then
            Cant = CInt(Resapi.ObjetoRes)
        End If
        Return (Resapi, Cant)
    End Function

    ''' <summary>
    ''' Mirror of GetCantidadPorUsuario keyed by role number. It posts NumeroRol to
    ''' GetCantidadUsuariosPorRol and uses the same rule of 0 on failure.
    ''' </summary>
    Public Shared Function GetCantidadPorRol(codRol As Integer) As (ApiResponse, Integer)
        Dim req = New With {.NumeroRol = codRol}
        Dim Resapi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCantidadUsuariosPorRol", req, Nothing, False)
        Dim Cant As Integer = 0
        If Resapi.Resultado = ApiEstado.OK Then
            Cant = CInt(Resapi.ObjetoRes)
        End If
        Return (Resapi, Cant)
    End Function

    ''' <summary>
    ''' Here vigente defaults to True, while GetUsuarios and GetEmpresas default it to False. A bare
    ''' GetRoles() therefore sends SoloVigentes = True, together with NumeroRol 0, an empty Nombre
    ''' and CodigoCliente 0.
    ''' </summary>
    Public Shared Function GetRoles(Optional codRol As Integer = 0 _
                             , Optional nombreRol As String = "" _
                             , Optional vigente As Boolean = True _
                             , Optional TodoRolClientePeldenix As Boolean = False _
                             , Optional codigoCliente As Integer = 0) As (ApiResponse, List(Of Rol))

        Dim req = New With {.NumeroRol = codRol, .Nombre = nombreRol, .SoloVigentes = vigente, .TodoRolClientePeldenix = TodoRolClientePeldenix, .CodigoCliente = codigoCliente}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetRoles", req, Nothing, False)
        Dim ReqRol As New List(Of Rol)
        ' Same pattern as GetUsuarios: non-OK, no payload or an empty array all return a fresh
        ' empty List(Of Rol).
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            ReqRol = JsonConvert.DeserializeObject(Of List(Of Rol))(ResApi.ObjetoRes.ToString)
            If ReqRol.Count > 0 Then
                Return (ResApi, ReqRol)
            Else
                Return (ResApi, New List(Of Rol))
            End If
        End If
        Return (ResApi, New List(Of Rol))
    End Function


    ''' <summary>
    ''' The service answers a save with a list, and only its first element is kept. Res ends up in
    ''' one of three states: a blank Rol when the call fails or has no payload, the first element of
    ''' a non-empty list, or Nothing when the list is empty.
    ''' </summary>
    Public Shared Function GuardarRol(Rol As Rol) As (ApiResponse, Rol)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetRol", Rol, Nothing, False)
        Dim Res As New Rol
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            Dim LstRoles As List(Of Rol) = JsonConvert.DeserializeObject(Of List(Of Rol))(ResApi.ObjetoRes.ToString)
            If LstRoles.Count > 0 Then
                Res = LstRoles.Item(0)
            Else
                ' Because an empty reply yields Nothing here and not a blank object, callers must
                ' check Resultado and also check for Nothing before using the role.
                Res = Nothing
            End If
        End If

        Return (ResApi, Res)
    End Function

    ''' <summary>
    ''' Same three-state result as GuardarRol, applied to a UsuarioRol posted to SetUsuarioRol.
    ''' </summary>
    Public Shared Function GuardarUsuarioRol(RolUsuario As UsuarioRol) As (ApiResponse, UsuarioRol)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetUsuarioRol", RolUsuario, Nothing, False)
        Dim Res As New UsuarioRol
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            Dim LstRoles As List(Of UsuarioRol) = JsonConvert.DeserializeObject(Of List(Of UsuarioRol))(ResApi.ObjetoRes.ToString)
            If LstRoles.Count > 0 Then
                Res = LstRoles.Item(0)
            Else
                Res = Nothing
            End If
        End If
        Return (ResApi, Res)
    End Function

    ''' <summary>
    ''' Posts NumeroRol to EliminarRol. It returns fixed success text on OK and the service's
    ''' DetalleTexto otherwise, like EliminarUsuario.
    ''' </summary>
    Public Shared Function EliminarRol(codRol As Integer) As (ApiResponse, String)
        Dim req = New With {.NumeroRol = codRol}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/EliminarRol", req, Nothing, False)
        Dim MsgOut$ = ""
        If ResApi.Resultado = ApiEstado.OK Then
            MsgOut = "Rol eliminado correctamente"
        Else
            MsgOut = ResApi.DetalleTexto
        End If
        Return (ResApi, MsgOut)
    End Function

    ''' <summary>
    ''' No Count or null-payload check is made. On OK the result is exactly what the deserializer
    ''' produced from ObjetoRes; otherwise it is the empty list created below.
    ''' </summary>
    Public Shared Function GetEmpresas(Optional codEmpresa As Integer = 0, Optional vigente As Boolean = False, Optional TodoEmpresaClientePeldenix As Boolean = False) As (ApiResponse, List(Of Empresa))

        Dim req = New With {.NumeroEmpresa = codEmpresa, .SoloVigente = vigente, .TodoEmpresaClientePeldenix = TodoEmpresaClientePeldenix}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetEmpresas", req, Nothing, False)
        Dim RequestEmpresa As New List(Of Empresa)
        If ResApi.Resultado = ApiEstado.OK Then
            RequestEmpresa = JsonConvert.DeserializeObject(Of List(Of Empresa))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestEmpresa)
    End Function

    ''' <summary>
    ''' Sends both the numeric company code and an optional GUID, which is Nothing unless the caller
    ''' supplies one. The parsed list replaces the initial empty list only when it has items.
    ''' </summary>
    Public Shared Function GetOficinasPorEmpresa(codEmpresa As Integer, Optional guidEmpresa As String = Nothing) As (ApiResponse, List(Of Oficina))
        Dim req = New With {.NumEmpresa = codEmpresa, .GuidEmpresa = guidEmpresa}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetOficinasPorEmpresa", req, Nothing, False)
        Dim RequestOficinas As New List(Of Oficina)
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestOficina As List(Of Oficina) = JsonConvert.DeserializeObject(Of List(Of Oficina))(ResApi.ObjetoRes.ToString)
            If RequestOficina.Count > 0 Then
                RequestOficinas = RequestOficina
            End If
        End If
        Return (ResApi, RequestOficinas)
    End Function

    ''' <summary>
    ''' Returns UsuarioRolConsulta rows for one user. With the default codUsuario of 0, NumUsuario 0
    ''' is sent, and the result stays empty unless the reply is OK with at least one row.
    ''' </summary>
    Public Shared Function GetUsuarioRolPorUsuario(Optional codUsuario As Integer = 0) As (ApiResponse, List(Of UsuarioRolConsulta))
        Dim req = New With {.NumUsuario = codUsuario}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetUsuarioRolPorUsuario", req, Nothing, False)
        Dim RequestUsuarioRoles As New List(Of UsuarioRolConsulta)
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestUsuarioRol As List(Of UsuarioRolConsulta) = JsonConvert.DeserializeObject(Of List(Of UsuarioRolConsulta))(ResApi.ObjetoRes.ToString)
            If RequestUsuarioRol.Count > 0 Then
                RequestUsuarioRoles = RequestUsuarioRol
            End If
        End If
        Return (ResApi, RequestUsuarioRoles)
    End Function
    ''' <summary>
    ''' Each Codigo* argument is forwarded under its own name, and each defaults to 0. A row list
    ''' replaces the initial empty list only on an OK, non-empty reply.
    ''' </summary>
    Public Shared Function GetUsuarioRol(Optional CodigoUsuarioRol As Integer = 0,
                                         Optional codigoUsuario As Integer = 0,
                                         Optional codigoRol As Integer = 0,
                                         Optional codigoEmpresa As Integer = 0,
                                         Optional codigoOficina As Integer = 0,
                                         Optional vigente As Boolean = False) As (ApiResponse, List(Of UsuarioRol))
        Dim req = New With {.CodigoUsuarioRol = CodigoUsuarioRol, .CodigoUsuario = codigoUsuario, .CodigoRol = codigoRol, .CodigoEmpresa = codigoEmpresa, .CodigoOficina = codigoOficina, .Vigente = ""}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetUsuarioRol", req, Nothing, False)
        Dim RequestUsuarioRoles As New List(Of UsuarioRol)
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestUsuarioRol As List(Of UsuarioRol) = JsonConvert.DeserializeObject(Of List(Of UsuarioRol))(ResApi.ObjetoRes.ToString)
            If RequestUsuarioRol.Count > 0 Then
                RequestUsuarioRoles = RequestUsuarioRol
            End If
        End If
        Return (ResApi, RequestUsuarioRoles)
    End Function

    ''' <summary>
    ''' The argument is named codRol and is sent as CodigoRol. A Nothing reply is replaced with
    ''' ApiResponse.CreateErrorResponse before Resultado is read, so a lost connection ends as an
    ''' error message and not an exception at that line.
    ''' </summary>
    Public Shared Function EliminarUsuarioRol(codRol As Integer) As (ApiResponse, String)
        Dim req = New With {.CodigoRol = codRol}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/EliminarUsuarioRol", req, Nothing, False)
        Dim MsgOut$ = ""
        If IsNothing(ResApi) Then
            ResApi = ApiResponse.CreateErrorResponse("No fue posible comunicarse con el servidor")
        End If
        ' After the guard above ResApi is non-null. On failure MsgOut comes from its DetalleTexto,
        ' which is the error response's text when the server could not be reached.
        If ResApi.Resultado = ApiEstado.OK Then
            MsgOut = "Usuario rol eliminado correctamente"
        Else
            MsgOut = ResApi.DetalleTexto
        End If
        Return (ResApi, MsgOut)
    End Function

    ''' <summary>
    ''' Posts NumeroProducto, 0 by default. The list of ProductoSoftware replaces the empty default
    ''' only when the reply is OK and non-empty.
    ''' </summary>
    Public Shared Function GetProducto(Optional codProducto As Integer = 0) As (ApiResponse, List(Of ProductoSoftware))
        Dim req = New With {.NumeroProducto = codProducto}

        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetProducto", req, Nothing, False)
        Dim RequestProductoSoftwares As New List(Of ProductoSoftware)
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestProductoSoftware As List(Of ProductoSoftware) = JsonConvert.DeserializeObject(Of List(Of ProductoSoftware))(ResApi.ObjetoRes.ToString)
            If RequestProductoSoftware.Count > 0 Then
                RequestProductoSoftwares = RequestProductoSoftware
            End If
        End If
        Return (ResApi, RequestProductoSoftwares)

    End Function

    ''' <summary>
    ''' Sends role and transaction numbers together, both 0 by default, and keeps the empty list
    ''' unless the reply holds at least one RolTransaccion.
    ''' </summary>
    Public Shared Function GetRolTransaccion(Optional codRol As Integer = 0, Optional numeroTransaccion As Integer = 0) As (ApiResponse, List(Of RolTransaccion))

        Dim req = New With {.NumeroRol = codRol, .NumTransaccion = numeroTransaccion}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetRolTransaccion", req, Nothing, False)
        Dim RequestRolTransaccion As New List(Of RolTransaccion)
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RolTransacciones As List(Of RolTransaccion) = JsonConvert.DeserializeObject(Of List(Of RolTransaccion))(ResApi.ObjetoRes.ToString)
            If RolTransacciones.Count > 0 Then
                RequestRolTransaccion = RolTransacciones
            End If
        End If
        Return (ResApi, RequestRolTransaccion)
    End Function

    ''' <summary>
    ''' Same three-state result as GuardarRol: a blank RolTransaccion on failure, the first returned
    ''' item on success, or Nothing when the service returns an empty list.
    ''' </summary>
    Public Shared Function GuardarRolTransaccion(rolTransaccion As RolTransaccion) As (ApiResponse, RolTransaccion)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetRolTransaccion", rolTransaccion, Nothing, False)
        Dim ResRolTransaccion As New RolTransaccion
        If ResApi.Resultado = ApiEstado.OK Then
            Dim rolTransacciones As List(Of RolTransaccion) = JsonConvert.DeserializeObject(Of List(Of RolTransaccion))(ResApi.ObjetoRes.ToString)
            If rolTransacciones.Count > 0 Then
                ResRolTransaccion = rolTransacciones.Item(0)
            Else
                ResRolTransaccion = Nothing
            End If
        End If

        Return (ResApi, ResRolTransaccion)
    End Function

    ''' <summary>
    ''' A single RequestMultiRolTransaccion carries the whole batch to the EliminarRolTransaccion
    ''' endpoint. The reply is reduced to success text or the service's DetalleTexto.
    ''' </summary>
    Public Shared Function EliminarMultipleRolTransaccion(rolTransacciones As RequestMultiRolTransaccion) As (ApiResponse, String)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/EliminarRolTransaccion", rolTransacciones, Nothing, False)
        ' Declared without a value; both branches below assign it before the return.
        Dim Mensaje$

        If ResApi.Resultado = ApiEstado.OK Then
            Mensaje = "Transaccion del rol eliminado correctamente"
        Else
            Mensaje = ResApi.DetalleTexto
        End If

        Return (ResApi, Mensaje)
    End Function

    ''' <summary>
    ''' Positional callers pass the transaction number first and the product number second. The
    ''' request object lists them the other way round, which does not matter because fields are
    ''' matched by name.
    ''' </summary>
    Public Shared Function GetTransaccion(Optional numeroTransaccion As Integer = 0, Optional numeroProducto As Integer = 0) As (ApiResponse, List(Of Transaccion))
        Dim req = New With {.NumProducto = numeroProducto, .NumTransaccion = numeroTransaccion}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetTransaccion", req, Nothing, False)
        Dim RequestTransacciones As New List(Of Transaccion)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            Dim RequestTransaccion As List(Of Transaccion) = JsonConvert.DeserializeObject(Of List(Of Transaccion))(ResApi.ObjetoRes.ToString)
            If RequestTransaccion.Count > 0 Then
                RequestTransacciones = RequestTransaccion
            End If
        End If
        Return (ResApi, RequestTransacciones)
    End Function

    Public Shared Function GuardarMultiplesRolTransaccion(rolTransacciones As RequestMultiRolTransaccion) As (ApiResponse, List(Of RolTransaccion))
        ' TimeoutSegundos is shared by every later call through Api, so it is changed only around
        ' this request and set back to 0 right after, in a Finally so that an exception from
        ' ApiPOST does not leave -1 for the calls that follow.
        Api.TimeoutSegundos = -1
        ' ResApi is declared outside the Try so the code after the Finally can read it. If ApiPOST
        ' throws, the Finally still resets the timeout and the exception leaves the method before
        ' any parsing.
        Dim ResApi As ApiResponse
        Try
            ResApi = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetMultiplesRolTransaccion", rolTransacciones, Nothing, False)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        ' Unlike GuardarRolTransaccion, the whole returned list is handed back and not just its
        ' first item. There is no Count check, so an OK reply yields whatever list the
        ' deserializer built.
        Dim RequestRolTransaccion As New List(Of RolTransaccion)
        If ResApi.Resultado = ApiEstado.OK Then
            RequestRolTransaccion = JsonConvert.DeserializeObject(Of List(Of RolTransaccion))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestRolTransaccion)
    End Function

    Public Shared Function GetPlanes(Optional codigoPlan As Integer = 0) As (ApiResponse, List(Of Plan))
        'pasamos al request de la api un objeto con el identificador del plan,
        'si el identificador del plan viene en 0 se traen todos los planes
        Dim req = New With {.CodPlan = codigoPlan}

        'llamar al metodo de seguridad que nos trae todos los planes
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetPlan", req, Nothing, False)

        'analizamos la respuesta
        Dim RequestPlanes As New List(Of Plan)
        ' The empty default is replaced only by a non-empty parsed list, so an empty array and a
        ' failed call both return a fresh empty List(Of Plan).
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestPlan As List(Of Plan) = JsonConvert.DeserializeObject(Of List(Of Plan))(ResApi.ObjetoRes.ToString)
            If RequestPlan.Count > 0 Then
                RequestPlanes = RequestPlan
            End If
        End If
        Return (ResApi, RequestPlanes)
    End Function

    ''' <summary>
    ''' Takes no filter and posts "{}". It returns plans in the same List(Of Plan) type as
    ''' GetPlanes, with the same rule of an empty list on failure or on an empty reply.
    ''' </summary>
    Public Shared Function GetPlanesCantCuentas() As (ApiResponse, List(Of Plan))
        'llamar al metodo del webapi que nos trae todos los planes y sus cantidades de cuentas
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetPlanesCantCuentas", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestPlanes As New List(Of Plan)
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestPlan As List(Of Plan) = JsonConvert.DeserializeObject(Of List(Of Plan))(ResApi.ObjetoRes.ToString)
            If RequestPlan.Count > 0 Then
                RequestPlanes = RequestPlan
            End If
        End If
        Return (ResApi, RequestPlanes)
    End Function

    ''' <summary>
    ''' Same three-state result as GuardarRol: a blank Plan on failure, the first returned plan on
    ''' success, or Nothing for an empty reply list.
    ''' </summary>
    Public Shared Function GuardarPlan(planActual As Plan) As (ApiResponse, Plan)
        'llamamos al webapi que nos permite crear o actualizar un nuevo plan
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetPlan", planActual, Nothing, False)

        'analizamos la respuesta
        Dim ResPlan As New Plan
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestPlan As List(Of Plan) = JsonConvert.DeserializeObject(Of List(Of Plan))(ResApi.ObjetoRes.ToString)
            If RequestPlan.Count > 0 Then
                ResPlan = RequestPlan.Item(0)
            Else
                ResPlan = Nothing
            End If
        End If
        Return (ResApi, ResPlan)
    End Function

    Public Shared Function GetCuentas(Optional codPlanContable As Integer = 0, Optional codigoCuenta As String = "", Optional nombreCuenta As String = "") As (ApiResponse, List(Of Cuenta))
        'pasamos al request de la api un objeto con el identificador del plan,
        'si el identificador del plan viene en 0 se traen todas las cuentas
        Dim req = New With {.PlanContable = codPlanContable, .CodCuenta = codigoCuenta, .NomCuenta = nombreCuenta}

        'llamar al metodo de seguridad que nos trae todas las cuentas
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCuenta", req, Nothing, False)

        'analizamos la respuesta
        Dim RequestCuentas As New List(Of Cuenta)
        ' No Count check is made, so on OK the caller gets exactly the deserialized list, possibly
        ' empty.
        If ResApi.Resultado = ApiEstado.OK Then
            RequestCuentas = JsonConvert.DeserializeObject(Of List(Of Cuenta))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestCuentas)
    End Function

    Public Shared Function GuardarCuenta(cuentaActual As Cuenta) As (ApiResponse, Cuenta)
        'llamamos al webapi que nos permite crear o actualizar una nueva cuenta
        Api.TimeoutSegundos = -1
        Dim ResApi As ApiResponse
        ' Same temporary timeout change as GuardarMultiplesRolTransaccion. The reset to 0 belongs
        ' in the Finally so a throwing ApiPOST cannot leave the shared value at -1.
        Try
            ResApi = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetCuenta", cuentaActual, Nothing, False)
        Finally
            Api.TimeoutSegundos = 0
        End Try

        'analizamos la respuesta
        Dim ResCuenta As New Cuenta
        ' Same three-state result as GuardarRol: a blank Cuenta, the first returned Cuenta, or
        ' Nothing when the reply list is empty.
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestCuenta As List(Of Cuenta) = JsonConvert.DeserializeObject(Of List(Of Cuenta))(ResApi.ObjetoRes.ToString)
            If RequestCuenta.Count > 0 Then
                ResCuenta = RequestCuenta.Item(0)
            Else
                ResCuenta = Nothing
            End If
        End If
        Return (ResApi, ResCuenta)
    End Function


    ''' <summary>
    ''' Posts the Oficina as the body and returns the raw response. Any saved copy the service sends
    ''' back stays in ObjetoRes.
    ''' </summary>
    Public Shared Function GuardarOficina(oficinaActual As Oficina) As ApiResponse
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetOficina", oficinaActual, Nothing, False)

    End Function

    ''' <summary>
    ''' Same three-state result as GuardarRol, applied to the Empresa returned by SetEmpresa.
    ''' </summary>
    Public Shared Function GuardarEmpresa(empresaActual As Empresa) As (ApiResponse, Empresa)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetEmpresa", empresaActual, Nothing, False)
        Dim Res As New Empresa
        If ResApi.Resultado = ApiEstado.OK Then
            Dim RequestEmpresa As List(Of Empresa) = JsonConvert.DeserializeObject(Of List(Of Empresa))(ResApi.ObjetoRes.ToString)
            If RequestEmpresa.Count > 0 Then
                Res = RequestEmpresa.Item(0)
            Else
                Res = Nothing
            End If
        End If

        Return (ResApi, Res)
    End Function

    ''' <summary>
    ''' The huella string is posted exactly as given, with no encoding step here. GetHuellaTercero
    ''' later reads the stored value from a field named HuellaB64.
    ''' </summary>
    Public Shared Function GuardarHuellaTercero(tercero As String, huella As String) As ApiResponse
        Dim Request = New With {.Tercero = tercero, .Huella = huella}
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetHuellaTercero", Request, Nothing, False)
    End Function

    ''' <summary>
    ''' HuellaOut stays Nothing unless the reply is OK and its HuellaB64 field is non-blank. The
    ''' value handed back is the original Base64 text; the decoding below only serves as a check.
    ''' </summary>
    Public Shared Function GetHuellaTercero(tercero As String) As (ApiResponse, String)
        Dim Request = New With {.Tercero = tercero}
        Dim Response As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetHuellaTercero", Request, Nothing, False)
        Dim HuellaOut$ = Nothing
        If Response.Resultado = ApiEstado.OK Then
            Dim RequestHuella = New With {.HuellaB64 = ""}
            ' DeserializeAnonymousType uses the template only for its shape, so just the HuellaB64
            ' field is read from the payload.
            Dim RequestObj = JsonConvert.DeserializeAnonymousType(Response.ObjetoRes.ToString(), RequestHuella)
            If Not String.IsNullOrWhiteSpace(RequestObj.HuellaB64) Then
                ' Convert.FromBase64String throws FormatException on text that is not valid
                ' Base64. Such a value makes the method exit through that exception instead of
                ' returning Nothing.
                Dim byteHuella() As Byte = Convert.FromBase64String(RequestObj.HuellaB64)
                Dim hHuella As String = System.Text.Encoding.ASCII.GetString(byteHuella)
                If Not IsNothing(hHuella) Then
                    HuellaOut = RequestObj.HuellaB64
                Else
                    HuellaOut = Nothing
                End If
            Else
                HuellaOut = Nothing
            End If
        End If
        Return (Response, HuellaOut)
    End Function

    ''' <summary>
    ''' Posts "{}" with no filter and returns the list parsed from an OK reply. Otherwise it returns
    ''' the empty list created below, with no Count or payload check.
    ''' </summary>
    Public Shared Function GetHuellasVendedor() As (ApiResponse, List(Of Huella))
        Dim Response As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetHuellasVendedor", "{}", Nothing, False)
        Dim RequestHuellas As New List(Of Huella)
        If Response.Resultado = ApiEstado.OK Then
            RequestHuellas = JsonConvert.DeserializeObject(Of List(Of Huella))(Response.ObjetoRes.ToString)
        End If
        Return (Response, RequestHuellas)
    End Function

    ''' <summary>
    ''' Builds its own Basic header with the server name as the user part and the literal text
    ''' "null" as the password. For example, "SRV1" becomes "SRV1:null" and then "Basic
    ''' U1JWMTpudWxs", the same value GetUserPassEncoded(servidor, "null") would produce.
    ''' </summary>
    Public Shared Function GetHuellasUsuarios(servidor As String) As (ApiResponse, List(Of Huella))
        Dim Credenciales As String = servidor + ":null"
        Dim b64Credenciales As String = Convert.ToBase64String(System.Text.ASCIIEncoding.ASCII.GetBytes(Credenciales))
        Dim Response As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetHuellasUsuarios", "{}", "Basic " + b64Credenciales, False)
        Dim RequestHuellas As New List(Of Huella)
        If Response.Resultado = ApiEstado.OK Then
            RequestHuellas = JsonConvert.DeserializeObject(Of List(Of Huella))(Response.ObjetoRes.ToString)
        End If
        Return (Response, RequestHuellas)
    End Function

    ''' <summary>
    ''' There are three outcomes: a blank EmpresaParametrosGeneral when the call is not OK, Nothing
    ''' when it is OK but carries no payload, and the parsed object otherwise.
    ''' </summary>
    Public Shared Function GetParametrosGeneralesPorEmpresa(codEmpresa As Integer) As (ApiResponse, EmpresaParametrosGeneral)
        Dim request = New With {.CodigoEmpresa = codEmpresa}
        Dim Response As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetParametrosGeneralesPorEmpresa", request, Nothing, False)
        Dim requestParametro As New EmpresaParametrosGeneral
        If Response.Resultado = ApiEstado.OK Then
            If Not IsNothing(Response.ObjetoRes) Then
                requestParametro = JsonConvert.DeserializeObject(Of EmpresaParametrosGeneral)(Response.ObjetoRes.ToString)
            Else
                requestParametro = Nothing
            End If
        End If
        Return (Response, requestParametro)
    End Function

    ''' <summary>
    ''' Posts the settings object as the body and returns the raw response without parsing.
    ''' </summary>
    Public Shared Function GuardarEmpresaParametrosGenerales(empresaParametrosGeneral As EmpresaParametrosGeneral) As ApiResponse
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetEmpresaParametrosGenerales", empresaParametrosGeneral, Nothing, False)
    End Function

    ''' <summary>
    ''' The new password and its confirmation are not compared here; both are sent and the service's
    ''' answer decides. On OK the text is a fixed Spanish message; otherwise it is DetalleTexto.
    ''' </summary>
    Public Shared Function CambiarContraseñaUsuario(contraseñaOld$, CodUsuario%, ContraseñaNew$, ContraseñaConfirma$) As (ApiResponse, String)
        Dim Req = New With {.ContraseñaAnterior = contraseñaOld, .CodigoUsuario = CodUsuario, .ContraseñaNueva = ContraseñaNew, .ContraseñaNueva2 = ContraseñaConfirma}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/CambiarContraseñaUsuario", Req, Nothing, False)
        Dim text As String = ""
        If ResApi.Resultado = ApiEstado.OK Then
            text = "Constraseña cambiada correctamente"
        Else
            text = ResApi.DetalleTexto
        End If

        Return (ResApi, text)

    End Function

    ''' <summary>
    ''' Posts CodigoPlan to EliminarPlan. It returns fixed success text on OK and the service's
    ''' DetalleTexto otherwise.
    ''' </summary>
    Public Shared Function EliminarPlan(codPlan As Integer) As (ApiResponse, String)
        Dim req = New With {.CodigoPlan = codPlan}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/EliminarPlan", req, Nothing, False)
        Dim MsgOut$ = ""
        If ResApi.Resultado = ApiEstado.OK Then
            MsgOut = "Plan eliminado correctamente"
        Else
            MsgOut = ResApi.DetalleTexto
        End If
        Return (ResApi, MsgOut)
    End Function

    ''' <summary>
    ''' The codigo argument travels in the field SecAdjuto and the company number in Empresa. There
    ''' is no Count or payload check, so an OK reply returns exactly what was deserialized.
    ''' </summary>
    Public Shared Function GetAdjuntosEmpresa(Optional codigo As Integer = 0, Optional numEmpresa As Integer = 0) As (ApiResponse, List(Of AdjuntosEmpresa))

        Dim req = New With {.SecAdjuto = codigo, .Empresa = numEmpresa}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetAdjuntosEmpresa", req, Nothing, False)
        Dim RequestAdjuntos As New List(Of AdjuntosEmpresa)
        If ResApi.Resultado = ApiEstado.OK Then
            RequestAdjuntos = JsonConvert.DeserializeObject(Of List(Of AdjuntosEmpresa))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestAdjuntos)
    End Function

    ''' <summary>
    ''' Posts the AdjuntosEmpresa as the body and returns the raw response.
    ''' </summary>
    Public Shared Function GuardarAdjunto(adjunto As AdjuntosEmpresa) As ApiResponse
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetAdjunto", adjunto, Nothing, False)

    End Function
    ''' <summary>
    ''' Same three outcomes as GetParametrosGeneralesPorEmpresa: a blank Empresa on failure, Nothing
    ''' for an OK reply without payload, or the parsed Empresa.
    ''' </summary>
    Public Shared Function GetEmpresaPorCodigo(Codigo As Integer) As (ApiResponse, Empresa)
        Dim req = New With {.Codigo = Codigo}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetEmpresaPorCodigo", req, Nothing, False)
        Dim requestEmpresa As New Empresa
        If ResApi.Resultado = ApiEstado.OK Then
            If Not IsNothing(ResApi.ObjetoRes) Then
                requestEmpresa = JsonConvert.DeserializeObject(Of Empresa)(ResApi.ObjetoRes.ToString)
            Else
                requestEmpresa = Nothing
            End If
        End If
        Return (ResApi, requestEmpresa)
    End Function

    ''' <summary>
    ''' Unlike the other delete methods, the message is ResApi.DetalleTexto in both outcomes, so
    ''' even the success text comes from the service.
    ''' </summary>
    Public Shared Function EliminarAdjuntoEmpresa(secuencialAdjunto As Integer) As (ApiResponse, String)
        Dim req = New With {.SecuencialAdjunto = secuencialAdjunto}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/EliminarAdjuntoEmpresa", req, Nothing, False)
        Dim text As String
        If ResApi.Resultado = ApiEstado.OK Then
            text = ResApi.DetalleTexto
        Else
            text = ResApi.DetalleTexto
        End If

        Return (ResApi, text)
    End Function

    Public Shared Function CrearDBRangos(EmpresaActual As Empresa, Opcion%, AñosCrea%, EmpresaDesde%, EmpresaHasta%, RutaBaseDatos$, LlenarDatosIniciales As Boolean _
                                         , Optional CrearAños As Boolean = False) As ApiResponse
        ' One request bundles the company object with the option code, the years value, the
        ' company range EmpresaDesde to EmpresaHasta, the database path and both flags. CrearAños
        ' is sent as False unless the caller passes it.
        Dim req = New With {.Empresa = EmpresaActual, .Opcion = Opcion, .AñosCrea = AñosCrea, .RutaBaseDatos = RutaBaseDatos, .LlenarDatosIniciales = LlenarDatosIniciales, .EmpresaDesde = EmpresaDesde, .EmpresaHasta = EmpresaHasta, .CrearAños = CrearAños}
        ' This is the same temporary timeout change as in GuardarMultiplesRolTransaccion, so keep
        ' the reset in the Finally after the call.
        Api.TimeoutSegundos = -1
        Dim ResApi As ApiResponse
        Try
            ResApi = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/CrearBasesDeDatos", req, Nothing, False)
        Finally
            Api.TimeoutSegundos = 0
        End Try
        ' The raw response is returned unparsed, and the timeout has already been reset by the
        ' Finally above.
        Return ResApi
    End Function

    ''' <summary>
    ''' Posts the company code as Codigo and returns the raw response.
    ''' </summary>
    Public Shared Function EliminarEmpresa(CodigoEmpresa%) As ApiResponse
        Dim req = New With {.Codigo = CodigoEmpresa}
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/EliminarEmpresa", req, Nothing, False)
    End Function


    ''' <summary>
    ''' CodigoOficina defaults to 0 and is sent as Oficina alongside the new date and the Empresa
    ''' code. The reply is returned unparsed.
    ''' </summary>
    Public Shared Function CambiarFechaVentasOficina(FechaNueva As Date, CodigoEmpresa As Integer, Optional CodigoOficina As Integer = 0) As ApiResponse
        Dim req = New With {.FechaNueva = FechaNueva, .Empresa = CodigoEmpresa, .Oficina = CodigoOficina}
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/CambiarFechaVentasOficina", req, Nothing, False)
    End Function

    ''' <summary>
    ''' The postal code is the payload's own ToString, not a JSON parse. It stays an empty string
    ''' when the reply is not OK.
    ''' </summary>
    Public Shared Function GetCodigoPostalPorMunicipio(codigoMunicipio As String) As (ApiResponse, String)
        Dim req = New With {.CodMunicipio = codigoMunicipio}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCodigoPostalPorMunicipio", req, Nothing, False)
        Dim CodigoPostal As String = ""
        If ResApi.Resultado = ApiEstado.OK Then
            CodigoPostal = ResApi.ObjetoRes.ToString
        End If
        Return (ResApi, CodigoPostal)
    End Function

    ''' <summary>
    ''' Same request shape as CambiarFechaBloqueoInventario plus the CambiarFechaBloqueoInventario
    ''' flag, posted to the accounting endpoint. The reply is returned unparsed.
    ''' </summary>
    Public Shared Function CambiarFechaBloqueoContabilidad(FechaNueva As Date, CodigoEmpresa As Integer, cambiarFechaBloqueoInventario As Boolean) As ApiResponse
        Dim req = New With {.FechaNueva = FechaNueva, .Empresa = CodigoEmpresa, .CambiarFechaBloqueoInventario = cambiarFechaBloqueoInventario}
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/CambiarFechaBloqueoContabilidad", req, Nothing, False)
    End Function

    ''' <summary>
    ''' Sends only the new date and the company code and returns the raw response.
    ''' </summary>
    Public Shared Function CambiarFechaBloqueoInventario(FechaNueva As Date, CodigoEmpresa As Integer) As ApiResponse
        Dim req = New With {.FechaNueva = FechaNueva, .Empresa = CodigoEmpresa}
        Return Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/CambiarFechaBloqueoInventario", req, Nothing, False)
    End Function

    ''' <summary>
    ''' The ValidarLicencia argument is sent as ValidaLicencia next to the ClientePeldenix object.
    ''' Success is tested by comparing Resultado with the literal 0 instead of ApiEstado.OK. The
    ''' result is a blank object on failure, Nothing when there is no payload, or the parsed
    ''' ClientePeldenix.
    ''' </summary>
    Public Shared Function GuardarLicenciaPeldenix(ClientePeldenix As ClientePeldenix, Optional ValidarLicencia As Boolean = False) As (ApiResponse, ClientePeldenix)
        Dim req = New With {.ClientePeldenix = ClientePeldenix, .ValidaLicencia = ValidarLicencia}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/SetLicenciaPeldenix", req, Nothing, False)
        Dim ReqUsuario As New ClientePeldenix
        If ResApi.Resultado = 0 Then
            If Not IsNothing(ResApi.ObjetoRes) Then
                ReqUsuario = JsonConvert.DeserializeObject(Of ClientePeldenix)(ResApi.ObjetoRes.ToString)
            Else
                ReqUsuario = Nothing
            End If
        End If
        Return (ResApi, ReqUsuario)
    End Function

    ''' <summary>
    ''' Sends its own Basic header built from fixed service credentials through GetUserPassEncoded,
    ''' not from the logged-in user's. The count is 0 on failure or missing payload and the parsed
    ''' integer otherwise; success is tested against the literal 0.
    ''' </summary>
    Public Shared Function GetCantidadEmpresasLicencia(LicenciaActual$) As (ApiResponse, Integer)
        Dim req = New With {.Licencia = LicenciaActual}
        Dim UserPassB64 As String = "Basic " + GetUserPassEncoded("<USUARIO_SERVICIO>", "<CLAVE_SERVICIO>")
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCantidadEmpresasPorLicencia", req, UserPassB64, False)
        Dim ReqEmpresas% = 0
        If ResApi.Resultado = 0 Then
            If Not IsNothing(ResApi.ObjetoRes) Then
                ReqEmpresas = JsonConvert.DeserializeObject(Of Integer)(ResApi.ObjetoRes.ToString)
            Else
                ReqEmpresas = 0
            End If
        End If
        Return (ResApi, ReqEmpresas)
    End Function

    ''' <summary>
    ''' ReqUsuariosAsignados takes its Integer type from the literal 0. The returned 0 covers a
    ''' failed call, a missing payload and a real zero alike, so Resultado must be checked to tell
    ''' them apart.
    ''' </summary>
    Public Shared Function GetCantidadUsuariosAsignadosEmpresa(Optional Empresa As Integer = 0) As (ApiResponse, Integer)
        Dim req = New With {.Empresa = Empresa}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCantidadUsuarioPorEmpresa", req, Nothing, False)
        Dim ReqUsuariosAsignados = 0
        If ResApi.Resultado = ApiEstado.OK Then
            If Not IsNothing(ResApi.ObjetoRes) Then
                ReqUsuariosAsignados = JsonConvert.DeserializeObject(Of Integer)(ResApi.ObjetoRes.ToString)
            Else
                ReqUsuariosAsignados = 0
            End If
        End If
        Return (ResApi, ReqUsuariosAsignados)
    End Function

    ''' <summary>
    ''' The argument order is transaction, role, product, while the request names them NumRol,
    ''' NumProducto and NumTransaccion. The reply is returned unparsed, so callers deserialize
    ''' ObjetoRes themselves.
    ''' </summary>
    Public Shared Function GetTransaccionesAutorizacion(Optional numTransaccion As Integer = 0, Optional rol As Integer = 0,
                                                        Optional numeroProducto As Integer = 0) As ApiResponse
        Dim req = New With {.NumRol = rol, .NumProducto = numeroProducto, .NumTransaccion = numTransaccion}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetTransaccionesAutorizacion", req, Nothing, False)
        Return ResApi
    End Function

    ''' <summary>
    ''' The object is wrapped in a field named Transaccion before posting, and the raw response is
    ''' returned.
    ''' </summary>
    Public Shared Function GuardarTransaccionesAutorizacion(transaccion As TransaccionesAutorizacion) As ApiResponse
        Dim req = New With {.Transaccion = transaccion}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GuardarTransaccionesAutorizacion", req, Nothing, False)
        Return ResApi
    End Function

    ''' <summary>
    ''' Posts "{}" with no company argument. On OK it parses a list of BelveRo.SesionxUsuario with
    ''' no payload check; otherwise it returns the empty list.
    ''' </summary>
    Public Shared Function GetUsuariosConectosPorEmpresa() As (ApiResponse, List(Of BelveRo.SesionxUsuario))

        Dim lst As New List(Of BelveRo.SesionxUsuario)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetUsuariosConectosPorEmpresa", "{}", Nothing, False)
        If ResApi.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of BelveRo.SesionxUsuario))(ResApi.ObjetoRes.ToString)
        End If

        Return (ResApi, lst)
    End Function

    ''' <summary>
    ''' Same parsing as GetUsuariosConectosPorEmpresa, filtered by NumeroTransaccion.
    ''' </summary>
    Public Shared Function GetUsuariosConectadosPorTransaccion(numTrasaccion As Integer) As (ApiResponse, List(Of BelveRo.SesionxUsuario))

        Dim ReqTransaccion = New With {.NumeroTransaccion = numTrasaccion}
        Dim lst As New List(Of BelveRo.SesionxUsuario)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetUsuariosConectadosPorTransaccion", ReqTransaccion, Nothing, False)
        If ResApi.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of BelveRo.SesionxUsuario))(ResApi.ObjetoRes.ToString)
        End If

        Return (ResApi, lst)
    End Function

    ''' <summary>
    ''' Posts NumeroTransaccion to the GetRolesPorTransaccion endpoint and returns the parsed
    ''' List(Of Rol). The list is empty unless the reply is OK.
    ''' </summary>
    Public Shared Function GetRolesAsignadosATransaccion(numTrasaccion As Integer) As (ApiResponse, List(Of Rol))

        Dim ReqTransaccion = New With {.NumeroTransaccion = numTrasaccion}
        Dim lst As New List(Of Rol)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetRolesPorTransaccion", ReqTransaccion, Nothing, False)
        If ResApi.Resultado = ApiEstado.OK Then
            lst = JsonConvert.DeserializeObject(Of List(Of Rol))(ResApi.ObjetoRes.ToString)
        End If

        Return (ResApi, lst)
    End Function

    ''' <summary>
    ''' Verifica la conexion con PELDENIX Controller
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function VerificarConexionPeldenixController() As (ApiResponse, Boolean)
        ' resOk starts as False. Only an OK reply with a payload that parses to True gives True,
        ' so False covers failure, a missing payload and a real False.
        Dim resOk As Boolean
        Dim resApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/VerificarConexionPeldenixController", "{}", Nothing, False)
        If resApi.Resultado = ApiEstado.OK AndAlso resApi.ObjetoRes IsNot Nothing Then
            resOk = JsonConvert.DeserializeObject(Of Boolean)(resApi.ObjetoRes.ToString)
        End If
        Return (resApi, resOk)
    End Function

    ''' <summary>
    ''' The method shares its name with its element type UsuarioRolClienteEmpresa. All four filters
    ''' default to 0, and a reply without a payload keeps the empty list.
    ''' </summary>
    Public Shared Function UsuarioRolClienteEmpresa(Optional NumEmpresa As Integer = 0, Optional NumOficina As Integer = 0,
                                              Optional NumRol As Integer = 0, Optional Usuario As Integer = 0) As (ApiResponse, List(Of UsuarioRolClienteEmpresa))
        Dim req = New With {.NumEmpresa = NumEmpresa, .NumOficina = NumOficina, .NumRol = NumRol, .Usuario = Usuario}
        Dim lst As New List(Of UsuarioRolClienteEmpresa)
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetUsuarioRolClienteEmpresa", req, Nothing, False)
        If ResApi.Resultado = ApiEstado.OK Then
            If Not IsNothing(ResApi.ObjetoRes) Then
                lst = JsonConvert.DeserializeObject(Of List(Of UsuarioRolClienteEmpresa))(ResApi.ObjetoRes.ToString)
            End If
        End If

        Return (ResApi, lst)
    End Function

    ''' <summary>
    ''' Posts only the year as Año and returns the raw response for the caller to interpret.
    ''' </summary>
    Public Shared Function ValidarExistenciaBaseDatosAño(Año As Integer) As ApiResponse
        Dim req = New With {.Año = Año}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/ValidarExistenciaBaseDatosAño", req, Nothing, False)
        Return ResApi
    End Function

    ''' <summary>
    ''' Wraps the list in a ListaCuentas field and posts it in one request. Unlike GuardarCuenta, it
    ''' does not change Api.TimeoutSegundos.
    ''' </summary>
    Public Shared Function GuardarCuentasMultiple(ListaCuentas As List(Of Cuenta)) As ApiResponse
        Dim req = New With {.ListaCuentas = ListaCuentas}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GuardarCuentasMultiple", req, Nothing, False)
        Return ResApi
    End Function

    ''' <summary>
    ''' Never returns a Nothing license. A missing response, a Resultado other than 0, no payload or
    ''' a JSON null all end as a new ConsultaLicencia with Estado "INACTIVO".
    ''' </summary>
    Public Shared Function GetLicenciaConsulta(codigoLicencia As String) As (ApiResponse, BelveRo.ConsultaLicencia)
        Dim req = New With {.Licencia = codigoLicencia}
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetLicenciaConsulta", req, Nothing, False)

        Dim Licencia As BelveRo.ConsultaLicencia = Nothing
        ' The IsNot Nothing test comes first so that AndAlso skips reading Resultado on a missing
        ' response.
        If ResApi IsNot Nothing AndAlso ResApi.Resultado = 0 AndAlso ResApi.ObjetoRes IsNot Nothing Then
            Licencia = JsonConvert.DeserializeObject(Of BelveRo.ConsultaLicencia)(ResApi.ObjetoRes.ToString)
        End If
        If (Licencia Is Nothing) Then
            Licencia = New BelveRo.ConsultaLicencia With {.Estado = "INACTIVO"}
        End If

        Return (ResApi, Licencia)
    End Function

    'POST: GetCarteraPeldenix
    Public Shared Function GetCarteraPeldenix(año As Integer, tercero As Long) As ApiResponse
        ' Sends the year and the tercero, the latter as a Long. A Nothing reply is turned into an
        ' error response with a fixed message, and a real reply is returned unparsed.
        Dim req = New With {.Año = año, .Tercero = tercero}

        'llamar al metodo del webapi que nos trae la cartera
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCarteraPeldenix", req, Nothing, False)
        If ResApi Is Nothing Then
            Return ApiResponse.CreateErrorResponse("Sin respuesta del servidor")
        Else
            Return ResApi
        End If
    End Function

    ''' <summary>
    ''' The budget catalog methods from here to the end share one shape: an empty "{}" body, and a
    ''' list parsed only when the reply is OK with a payload. Otherwise they return the fresh empty
    ''' list.
    ''' </summary>
    Public Shared Function GetTipoFuentesPresupuesto() As (ApiResponse, List(Of FuenteTipoEP))
        'llamar al metodo del webapi que nos trae todos los tipos de fuentes
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetTipoCatalogoFuentePresupuesto", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestTiposF As New List(Of FuenteTipoEP)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestTiposF = JsonConvert.DeserializeObject(Of List(Of FuenteTipoEP))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestTiposF)
    End Function

    ''' <summary>
    ''' Returns the same FuentesF element type as GetCatalogoFuentesEmpresa below; only the endpoint
    ''' differs.
    ''' </summary>
    Public Shared Function GetCatalogoFuentesPresupuesto() As (ApiResponse, List(Of FuentesF))
        'llamar al metodo del webapi que nos trae el catalogo de fuentes
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCatalogoFuentesPresupuesto", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestFuentesF As New List(Of FuentesF)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestFuentesF = JsonConvert.DeserializeObject(Of List(Of FuentesF))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestFuentesF)
    End Function

    ''' <summary>
    ''' Company variant of the sources catalog. It uses the same List(Of FuentesF) type and the same
    ''' empty-list rule on failure.
    ''' </summary>
    Public Shared Function GetCatalogoFuentesEmpresa() As (ApiResponse, List(Of FuentesF))
        'llamar al metodo del webapi que nos trae el catalogo de fuentes de la empresa
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetCatalogoFuentesEmpresa", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestFuentesF As New List(Of FuentesF)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestFuentesF = JsonConvert.DeserializeObject(Of List(Of FuentesF))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestFuentesF)
    End Function

    ''' <summary>
    ''' Returns ResPto rows from GetResolucionesPresupuestales, or an empty list when the reply is
    ''' not OK or has no payload.
    ''' </summary>
    Public Shared Function GetResolucionesPresupuestales() As (ApiResponse, List(Of ResPto))
        'llamar al metodo del webapi que nos trae todas las resoluciones presupuestales
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetResolucionesPresupuestales", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestRP As New List(Of ResPto)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestRP = JsonConvert.DeserializeObject(Of List(Of ResPto))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestRP)
    End Function

    ''' <summary>
    ''' Returns TipoPTO rows from GetTiposPresupuesto, using the shared empty-body, empty-list
    ''' pattern.
    ''' </summary>
    Public Shared Function GetTiposPresupuesto() As (ApiResponse, List(Of TipoPTO))
        'llamar al metodo del webapi que nos trae los tipos de presupuesto
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetTiposPresupuesto", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestTPto As New List(Of TipoPTO)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestTPto = JsonConvert.DeserializeObject(Of List(Of TipoPTO))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestTPto)
    End Function

    ''' <summary>
    ''' The local name RequestTPto is reused from GetTiposPresupuesto, but the element type here is
    ''' TipoCatPT.
    ''' </summary>
    Public Shared Function GetTipoCatalogoPresupuesto() As (ApiResponse, List(Of TipoCatPT))
        'llamar al metodo del webapi que nos trae los tipos de catalogo presupuestales
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetTipoCatalogoPresupuesto", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestTPto As New List(Of TipoCatPT)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestTPto = JsonConvert.DeserializeObject(Of List(Of TipoCatPT))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestTPto)
    End Function

    ''' <summary>
    ''' Returns SectorPresupuestal rows, or an empty list when the call fails or carries no payload.
    ''' </summary>
    Public Shared Function GetSectorPresupuestal() As (ApiResponse, List(Of SectorPresupuestal))
        'llamar al metodo del webapi que nos trae los sectores presupuestales
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetSectorPresupuestal", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestSP As New List(Of SectorPresupuestal)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestSP = JsonConvert.DeserializeObject(Of List(Of SectorPresupuestal))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestSP)
    End Function

    ''' <summary>
    ''' Returns SeccionPresupuestal rows with the same empty-list rule.
    ''' </summary>
    Public Shared Function GetSeccionPresupuestal() As (ApiResponse, List(Of SeccionPresupuestal))
        'llamar al metodo del webapi que nos trae las secciones presupuestales
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetSeccionPresupuestal", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestSP As New List(Of SeccionPresupuestal)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestSP = JsonConvert.DeserializeObject(Of List(Of SeccionPresupuestal))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestSP)
    End Function

    ''' <summary>
    ''' Returns SituacionFondos rows from GetSituacionFondos with the shared empty-list rule.
    ''' </summary>
    Public Shared Function GetSituacionFondos() As (ApiResponse, List(Of SituacionFondos))
        'llamar al metodo del webapi que nos trae las situaciones de fondos
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetSituacionFondos", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestSF As New List(Of SituacionFondos)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestSF = JsonConvert.DeserializeObject(Of List(Of SituacionFondos))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestSF)
    End Function

    ''' <summary>
    ''' Returns SeccionPresupuestalImportar rows, a type separate from SeccionPresupuestal, with the
    ''' same empty-body request and empty-list default.
    ''' </summary>
    Public Shared Function GetSeccionesPresupuestalesImportar() As (ApiResponse, List(Of SeccionPresupuestalImportar))
        'llamar al metodo del webapi que nos trae las secciones presupuestales a importar
        Dim ResApi As ApiResponse = Api.ApiPOST("/Seguridad/ApiSeguridad.asmx/GetSeccionesPresupuestalesImportar", "{}", Nothing, False)

        'analizamos la respuesta
        Dim RequestSP As New List(Of SeccionPresupuestalImportar)
        If ResApi.Resultado = ApiEstado.OK AndAlso Not IsNothing(ResApi.ObjetoRes) Then
            RequestSP = JsonConvert.DeserializeObject(Of List(Of SeccionPresupuestalImportar))(ResApi.ObjetoRes.ToString)
        End If
        Return (ResApi, RequestSP)
    End Function

End Class
End Namespace
