' Asks for authorization to run a transaction. On load it shows the transaction's number and name
' and subscribes to the socket's authorization-response event. Accept registers the request
' through the API, sends its sequence number over the socket to UsuariosDisponibles, and shows a
' waiting notice. The first response that arrives unsubscribes the handler, notifies the user and
' closes the popup with True or False. Cancel unsubscribes and closes with False.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports VelraRo
Imports BelneLio

Public Class frmPopUpPedirAutorizacion

    Public Property Transaccion As TransaccionesAutorizacion
    Public Property UsuariosDisponibles As String
    ''' <summary>
    ''' Loaded can fire more than once, so this flag keeps the socket handler from being added
    ''' twice.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Set once a response has been handled, so any further response events are ignored.
    ''' </summary>
    Private cargoAlerta As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            txbCodigoTransaccion.ValordelControl = Transaccion.NumeroTransaccion
            txbNombreTransaccion.ValordelControl = Transaccion.Nombre
            AddHandler VelraRo.SocketSolicitaTransaccion.RecibeRespuestaAutorizacion, AddressOf RevisarRespuestaAutorizacion
            cargoForm = True
        End If
    End Sub

    Private Sub RevisarRespuestaAutorizacion(sender As Object, mensaje As String)
        If cargoAlerta Then Return
        RemoveHandler VelraRo.SocketSolicitaTransaccion.RecibeRespuestaAutorizacion, AddressOf RevisarRespuestaAutorizacion
        ' Only the exact string "True" counts as authorized, so "true" or an empty message is
        ' treated as rejected.
        Dim replica As Boolean = mensaje = "True"
        Dim strReplica As String = If(replica, "autorizada", "rechazada")
        ' The socket event may be raised off the UI thread, so the notification and the close are
        ' marshalled to the dispatcher.
        Dispatcher.Invoke(Sub()
                              PeldenixNotificacion.Mostrar($"Solicitud de Transacción {strReplica}", "Respuesta de Solicitud", 5, Nothing, Brushes.DarkRed, TipoNotificacion.NoAplica, Nothing, False)
                              PeldenixVentana.Cerrar(replica, Me)
                          End Sub)
        cargoAlerta = True
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Unsubscribing before closing stops a late response from trying to close a popup that is
        ' already gone.
        RemoveHandler VelraRo.SocketSolicitaTransaccion.RecibeRespuestaAutorizacion, AddressOf RevisarRespuestaAutorizacion
        PeldenixVentana.Cerrar(False, Me)
    End Sub

    Private Async Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim datosSolicitud = GetDatosSolicitud()
        PeldenixCargando.SetCargando(Me, "Enviando solicitud")
        ' The API call runs on the thread pool. Item1 holds the call status, and Item2 holds the
        ' stored request whose Secuencial is broadcast.
        Dim resultado = Await Task.Run(Function() ApiGeneral.EnviarSolicitudTransaccion(datosSolicitud))
        If resultado.Item1.Resultado = ApiEstado.Ok Then
            PeldenixCargando.SetCargando(Me, "Enviando solicitud")
            Await Task.Run(Function() SocketSolicitaTransaccion.EnviarMensajeAsync(UsuariosDisponibles, resultado.Item2.Secuencial))
            PeldenixCargando.RemoveCargando(Me)
            AdvertenciaAutorizacion()
        Else
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Function GetDatosSolicitud() As SolicitaPermisoTransaccion
        ' The request is built from the logged-in user, their terminal and the current time, with
        ' Estado fixed to "P".
        Dim sol As New SolicitaPermisoTransaccion With {.CodigoUsuario = Parametros.UsuarioIngreso.NumUsuario, .FechaSolicitud = DateTime.Now, .NumeroTransaccion = Transaccion.NumeroTransaccion, .Terminal = Parametros.UsuarioIngreso.Terminal}
        sol.Observacion = txbObservacion.Text
        sol.Estado = "P"
        Return sol
    End Function

    ''' <summary>
    ''' This only informs the user. The popup stays open until RevisarRespuestaAutorizacion receives
    ''' a reply.
    ''' </summary>
    Public Sub AdvertenciaAutorizacion()
        PeldenixNotificacion.Mostrar("En espera de aprobación", "Mensaje", 5, Nothing, Brushes.DarkRed, TipoNotificacion.NoAplica, Nothing, False)
    End Sub

End Class
