' A dialog that collects a code, name, description and external-responsible flag, requires the
' first two, and sends them to a save service off the UI thread. A busy flag and a disabled button
' block repeat saves until the call ends. It closes with True only on an "OK" answer, and with
' Nothing on cancel.
Imports System.Windows
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Public Class frmAgregarTipoUnidadOperativa
    ''' <summary>
    ''' Guards against re-entry, because the Async handler returns at the Await while the window
    ''' stays responsive.
    ''' </summary>
    Private ocupado As Boolean

    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub Guardar_Click(sender As Object, e As RoutedEventArgs)
        If ocupado Then Exit Sub

        ' Convert.ToString turns Nothing into an empty string, so Trim cannot throw and
        ' whitespace-only input fails the check below.
        Dim codigo As String = Convert.ToString(txtCodigo.ValordelControl).Trim()
        Dim nombre As String = Convert.ToString(txtNombre.ValordelControl).Trim()

        If codigo = "" OrElse nombre = "" Then
            PeldenixMensaje.Mostrar("Código y nombre son obligatorios.", "Validación", MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim request As New TipoUnidadOperativaGuardarRequest() With {
            .Codigo = codigo,
            .Nombre = nombre,
            .Descripcion = Convert.ToString(txtDescripcion.ValordelControl),
            .PermiteResponsableExterno = chkExterno.IsChecked
        }

        ocupado = True
        btnGuardar.IsEnabled = False

        Try
            PeldenixCargando.SetCargando(Me, "Guardando tipo...")
            ' The service call runs on a worker thread, and execution resumes on the UI thread
            ' after the Await.
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarTipoUnidadOperativa(request))

            If respuesta Is Nothing OrElse respuesta.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(respuesta Is Nothing, "No hubo respuesta del servicio.", respuesta.DetalleTexto()), "Tipo de Unidad Operativa", MessageBoxImage.Error)
                ' Exit Try still runs Finally, so the dialog stays open and ready for another
                ' attempt.
                Exit Try
            End If

            PeldenixNotificacion.Mostrar(respuesta.DetalleTexto(), "Tipos de Unidad Operativa", 3, Nothing, Media.Brushes.Green, TipoNotificacion.NoAplica)
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible guardar el tipo de unidad operativa. Intente nuevamente.", "Tipo de Unidad Operativa", MessageBoxImage.Error)
        Finally
            ' This also runs after a successful close.
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub
End Class
