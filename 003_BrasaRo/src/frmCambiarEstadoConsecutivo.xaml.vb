' Shows a single consecutive and lets the user switch it between active and inactive. The caller
' must set the public Consecutivo before the control loads. On load, the form fills the read-only
' fields and uses the current Activo value to set the title, the button text and whether a reason
' is required. Clicking the button checks the reason, asks for confirmation and sends a request
' with Activo inverted on a background task. The window closes with True only when the server
' answers "OK".
Imports System.Windows
Imports System.Windows.Controls
Imports TordeVan
Imports AlbeNor

Public Class frmCambiarEstadoConsecutivo

    ''' <summary>
    ''' Loaded can be raised more than once, for example when the control is re-added to the visual
    ''' tree, so this flag makes the fields fill only on the first load.
    ''' </summary>
    Private CargoForm As Boolean
    Public Consecutivo As ConsecutivoAlmacen

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Return
        CargoForm = True

        ' With no consecutive set, the fields stay empty, and the click handler returns early as
        ' well.
        If Consecutivo Is Nothing Then Return

        txbTipo.ValordelControl = String.Format("{0} - {1}", Consecutivo.TipoCodigo, Consecutivo.TipoNombre)
        txbCodigo.ValordelControl = Consecutivo.Codigo
        txbNombre.ValordelControl = Consecutivo.Nombre

        If Consecutivo.Activo Then
            txbTitulo.Text = "Desactivar consecutivo"
            btnCambiarEstado.Content = "Desactivar"
            txbMotivo.EsObligatorio = True
        Else
            txbTitulo.Text = "Reactivar consecutivo"
            btnCambiarEstado.Content = "Reactivar"
            txbMotivo.EsObligatorio = False
            txbMotivo.Titulo = "Motivo"
            txbMotivo.MensajedeAyuda = "Opcional para reactivar."
        End If
    End Sub

    ''' <summary>
    ''' Walks the visual tree depth first and marks every required, blank PeldenixTexto instead of
    ''' stopping at the first one. It returns True only when no descendant at any depth failed.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim Hayerr As Boolean = False

        For i = 0 To Media.VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child = Media.VisualTreeHelper.GetChild(grid, i)

            If TypeOf (child) Is AlbeNor.PeldenixTexto Then
                Dim co As AlbeNor.PeldenixTexto = child
                If co.EsObligatorio = True AndAlso String.IsNullOrWhiteSpace(co.ValordelControl) Then
                    co.TieneErrorControl = True
                    Hayerr = True
                End If
            End If

            If Media.VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then
                    Hayerr = True
                End If
            End If
        Next

        Return Not Hayerr
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub btnCambiarEstado_Click(sender As Object, e As RoutedEventArgs)
        If Consecutivo Is Nothing Then Return

        Dim motivo As String = Convert.ToString(txbMotivo.ValordelControl)

        ' The length rule applies only when deactivating: 9 characters are rejected, 10 pass and
        ' 201 are rejected. Reactivation accepts any reason, including an empty one.
        If Consecutivo.Activo AndAlso (motivo.Length < 10 OrElse motivo.Length > 200) Then
            PeldenixNotificacion.Mostrar("La justificación de desactivación es obligatoria y debe tener entre 10 y 200 caracteres.", "Validación", 3, Nothing, Media.Brushes.Red)
            txbMotivo.TieneErrorControl = True
            Return
        End If

        If PeldenixMensaje.Mostrar(String.Format("¿Está seguro de {0} el consecutivo {1}?", If(Consecutivo.Activo, "desactivar", "reactivar"), Consecutivo.Codigo), "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            Await CambiarEstadoAsync(motivo)
        End If
    End Sub

    Private Async Function CambiarEstadoAsync(motivo As String) As Task(Of Boolean)
        ' Activo is sent negated, so an active consecutive is sent with False.
        Dim request As New ConsecutivoCambiarEstadoRequest With {
            .Id = Consecutivo.Id,
            .Activo = Not Consecutivo.Activo,
            .Motivo = motivo
        }

        Try
            PeldenixCargando.SetCargando(Me, "Actualizando estado...")
            ' Task.Run moves the call off the UI thread so the loading overlay can render while
            ' waiting.
            Dim resp = Await Task.Run(Function() ApiAlmacen.CambiarEstadoConsecutivo(request))

            If resp Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            If resp.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(resp.DetalleTexto, "Consecutivos", 3, Nothing, Media.Brushes.Green)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            End If

            PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error", MessageBoxImage.Error)
            Return False
        Catch ex As Exception
            PeldenixMensaje.Mostrar("No fue posible cambiar el estado. Intente nuevamente.", "Error", MessageBoxImage.Error)
            Return False
        Finally
            ' Runs on every path, including the early returns and the exception handler, so the
            ' overlay is always removed.
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

End Class
