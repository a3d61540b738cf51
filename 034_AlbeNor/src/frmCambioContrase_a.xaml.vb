' Lets the signed-in user change their password. On load it shows the user's name and focuses the
' old-password box. On save it copies the three password boxes and the user's number into the
' properties, shows a busy indicator and runs the change call on a background thread. It then
' either confirms and closes the window or shows the returned error details. Cancel closes without
' saving.
Imports System.Windows
Imports VelraRo

Public Class frmCambioContraseña
    Dim _Usuario As String
    Public Property Usuario As String
        Get
            Return _Usuario
        End Get
        Set(value As String)
            _Usuario = value
        End Set
    End Property
    Dim _ContraseñaAnterior As String
    Public Property ContraseñaAnterior As String
        Get
            Return _ContraseñaAnterior
        End Get
        Set(value As String)
            _ContraseñaAnterior = value
        End Set
    End Property
    Dim _ContraseñaNueva As String
    Public Property ContraseñaNueva As String
        Get
            Return _ContraseñaNueva
        End Get
        Set(value As String)
            _ContraseñaNueva = value
        End Set
    End Property
    Dim _ContraseñaConfirmacion As String
    Public Property ContraseñaConfirmacion As String
        Get
            Return _ContraseñaConfirmacion
        End Get
        Set(value As String)
            _ContraseñaConfirmacion = value
        End Set
    End Property
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        txbUsuario.ValordelControl = Parametros.UsuarioIngreso.Nombre
        txbContraseñaAnterior.Enfocar()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Usuario receives the numeric user id as text, not the name shown in txbUsuario; the call
        ' converts it back with CInt.
        Usuario = CStr(CInt(Parametros.UsuarioIngreso.NumUsuario))
        ContraseñaAnterior = txbContraseñaAnterior.ValordelControl
        ContraseñaNueva = txbContraseñaNueva.ValordelControl
        ContraseñaConfirmacion = txbConfirmacionContraseña.ValordelControl
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The lambda reads the properties when it runs, so they must be set before this line. Only
        ' Item1 of the result is inspected.
        Dim datos As (ApiResponse, String) = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.CambiarContraseñaUsuario(ContraseñaAnterior, CInt(Usuario), ContraseñaNueva, ContraseñaConfirmacion))
        ' Removed before the result check, so the indicator clears on both outcomes.
        PeldenixCargando.RemoveCargando(Me)
        If datos.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            PeldenixVentana.Cerrar(Nothing, Me)
        Else
            ' On failure the window stays open so the entries can be corrected and saved again.
            PeldenixMensaje.Mostrar(datos.Item1.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub
End Class
