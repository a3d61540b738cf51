Imports System.Net.WebSockets
Imports System.Text
Imports System.Threading

''' <summary>
''' En el caso de que el servidor se reinicie o se detenga, se debe iniciar una conexión con el websocket 
''' desde el que solicita una transacción, de lo contrario no podrá recibir las respuestas asíncronas,
''' si se cambia algo en este metodo se debe cambiar en el SocketController del servidor con su método 
''' ConectarSolicitante
''' </summary>
''' <chanceDeError>Esta funcionalidad tiene la posibilidad de ser redundante y con fallos, por esta razón los dias 
''' lunes se debe reiniciar IIS</chanceDeError>
Public Class SocketSolicitaTransaccion

    ' Instancia estática de ClientWebSocket
    Public Shared clientWebSocket As ClientWebSocket = New ClientWebSocket()

    Public Shared Property MessageReceivedFlag As Boolean

    Public Shared Event RecibeMensajeAutorizacion As EventHandler(Of String)
    Public Shared Event RecibeRespuestaAutorizacion As EventHandler(Of String)

    Public Shared Property UsuarioIngresa As String

    Public Shared Function IniciarConexion() As Boolean
        Dim Consulta = ConnectWebSocketAsync($"{If(Api.HttpUrlServidor.StartsWith("https://", StringComparison.OrdinalIgnoreCase), "wss", "ws")}://{Api.UrlServidor}/Seguridad/SocketController.ashx")
        ' ConnectWebSocketAsync catches every exception, so Wait returns normally and the result
        ' is True only when the socket ended up open.
        Consulta.Wait()
        Return clientWebSocket.State = WebSocketState.Open
    End Function

    Public Shared Sub VerificaConexionWebSocket()

        If clientWebSocket Is Nothing OrElse clientWebSocket.State <> WebSocketState.Open Then
            If clientWebSocket IsNot Nothing Then clientWebSocket.Dispose()
            clientWebSocket = New ClientWebSocket()
            IniciarConexion()
        End If

    End Sub

    Public Shared Sub CerrarConexion()
        Call CloseWebSocketAsync()
    End Sub

    Private Shared Async Function ConnectWebSocketAsync(uri As String) As Task
        Try
            MessageReceivedFlag = False
            Await clientWebSocket.ConnectAsync(New Uri(uri), CancellationToken.None)
            ' The identifier is the first frame sent, before any message is received.
            Await EnviarIdentificadorAsync(UsuarioIngresa)
            ' The receive loop is started without being awaited, so the connection call finishes
            ' once the connect and identifier steps are done.
            Task.Run(AddressOf RecibeMensajeAutorizacionAsync)
        Catch ex As Exception
        End Try
    End Function

    Public Shared Async Function EnviarIdentificadorAsync(identificador As String) As Task
        Try
            ' Right after ConnectAsync the state is Open, so this check does not start another
            ' connection.
            VerificaConexionWebSocket()
            Dim identificadorBytes As Byte() = Encoding.UTF8.GetBytes(identificador)
            Dim identificadorSegment = New ArraySegment(Of Byte)(identificadorBytes)
            Await clientWebSocket.SendAsync(identificadorSegment, WebSocketMessageType.Text, True, CancellationToken.None)
        Catch ex As Exception
            ' Closing replaces the socket with a fresh instance, so the next check reconnects.
            CerrarConexion()
        End Try
    End Function

    Public Shared Async Function EnviarMensajeAsync(listaClientes As String, message As String) As Task
        Try
            VerificaConexionWebSocket()
            ' The frame is the recipient list and the message joined by a bar, e.g. "A" and "ok"
            ' give "A|ok".
            Dim mensaje = $"{listaClientes}|{message}"
            Dim messageBytes As Byte() = Encoding.UTF8.GetBytes(mensaje)
            Dim messageSegment = New ArraySegment(Of Byte)(messageBytes)

            Await clientWebSocket.SendAsync(messageSegment, WebSocketMessageType.Text, True, CancellationToken.None)
        Catch ex As Exception
            CerrarConexion()
        End Try
    End Function

    Public Shared Async Function RecibeMensajeAutorizacionAsync() As Task(Of Boolean)
        ' A bound of 1024 allocates 1025 bytes, and the receives are gathered until
        ' EndOfMessage before decoding.
        Dim buffer As Byte() = New Byte(1024) {}
        Dim acumulado As New System.IO.MemoryStream()
        Dim respuesta As Boolean

        Try
            While clientWebSocket.State = WebSocketState.Open

                Dim resultado As WebSocketReceiveResult
                'Aqui Cuando se cierra el servidor, se da error al no poder conectar de nuevo con servidor
                resultado = Await clientWebSocket.ReceiveAsync(New ArraySegment(Of Byte)(buffer), CancellationToken.None)

                If resultado.MessageType = WebSocketMessageType.Close Then
                    ' Replying to the server's close leaves the state not Open, which ends the
                    ' loop.
                    Await clientWebSocket.CloseAsync(WebSocketCloseStatus.NormalClosure, String.Empty, CancellationToken.None)
                Else
                    If resultado.MessageType = WebSocketMessageType.Text Then

                        acumulado.Write(buffer, 0, resultado.Count)
                        If Not resultado.EndOfMessage Then Continue While
                        Dim mensaje As String = Encoding.UTF8.GetString(acumulado.ToArray())
                        acumulado.SetLength(0)

                        ' Only the exact, case-sensitive text "True" or "False" counts as a reply;
                        ' any other text is an authorization request.
                        If mensaje = "True" Or mensaje = "False" Then
                            RaiseEvent RecibeRespuestaAutorizacion(Nothing, mensaje)
                        Else
                            RaiseEvent RecibeMensajeAutorizacion(Nothing, mensaje)
                        End If

                    End If
                End If
            End While
        Catch ex As Exception
        End Try

        Return respuesta

    End Function

    Public Shared Async Function EnviaRespuestaTransaccionAsync(Cliente As String, message As String) As Task

        Try
            VerificaConexionWebSocket()
            Dim mensaje = $"{Cliente}|{message}"
            Dim messageBytes As Byte() = Encoding.UTF8.GetBytes(mensaje)
            Dim messageSegment = New ArraySegment(Of Byte)(messageBytes)

            Await clientWebSocket.SendAsync(messageSegment, WebSocketMessageType.Text, True, CancellationToken.None)
        Catch ex As Exception
            CerrarConexion()
        End Try

    End Function

    Private Shared Async Function CloseWebSocketAsync() As Task
        Try

            Await clientWebSocket.CloseAsync(WebSocketCloseStatus.NormalClosure, "Cerrando conexión", CancellationToken.None)
        Catch ex As Exception
        Finally
            ' Finally replaces the instance even if closing throws, because a closed
            ' ClientWebSocket cannot be connected again.
            clientWebSocket.Dispose()
            clientWebSocket = New ClientWebSocket()
        End Try
    End Function

End Class
