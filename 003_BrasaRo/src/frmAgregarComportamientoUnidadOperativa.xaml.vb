' Shows a form for creating a new operating-unit behavior: it reads code, name and description
' from the controls, validates them, and sends a save request to TordeVan.ApiAlmacen. The API call
' runs on a background task, so the window stays responsive while a loading overlay is shown. The
' ocupado flag and the disabled save button block a second save until the first one finishes. On
' success it shows a green notification and closes the window with True. Cancel closes it with
' Nothing.
Imports VelraRo
Imports AlbeNor
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class frmAgregarComportamientoUnidadOperativa
    ''' <summary>
    ''' Controla que no se ejecuten varias veces las acciones al mismo tiempo.
    ''' </summary>
    Private ocupado As Boolean
    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Async Sub Guardar_Click(sender As Object, e As RoutedEventArgs)
        If ocupado Then Exit Sub

        ' Convert.ToString turns a Nothing value into an empty string, so Trim cannot fail on an
        ' empty control.
        Dim codigo As String
        codigo = Convert.ToString(txtCodigo.ValordelControl).Trim()

        Dim nombre As String
        nombre = Convert.ToString(txtNombre.ValordelControl).Trim()

        ' A value made only of spaces trims to "" and is rejected here, before any busy state is
        ' set.
        If codigo = "" OrElse nombre = "" Then
            PeldenixMensaje.Mostrar("Código y nombre son obligatorios.",
                                 "Validación",
                                 System.Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        ' The description is sent as typed, without trimming, and may be empty.
        Dim request As New TordeVan.ComportamientoUnidadOperativaGuardarRequest With {
            .Codigo = codigo,
            .Nombre = nombre,
            .Descripcion = Convert.ToString(txtDescripcion.ValordelControl)
        }

        ocupado = True
        btnGuardar.IsEnabled = False
        Try
            PeldenixCargando.SetCargando(Me, "Guardando comportamiento...")
            ' Await resumes on the UI thread, so the message and window calls below can touch the
            ' controls.
            Dim response As ApiResponse = Await Task.Run(Function() TordeVan.ApiAlmacen.GuardarComportamientoUnidadOperativa(request))

            If response Is Nothing OrElse response.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(response Is Nothing, "No hubo respuesta del servicio.", response.DetalleTexto()),
                                     "Comportamiento",
                                     System.Windows.MessageBoxImage.Error)
                ' Leaving here still runs Finally, which restores the flag, the button and the
                ' overlay, and the window stays open.
                Exit Sub
            End If

            PeldenixNotificacion.Mostrar(response.DetalleTexto, "Comportamientos", 3, Nothing, Brushes.Green)
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible guardar el comportamiento. Intente nuevamente.",
                                 "Comportamiento",
                                 System.Windows.MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub
End Class
