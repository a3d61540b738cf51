' Handles session changes for the main form: the work date, the office, the sales date, system
' parameters and closing the window. Each change opens a dialog, writes the choice into the shared
' Parametros session data and then calls RenovarToken. RenovarToken closes the server session and
' authenticates again with the stored login and session data, then refreshes the token, office,
' work date and lock dates. When reauthentication fails, work date and office changes put back the
' previous session values. A work date in a new year also stops local sync, validates database
' fields, resets local data and loads the tables again from the server.
Imports VelraRo
Imports ZalvaBex
Imports BelneLio

Partial Public Class frmPrincipal
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Lets the user pick a new work date, starting from the current Parametros.FechaTrabajo; a
    ''' Nothing result from the dialog ends the method with nothing changed.
    ''' </summary>
    Public Async Sub CambioFechaTrabajo()
        If Conectado = True Then
            Dim Respuesta = PeldenixVentana.Mostrar(New frmCambioFecha() With {.FechaActual = Parametros.FechaTrabajo}, "Fecha de Trabajo", Me, 0, 0, False, False, 0, Windows.SizeToContent.Manual, 0, 0, 0)
            If IsNothing(Respuesta) = False Then
                Dim fecha As Date = Respuesta
                ' The previous date is kept for two reasons: to detect a change of year, and to
                ' restore the session data if reauthentication fails.
                Dim fechaanterior As Date = Parametros.DatosSesionToken.FechaTrabajo
                ' Set before RenovarToken because AutenticarConServidor sends DatosSesionToken to
                ' the server, and that is how the new date reaches the session.
                Parametros.DatosSesionToken.FechaTrabajo = fecha
                PeldenixCargando.SetCargando(Me, "Cambiando Fecha Trabajo")
                Dim resp = Await RenovarToken()
                PeldenixCargando.RemoveCargando(Me)
                If resp.Resultado = ApiEstado.OK Then
                    MostrarDatosIngreso(True)
                    ' Only a change of year reloads data; moving the date within the same year
                    ' skips this block and only notifies the related reports.
                    If (fecha.Year <> fechaanterior.Year) Then
                        Dim respv As ApiResponse
                        ' Local sync is stopped before validation and the clearing of local data;
                        ' DetenerSicronizacion is set back to False just before the tables are
                        ' queried again.
                        Await DetenerSincronizacionLocal()
                        PeldenixCargando.SetCargando(Me, $"Validando Campos Base de Datos ({fecha.Year})...")
                        respv = Await Task.Run(Function()
                                                   Return ApiGeneral.ValidarCampos(False)
                                               End Function)
                        ' A failed field validation shows the error and the table-version popup,
                        ' but the reload still continues.
                        If respv.Estado <> "OK" Then
                            PeldenixMensaje.Mostrar(respv.DetalleTexto(), "Error Validando Campos", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                            PeldenixVentana.Mostrar(New frmPopUpVersionTablas With {.mostrarTablasError = True}, "Version de Tablas", Me, 600, 900, False, False, 0, Windows.SizeToContent.Manual, 0, 0, 0)
                        End If
                        ' Local data is renewed and the lists are cleared before the full table
                        ' query refills them.
                        RenovarDatosLocales()
                        LimpiarListasLocales()
                        PeldenixCargando.SetText("Sincronizando Datos desde el Servidor...", Me)
                        PeldenixModulo.DetenerSicronizacion = False
                        Await Task.Run(Function()
                                           Return PeldenixModulo.ConsultarTablas(Nothing, False, True, Nothing)
                                       End Function)
                        PeldenixCargando.RemoveCargando(Me)
                    End If
                    ' Raised after every successful work-date change, whether or not the year
                    ' changed.
                    Observable.Notify(TiposEventosObservables.CargarReportesRelacionados)
                Else
                    ' Only the session data is restored here; the server session was already
                    ' closed inside RenovarToken.
                    Parametros.DatosSesionToken.FechaTrabajo = fechaanterior
                    PeldenixMensaje.Mostrar(resp.DetalleTexto(), "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Changes the office of the session (Ctrl+O, security menu): the chosen office goes into the
    ''' session token data and the session is authenticated again, as for the work date.
    ''' </summary>
    Public Async Sub CambioOficina()
        If Conectado = True Then
            Dim Respuesta = PeldenixVentana.Mostrar(New frmCambioOficina(), "Cambio de Oficina", Me, 0, 0, False, False, 0, Windows.SizeToContent.Manual, 0, 0, 0)
            If IsNothing(Respuesta) = False Then
                Dim oficina As VelraRo.ResponseParamOficina = Respuesta
                ' Both the office code and its Guid are saved, so a failed renewal restores them
                ' as a pair.
                Dim oficinaAnterior = Parametros.DatosSesionToken.Oficina
                Dim guidOficinaAnterior = Parametros.DatosSesionToken.GuidOficina
                Parametros.DatosSesionToken.Oficina = oficina.Codigo
                Parametros.DatosSesionToken.GuidOficina = oficina.Guid
                PeldenixCargando.SetCargando(Me, "Cambiando Oficina")
                Dim resp = Await RenovarToken()
                PeldenixCargando.RemoveCargando(Me)
                If resp.Resultado = ApiEstado.OK Then
                    MostrarDatosIngreso(True)
                    ' Unlike a work-date change, a successful office change notifies
                    ' ActualizarTodos rather than only the reports.
                    Observable.Notify(TiposEventosObservables.ActualizarTodos)
                Else
                    Parametros.DatosSesionToken.Oficina = oficinaAnterior
                    Parametros.DatosSesionToken.GuidOficina = guidOficinaAnterior
                    PeldenixMensaje.Mostrar(resp.DetalleTexto(), "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Changes the sales date on the server first and then renews the token, so the session
    ''' reflects the new date.
    ''' </summary>
    Public Async Sub CambioFechaVentas()
        If Conectado = True Then
            Dim Respuesta = PeldenixVentana.Mostrar(New frmCambioFecha() With {.FechaActual = Parametros.OficinaIngreso.FechaVentas}, "Fecha de Ventas", Me, 0, 0, False, False, 0, Windows.SizeToContent.Manual, 0, 0, 0)
            If IsNothing(Respuesta) = False Then
                Dim fecha As Date = Respuesta
                Dim oficinaSelect As Integer = 0
                ' When CtrlFecVentasFecServ is set, the date picked in the dialog is discarded and
                ' the current machine date is sent instead.
                If Parametros.EmpresaIngreso.EmpresaParametrosGenerales.CtrlFecVentasFecServ = True Then
                    fecha = Date.Now
                End If
                ' oficinaSelect stays 0 when CtrlFecVentasEmpresa is True; otherwise the current
                ' office code is sent.
                If Parametros.EmpresaIngreso.EmpresaParametrosGenerales.CtrlFecVentasEmpresa = False Then
                    oficinaSelect = Parametros.OficinaIngreso.Codigo
                End If
                PeldenixCargando.SetCargando(Me, "Cambiando Fecha de Ventas")
                Dim resp = Await Task.Run(Function()
                                              Return Seguridad.Seguridad.CambiarFechaVentasOficina(fecha, Parametros.EmpresaIngreso.Codigo, oficinaSelect)
                                          End Function)
                PeldenixCargando.RemoveCargando(Me)
                ' No session values were changed before this call, so a failure only shows the
                ' error and has nothing to restore.
                If resp.Resultado = ApiEstado.OK Then
                    PeldenixCargando.SetCargando(Me, "Renovando Token")
                    Dim resp2 = Await RenovarToken()
                    PeldenixCargando.RemoveCargando(Me)
                    ' On success MostrarDatosIngreso is not called here, unlike the other changes;
                    ' only a failed renewal is reported.
                    If resp2.Resultado <> ApiEstado.OK Then
                        PeldenixMensaje.Mostrar(resp2.DetalleTexto(), "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                    End If
                Else
                    PeldenixMensaje.Mostrar(resp.DetalleTexto(), "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any non-Nothing dialog result triggers a token renewal; the result's content is not read.
    ''' </summary>
    Public Async Sub ParametrosdelSistema()
        If Conectado = True Then
            Dim Respuesta = PeldenixVentana.Mostrar(New frmSistemaParams(), "Parametros Generales del Sistema", Me, 380, 700, False, False, 0, Windows.SizeToContent.Manual, 0, 0, 0)
            If IsNothing(Respuesta) = True Then
                Exit Sub
            Else
                Dim resp = Await RenovarToken()
                If resp.Resultado = ApiEstado.OK Then
                    MostrarDatosIngreso(True)
                Else
                    PeldenixMensaje.Mostrar(resp.DetalleTexto(), "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reautentica el Usuario con el servidor para renovar su toke la informacion del usuario
    ''' </summary>
    Public Shared Async Function RenovarToken() As Task(Of ApiResponse)
        ' The connected flag is cleared during reauthentication and set back to True afterwards,
        ' whether or not it succeeded.
        PeldenixModulo.conectado = False
        ' The result of closing the session is not checked; authentication runs regardless.
        Await Task.Run(Function()
                           Return Seguridad.Seguridad.CerrarSesion()
                       End Function)
        Dim Resp = Await Task.Run(Function()
                                      ' Uses the stored login and password together with
                                      ' DatosSesionToken as callers have just modified it.
                                      Return Seguridad.Seguridad.AutenticarConServidor(Parametros.UsuarioIngreso.Login, Parametros.UsuarioIngreso.Clave, Parametros.DatosSesionToken)
                                  End Function)
        ' Item1 carries the status and Item2 the new session data; the Parametros values are
        ' replaced only on OK and are left as they were on failure.
        If Resp.Item1.Resultado = ApiEstado.OK Then
            Parametros.TokenApi = Resp.Item2.Token
            Parametros.OficinaIngreso = Resp.Item2.Oficina
            Parametros.FechaTrabajo = Resp.Item2.FechaTrabajo
            Parametros.EmpresaIngreso.FechaBloqueoContabilidad = Resp.Item2.Empresa.FechaBloqueoContabilidad
            Parametros.EmpresaIngreso.FechaBloqueoInventario = Resp.Item2.Empresa.FechaBloqueoInventario
            ' A session flagged with CierreDefinitivo also triggers the closing warning after the
            ' values are refreshed.
            If Resp.Item2.CierreDefinitivo Then AdvertenciaCierre()
        End If
        PeldenixModulo.conectado = True
        Return Resp.Item1
    End Function

    ''' <summary>
    ''' When connected, asks for confirmation and closes the server session before closing the
    ''' window; when not connected, the window closes at once. Any exception is shown as an error
    ''' message.
    ''' </summary>
    Public Async Sub CerrarVentana()
        Try
            If Conectado = True Then
                If PeldenixMensaje.Mostrar("¿Seguro que desea salir?", "Confirmacion", Windows.MessageBoxButton.YesNo, Windows.MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then
                    Dim resp = Await Task.Run(Function() Seguridad.Seguridad.CerrarSesion())
                    VentanaActual.Close()
                End If
            Else
                VentanaActual.Close()
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)
        End Try
    End Sub
End Class
