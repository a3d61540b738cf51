' Confirmation dialog that flips the active state of UnidadOperativa, which must be set before
' Loaded for the question to appear. Confirmar requires a non-blank reason, sends the inverted
' flag through ApiAlmacen on a worker thread, and closes with True only on an "OK" status;
' Cancelar closes with Nothing. The ocupado flag and the disabled button block a second submission
' until the call finishes, and Finally restores both.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Partial Public Class frmCambiarEstadoUnidadOperativa
    Inherits UserControl

    Public Property UnidadOperativa As UnidadOperativaAlmacen
    Private ocupado As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        If UnidadOperativa IsNot Nothing Then
            txtPregunta.Text = String.Format("¿Desea {0} {1}?", If(UnidadOperativa.Activo, "inactivar", "reactivar"), UnidadOperativa.Nombre)
        End If
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub Confirmar_Click(sender As Object, e As RoutedEventArgs)
        If ocupado OrElse UnidadOperativa Is Nothing Then Return

        ' Convert.ToString yields an empty string for Nothing, so Trim is never called on null.
        Dim motivo = Convert.ToString(txtMotivo.ValordelControl).Trim()
        If motivo = "" Then
            PeldenixMensaje.Mostrar("El motivo es obligatorio.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim request As New CambiarEstadoRequest() With {
            .Id = UnidadOperativa.Id.ToString(),
            .Activo = Not UnidadOperativa.Activo,
            .Motivo = motivo
        }

        ocupado = True
        btnConfirmar.IsEnabled = False
        Try
            PeldenixCargando.SetCargando(Me, "Actualizando estado...")
            ' Task.Run keeps the UI thread responsive, and after Await the code resumes on the UI
            ' context, so it can still touch the controls.
            Dim resp As ApiResponse = Await Task.Run(Function() ApiAlmacen.CambiarEstadoUnidadOperativa(request))
            If resp Is Nothing OrElse resp.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(resp Is Nothing, "No hubo respuesta del servicio.", resp.DetalleTexto()), "Estado", MessageBoxImage.Error)
                ' Return still passes through Finally, so the loading indicator is removed and the
                ' button is re-enabled.
                Return
            End If
            PeldenixNotificacion.Mostrar(resp.DetalleTexto(), "Estado", 3, Nothing, Brushes.Green)
            PeldenixVentana.Cerrar(True, Me)
        Catch ex As Exception
            PeldenixMensaje.Mostrar("No fue posible actualizar el estado. Intente nuevamente.", "Estado", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnConfirmar.IsEnabled = True
        End Try
    End Sub
End Class
