' Shows one transaction permission request in a pop-up and lets the signed-in user authorize or
' reject it. The request is either taken from DatosTransaccionAutorizar when the caller set it, or
' fetched by SecuencialSolicitud, and is then copied into the form fields. Either button records
' the current user as authorizer and stores the new state through ApiGeneral. On success the
' requesting user is notified over the socket and the pop-up closes; on failure the edits are
' rolled back and it stays open.
Imports VelraRo
Imports BelneLio
Imports System.Windows
Imports System.Windows.Controls

Public Class frmPopUpAutorizaTransaccion
    Public Property DatosTransaccionAutorizar As SolicitaPermisoTransaccion
    Public Property SecuencialSolicitud As Integer

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarDatosAsync()
    End Sub

    Private Sub CargarInformacionEnFormulario()
        txbCodigoTransaccion.ValordelControl = DatosTransaccionAutorizar.NumeroTransaccion
        txbNombreTransaccion.ValordelControl = DatosTransaccionAutorizar.Descripcion
        txbCodigoUsuario.ValordelControl = DatosTransaccionAutorizar.CodigoUsuario
        txbNombreUsuario.ValordelControl = DatosTransaccionAutorizar.NombreUsuario
        txbCodigoUsuarioAutoriza.ValordelControl = DatosTransaccionAutorizar.CodigoUsuarioAutoriza
        txbNombreUsuarioAutoriza.ValordelControl = DatosTransaccionAutorizar.NombreUsuarioAutoriza
        txbComentario.ValordelControl = DatosTransaccionAutorizar.Observacion
        txbFechaSolicitud.ValordelControl = DatosTransaccionAutorizar.FechaSolicitud
        txbTerminal.ValordelControl = DatosTransaccionAutorizar.Terminal
        txbEstado.ValordelControl = DatosTransaccionAutorizar.EstadoTexto

        ' Requests in state R, A or C can no longer be answered, so both buttons are disabled. A
        ' and R are the states this pop-up itself writes for authorize and reject.
        If DatosTransaccionAutorizar.Estado = "R" Or DatosTransaccionAutorizar.Estado = "A" Or DatosTransaccionAutorizar.Estado = "C" Then
            btnAutorizar.IsEnabled = False
            btnRechazar.IsEnabled = False
        End If
    End Sub

#Region "Eventos"
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(False, Me)
    End Sub

    Private Sub BtnAutorizar_Click(sender As Object, e As RoutedEventArgs)
        ' The string "True" or "False" is mapped to the stored state and is also forwarded
        ' unchanged to the requesting user.
        EnviarRespuesta("True")
    End Sub

    Private Sub BtnRechazar_Click(sender As Object, e As RoutedEventArgs)
        EnviarRespuesta("False")
    End Sub
#End Region

#Region "Metodos"
    Private Function GetDatosNuevosTransaccion(respuesta As String) As SolicitaPermisoTransaccion
        Dim dato = DatosTransaccionAutorizar
        dato.CodigoUsuarioAutoriza = Parametros.ParametrosIngreso.Codigo
        dato.NombreUsuarioAutoriza = Parametros.ParametrosIngreso.Nombre
        ' Any answer other than exactly "True" becomes R, so "False" records a rejection.
        dato.Estado = If(respuesta = "True", "A", "R")
        Return dato
    End Function

    Private Async Sub CargarDatosAsync()
        ' When the caller already set the request, the API call is skipped, so SecuencialSolicitud
        ' is only used when DatosTransaccionAutorizar is Nothing.
        If DatosTransaccionAutorizar IsNot Nothing Then
            Call CargarInformacionEnFormulario()
            Return
        End If

        Dim resultado = Await Task.Run(Function()
                                           Return ApiGeneral.GetSolicitudesTransaccion(SecuencialSolicitud)
                                       End Function)

        If resultado.Item1.Resultado <> ApiEstado.OK Then
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error", MessageBoxButton.OK)
            Return
        End If

        ' On an error or an empty result the form stays blank and the buttons stay enabled. Only
        ' the first returned record is shown.
        If resultado.Item2.Count = 0 Then
            PeldenixMensaje.Mostrar("No se encontro registros", "Error", MessageBoxButton.OK)
            Return
        End If

        DatosTransaccionAutorizar = resultado.Item2(0)
        Call CargarInformacionEnFormulario()
    End Sub

    Public Async Sub EnviarRespuesta(respuesta As String)
        PeldenixCargando.SetCargando(Me, "Enviando Respuesta")

        ' The state and authorizer fields are saved before GetDatosNuevosTransaccion overwrites
        ' them, so a failed save can put them back.
        Dim estadoAnterior = DatosTransaccionAutorizar.Estado
        Dim codigoAutorizaAnterior = DatosTransaccionAutorizar.CodigoUsuarioAutoriza
        Dim nombreAutorizaAnterior = DatosTransaccionAutorizar.NombreUsuarioAutoriza
        Dim datosNuevos = GetDatosNuevosTransaccion(respuesta)
        Dim result = Await Task.Run(Function()
                                        Return ApiGeneral.SetRespuestaSolicitudTransaccion(datosNuevos)
                                    End Function)

        If result.Resultado = ApiEstado.OK Then
            ' The requester is told the answer only after the server has stored it.
            Await SocketSolicitaTransaccion.EnviaRespuestaTransaccionAsync(DatosTransaccionAutorizar.CodigoUsuario, respuesta)
        Else
            DatosTransaccionAutorizar.Estado = estadoAnterior
            DatosTransaccionAutorizar.CodigoUsuarioAutoriza = codigoAutorizaAnterior
            DatosTransaccionAutorizar.NombreUsuarioAutoriza = nombreAutorizaAnterior
            ' On failure the loading indicator is removed before the message is shown, and the
            ' still-open pop-up lets the user try again.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(result.DetalleTexto(), "Error", MessageBoxButton.OK)
            Return
        End If

        ' The pop-up closes once the answer is stored.
        PeldenixCargando.RemoveCargando(Me)
        PeldenixVentana.Cerrar(False, Me)
    End Sub
#End Region

End Class
