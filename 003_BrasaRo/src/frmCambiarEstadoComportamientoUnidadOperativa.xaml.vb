' Dialog that asks the user to confirm switching a behavior between active and inactive, and
' requires a reason. The caller sets Comportamiento before the window loads. Init then builds the
' question text, and Confirmar_Click validates the input, sends the toggled state to the service
' on a background task and closes the window with True on success. Cancel closes it with Nothing.
' The ocupado flag and the disabled confirm button block a second submission while a call is
' pending.
Imports System.Windows
Imports TordeVan
Imports AlbeNor

Partial Public Class frmCambiarEstadoComportamientoUnidadOperativa
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private _Comportamiento As ComportamientoUnidadOperativaAlmacen
    Public Property Comportamiento As ComportamientoUnidadOperativaAlmacen
        Get
            Return _Comportamiento
        End Get
        Set(value As ComportamientoUnidadOperativaAlmacen)
            _Comportamiento = value
        End Set
    End Property

    Dim ocupado As Boolean
    Private Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        If Comportamiento Is Nothing Then Exit Sub
        ' The verb depends on the current state, so an active behavior is offered "inactivar".
        txtPregunta.Text = $"¿Desea {If(Comportamiento.Activo, "inactivar", "reactivar")} {Comportamiento.Nombre}?"
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub Confirmar_Click(sender As Object, e As RoutedEventArgs)
        ' Guards against a re-entrant click while the awaited call is still running.
        If ocupado Then Exit Sub
        If Comportamiento Is Nothing Then Exit Sub

        If Comportamiento.EsSistema Then
            PeldenixMensaje.Mostrar("Los comportamientos de sistema no permiten cambio de estado.", "Validación", Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        ' Convert.ToString returns an empty string for a null value, so Trim cannot fail here.
        Dim motivo As String = Convert.ToString(txtMotivo.ValordelControl).Trim()
        If motivo = "" Then
            PeldenixMensaje.Mostrar("El motivo es obligatorio.", "Validación", Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim request As New CambiarEstadoRequest With {
            .Id = Comportamiento.Id.ToString,
            .Activo = Not Comportamiento.Activo
        }
        request.Motivo = motivo

        ocupado = True
        btnConfirmar.IsEnabled = False

        Try
            PeldenixCargando.SetCargando(Me, "Actualizando estado...")
            ' Task.Run moves the blocking service call off the UI thread, and the Await brings
            ' execution back to the UI thread to show the result.
            Dim resp As VelraRo.ApiResponse = Await System.Threading.Tasks.Task.Run(Function() ApiAlmacen.CambiarEstadoComportamientoUnidadOperativa(request))

            If resp Is Nothing OrElse resp.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(resp Is Nothing, "No hubo respuesta del servicio.", resp.DetalleTexto), "Estado", Windows.MessageBoxImage.Error)
                ' This exit still runs Finally, which removes the loading indicator and re-enables
                ' the button.
                Exit Sub
            End If

            PeldenixNotificacion.Mostrar(resp.DetalleTexto, "Estado", 3, Nothing, Windows.Media.Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            ' Passing True tells the caller the state changed, so it can refresh.
            PeldenixVentana.Cerrar(True, Me)
        Catch ex As Exception
            PeldenixMensaje.Mostrar("No fue posible actualizar el estado. Intente nuevamente.", "Estado", Windows.MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnConfirmar.IsEnabled = True
        End Try
    End Sub

End Class
