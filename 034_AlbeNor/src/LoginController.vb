Imports Newtonsoft.Json
Imports System.Windows
Imports VelraRo

Public Class LoginController
    ' ---------------------------------------------------------------------------
    ' Detalle : Orquesta la secuencia de acceso a SAMIT. Al iniciar migra primero
    '           el registro al esquema estructurado vigente. Antes de abrir la
    '           ventana de conexion intenta el ingreso automatico: si el equipo
    '           conserva credenciales y no hay omision, ingresa sin solicitar
    '           servidor ni parametros.
    ' ---------------------------------------------------------------------------
    Public Shared Function EjecutarLogin(formParent As Object) As ResponseToken
        ' Runs first so the auto-login check below reads the record after migration; any failure
        ' is swallowed, so login continues either way.
        MigrarRegistroAnterior()

        ' Nothing here means auto-login is disabled, has no stored credentials, or its window
        ' closed without a token, so the manual windows follow.
        Dim tokenAuto As ResponseToken = EjecutarIngresoAutomatico(formParent)
        If Not IsNothing(tokenAuto) Then Return tokenAuto

        Dim responseFormConexion As Object = PeldenixVentana.Mostrar(New frmConexionLogin(), "Conexion SAMIT", formParent, 0, 500, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        ' Nothing from the connection window means it was closed without a choice, so the whole
        ' login returns Nothing.
        If IsNothing(responseFormConexion) Then Return Nothing

        ' This object only supplies a shape: DeserializeAnonymousType builds a new instance from
        ' the window's JSON, so these field names must match that JSON's keys.
        Dim anonimo = New With {.parametros = New ResponseParametros, .servidor = "", .instancia = "", .usuario = "", .clave = ""}
        Dim responseConexion = JsonConvert.DeserializeAnonymousType(responseFormConexion.ToString, anonimo)

        ' The parameters window receives the connection choices and opens over the main screen
        ' rather than formParent.
        Dim responseFormParametros = PeldenixVentana.Mostrar(New frmConexionParams With {
                                                       .ParametrosActual = responseConexion.parametros,
                                                       .Servidor = responseConexion.servidor,
                                                       .Instancia = responseConexion.instancia,
                                                       .Usuario = responseConexion.usuario,
                                                       .Clave = responseConexion.clave},
                                                       "Conexion SAMIT", Parametros.PantallaPrincipal, 0, 0, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        If IsNothing(responseFormParametros) Then Return Nothing

        ' Any result that is not a ResponseToken counts as a failed login.
        Dim tokken = TryCast(responseFormParametros, ResponseToken)
        If tokken Is Nothing Then Return Nothing

        ' Global session values are set only once a valid token exists.
        AplicarDatosSesion(tokken, responseConexion.servidor, responseConexion.instancia, responseConexion.parametros)
        Return tokken
    End Function

    Private Shared Function EjecutarIngresoAutomatico(formParent As Object) As ResponseToken
        ' Both checks must pass: an active record is not enough without a stored user and
        ' password.
        If Not AutoIngreso.Habilitado() OrElse Not AutoIngreso.HayCredenciales() Then Return Nothing

        Dim ventana As New frmIngresoAutomatico()

        Dim responseFormAuto = PeldenixVentana.Mostrar(ventana, "Conexion SAMIT", formParent, 170, 420, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        Dim tokken = TryCast(responseFormAuto, ResponseToken)
        If tokken Is Nothing Then Return Nothing

        ' On this path there is no connection window, so server, instance and parameters are read
        ' from the auto-login window after it closes.
        AplicarDatosSesion(tokken, ventana.Servidor, ventana.Instancia, ventana.Parametros)
        Return tokken
    End Function

    ' El migrador retorna antes de tocar el registro si no encuentra nada
    Private Shared Sub MigrarRegistroAnterior()
        Try
            RegistroWindows.Inicio.MigrarDesdeSeccionComun()
            RegistroWindows.IngresoAutomatico.BorrarDatosAnteriores()
        Catch
        End Try
    End Sub

    Private Shared Sub AplicarDatosSesion(token As ResponseToken,
                                          servidor As String,
                                          instancia As String,
                                          parametrosConexion As ResponseParametros)
        Try
            ' Example: servidor "SRV" and instancia "SQL" give "SRV\SQL"; a blank instancia gives
            ' "SRV"; when both are blank, token.Servidor is used.
            If Not String.IsNullOrWhiteSpace(servidor) OrElse Not String.IsNullOrWhiteSpace(instancia) Then
                Parametros.ServidorBaseDatos = If(String.IsNullOrWhiteSpace(instancia), servidor, servidor & "\" & instancia)
            Else
                Parametros.ServidorBaseDatos = token.Servidor
            End If

            Parametros.TokenApi = token.Token
            Parametros.EmpresaIngreso = token.Empresa
            Parametros.OficinaIngreso = token.Oficina
            Parametros.RolIngreso = token.Rol
            Parametros.FechaTrabajo = token.FechaTrabajo
            Parametros.UsuarioIngreso = token.Usuario
            Parametros.ListaTransacciones = token.Transacciones
            Parametros.InstanciaGuid = token.InstanciaGuid
            Parametros.EmpresaGuid = token.EmpresaGuid
            Parametros.EmpresaCod = token.EmpresaCod

            ' Token modules take precedence, and parametrosConexion is read only when
            ' token.Modulos is Nothing.
            If Not IsNothing(token.Modulos) Then
                Parametros.ConfiguracionLicencia.Modulos = token.Modulos
            Else
                Parametros.ConfiguracionLicencia.Modulos = parametrosConexion.Modulos
            End If
        Catch ex As Exception
            ' A failure shows the message and leaves the remaining fields unassigned, yet the
            ' caller still returns the token.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
