' Confirms toggling the active state of the TipoUnidadOperativaAlmacen assigned to Tipo before
' loading. Confirming validates the type and the reason, sends the inverted state to ApiAlmacen
' off the UI thread, and closes with True only on an "OK" reply. Cancelling closes with Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Imports TordeVan
Imports VelraRo
Imports AlbeNor

Partial Public Class frmCambiarEstadoTipoUnidadOperativa
    Inherits UserControl

    Public Property Tipo As TipoUnidadOperativaAlmacen
    ''' <summary>
    ''' Set while the service call runs so that repeated clicks are ignored.
    ''' </summary>
    Private ocupado As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        If Tipo IsNot Nothing Then
            ' The verb follows the current state: an active type is offered "inactivar".
            txtPregunta.Text = String.Format("¿Desea {0} {1}?", If(Tipo.Activo, "inactivar", "reactivar"), Tipo.Nombre)
        End If
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub Confirmar_Click(sender As Object, e As RoutedEventArgs)
        If ocupado OrElse Tipo Is Nothing Then Return

        If Tipo.EsSistema Then
            PeldenixMensaje.Mostrar("Los tipos de sistema no permiten cambio de estado.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        ' Convert.ToString turns Nothing into an empty string, so Trim cannot throw, and
        ' whitespace-only reasons are rejected.
        Dim motivo = Convert.ToString(txtMotivo.ValordelControl).Trim()
        If motivo = "" Then
            PeldenixMensaje.Mostrar("El motivo es obligatorio.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim request As New CambiarEstadoRequest With {
            .Id = Tipo.Id.ToString(),
            .Activo = Not Tipo.Activo,
            .Motivo = motivo
        }

        ocupado = True
        btnConfirmar.IsEnabled = False
        Try
            PeldenixCargando.SetCargando(Me, "Actualizando estado...")
            ' The call runs on a worker thread, and the Await resumes on the UI thread, so
            ' controls can be updated afterwards.
            Dim res = Await System.Threading.Tasks.Task.Run(Function() ApiAlmacen.CambiarEstadoTipoUnidadOperativa(request))
            If res Is Nothing OrElse res.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(res Is Nothing, "No hubo respuesta del servicio.", res.DetalleTexto()), "Estado", MessageBoxImage.Error)
                Return
            End If

            PeldenixNotificacion.Mostrar(res.DetalleTexto(), "Estado", 3, Nothing, Brushes.Green)
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible actualizar el estado. Intente nuevamente.", "Estado", MessageBoxImage.Error)
        Finally
            ' This also runs after the early Return, so a failed reply restores the control as
            ' well.
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnConfirmar.IsEnabled = True
        End Try
    End Sub
End Class
