' Asks for a mandatory reason and confirmation before changing a location's active flag, where the
' location is a site or a zone depending on EsSede. The caller sets Id, Nombre, ActivoActual and
' EsSede before the window loads. Init uses ActivoActual to word the question, and Confirmar_Click
' sends the opposite value to the matching service call on a background thread. An OK response
' closes the window with True, and cancelling closes it with Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Public Class frmCambiarEstadoUbicacion
    Public Property Id As Guid
    Public Property Nombre As String
    Public Property ActivoActual As Boolean
    Public Property EsSede As Boolean

    ''' <summary>
    ''' Blocks a second confirmation while a request is in flight; it is set before the await and
    ''' cleared in Finally.
    ''' </summary>
    Dim ocupado As Boolean

    Private Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        txtPregunta.Text = $"¿Desea {If(ActivoActual, "inactivar", "reactivar")} {Nombre}?"
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub Confirmar_Click(sender As Object, e As Windows.RoutedEventArgs)
        If ocupado Then
            Return
        End If

        Dim motivo As String = Convert.ToString(txtMotivo.ValordelControl).Trim()
        If motivo = "" Then
            PeldenixMensaje.Mostrar("El motivo es obligatorio.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        ' Activo is the negation of ActivoActual, so an active location (True) is sent as False to
        ' inactivate it, and an inactive one as True to reactivate it.
        Dim req As New CambiarEstadoRequest() With {
            .Id = Id.ToString(),
            .Activo = Not ActivoActual,
            .Motivo = motivo
        }

        ocupado = True
        btnConfirmar.IsEnabled = False

        Try
            PeldenixCargando.SetCargando(Me, "Actualizando estado...")

            Dim respuesta As ApiResponse = Nothing
            If EsSede Then
                respuesta = Await Task.Run(Function() ApiAlmacen.CambiarEstadoSede(req))
            Else
                respuesta = Await Task.Run(Function() ApiAlmacen.CambiarEstadoZona(req))
            End If

            If respuesta Is Nothing OrElse respuesta.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(respuesta Is Nothing, "No hubo respuesta del servicio.", respuesta.DetalleTexto()), "Estado", MessageBoxImage.Error)
                Return
            End If

            PeldenixNotificacion.Mostrar(respuesta.DetalleTexto(), "Estado", 3, Nothing, Brushes.Green)
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible actualizar el estado. Intente nuevamente.", "Estado", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnConfirmar.IsEnabled = True
        End Try
    End Sub
End Class
