' Edits an existing warehouse movement type (code, name and description) and saves it through the
' warehouse API. The caller must set Tipo, and TieneSubtipos if needed, before the control loads,
' because Loaded copies those values into the fields only once. Saving checks the fields in a
' fixed order: required fields, then the code format, then a mandatory reason when the code or
' name differs from the original. Only after that does it build the request and send it on a
' background thread. A successful save closes the window with True, and the exit button closes it
' with Nothing.
Imports System.Text.RegularExpressions
Imports System.Windows
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Partial Public Class frmEditarTipo

    ''' <summary>
    ''' Set on the first Loaded, so a later Loaded event does not refill the fields and overwrite
    ''' what the user typed.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Holds the original values: CambioSensible compares against Code and Name, and GuardarTipo
    ''' reads Id, so it must not be Nothing when saving.
    ''' </summary>
    Public Tipo As TipoMovimientoAlmacen

    ' Indica si el tipo en edición tiene subtipos asociados.
    ' Si es True, el código del tipo no puede modificarse.
    Public TieneSubtipos As Boolean = False

    Private Sub UserControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)

        If CargoForm = True Then
            Return
        End If

        CargoForm = True

        If Tipo IsNot Nothing Then
            txbTituloContexto.Text = String.Format("Tipo de Movimiento {0} - {1}", Tipo.Codigo, Tipo.Nombre)
            txbCodigo.ValordelControl = Tipo.Codigo
            txbNombre.ValordelControl = Tipo.Nombre
            txbDescripcion.ValordelControl = Tipo.Descripcion

            ' Si el tipo tiene subtipos no se puede cambiar el código
            If TieneSubtipos Then
                ' Because the field is disabled, GuardarTipo also leaves Codigo out of the
                ' request.
                txbCodigo.IsEnabled = False
                txbCodigo.MensajedeAyuda = "El código no puede modificarse porque el tipo tiene subtipos asociados."
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks the whole visual tree depth-first and marks every empty, visible, required
    ''' PeldenixTexto instead of stopping at the first one, so all missing fields show an error at
    ''' once. Returns True only when none were found. Collapsed controls such as txbMotivo are
    ''' skipped.
    ''' </summary>
    Private Function ValidarControles(grid As System.Windows.DependencyObject) As Boolean

        Dim hayValidacion As Boolean = False

        For j As Integer = 0 To System.Windows.Media.VisualTreeHelper.GetChildrenCount(grid) - 1

            Dim html As System.Windows.DependencyObject = System.Windows.Media.VisualTreeHelper.GetChild(grid, j)

            If TypeOf html Is PeldenixTexto Then

                Dim texto As PeldenixTexto = TryCast(html, PeldenixTexto)

                If texto.EsObligatorio Then
                    If texto.Visibility = Visibility.Visible Then
                        If String.IsNullOrWhiteSpace(texto.ValordelControl) Then
                            texto.TieneErrorControl = True
                            hayValidacion = True
                        End If
                    End If
                End If

            End If

            ' A failure anywhere in a nested branch propagates up to this level through the
            ' recursive call.
            If System.Windows.Media.VisualTreeHelper.GetChildrenCount(html) > 0 Then
                If ValidarControles(html) = False Then
                    hayValidacion = True
                End If
            End If

        Next

        Return hayValidacion = False

    End Function

    ''' <summary>
    ''' Valida el formato del CODIGO: sólo letras mayúsculas A-Z, dígitos 0-9
    ''' y guion bajo (_), máximo 30 caracteres.
    ''' </summary>
    Private Function ValidarCodigo() As Boolean

        Dim codigo As String = Convert.ToString(txbCodigo.ValordelControl)

        ' An empty code passes here; whether the code is required is decided by ValidarControles.
        If String.IsNullOrWhiteSpace(codigo) Then
            Return True
        End If

        ' For example, "ENT_01" passes, while "ent-01" fails because of the lowercase letters and
        ' the hyphen, and any 31-character code fails on length.
        If codigo.Length > 30 OrElse Not Regex.IsMatch(codigo, "^[A-Z0-9_]+$") Then
            PeldenixNotificacion.Mostrar("El código solo admite letras mayúsculas A-Z, dígitos 0-9 y guion bajo (_), máximo 30 caracteres.",
                                      "Validación", 3, Nothing, System.Windows.Media.Brushes.Red,
                                      AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
            txbCodigo.TieneErrorControl = True
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True when the current code or name text differs from the loaded Tipo. Changing only
    ''' the description does not count, and Nothing is returned as False when no type is loaded.
    ''' </summary>
    Private Function CambioSensible() As Boolean
        If Tipo Is Nothing Then
            Return False
        End If
        Dim codigoActual As String = Convert.ToString(txbCodigo.ValordelControl)
        Dim nombreActual As String = Convert.ToString(txbNombre.ValordelControl)
        Return (codigoActual <> Tipo.Codigo OrElse nombreActual <> Tipo.Nombre)
    End Function

    ''' <summary>
    ''' Shows the reason field only while a sensitive change exists, so ValidarControles only
    ''' requires it in that case.
    ''' </summary>
    Private Sub ActualizarMotivoVisible()
        If CambioSensible() Then
            txbMotivo.Visibility = Visibility.Visible
        Else
            txbMotivo.Visibility = Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Both text handlers keep the reason field's visibility in step with each edit.
    ''' </summary>
    Private Sub txbCodigo_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ActualizarMotivoVisible()
    End Sub

    Private Sub txbNombre_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ActualizarMotivoVisible()
    End Sub

    Private Async Sub btnGuardar_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        If ValidarControles(gridInfo) = False Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, System.Windows.Media.Brushes.Red, AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
            Return
        End If

        If Not ValidarCodigo() Then
            Return
        End If

        If CambioSensible() Then
            ' Making the field visible again ensures the user can see the reason field when it is
            ' marked with an error.
            ActualizarMotivoVisible()
            If String.IsNullOrWhiteSpace(Convert.ToString(txbMotivo.ValordelControl)) Then
                PeldenixNotificacion.Mostrar("El motivo es obligatorio para cambiar el código o el nombre.",
                                          "Validación", 3, Nothing, System.Windows.Media.Brushes.Red,
                                          AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
                txbMotivo.TieneErrorControl = True
                Return
            End If
        End If

        ' The returned Boolean is not used; on success GuardarTipo closes the window itself.
        Await GuardarTipo()

    End Sub

    Private Async Function GuardarTipo() As Task(Of Boolean)

        Dim info As New TipoMovimientoGuardarRequest() With {
            .Id = Tipo.Id,
            .Nombre = Convert.ToString(txbNombre.ValordelControl),
            .Descripcion = Convert.ToString(txbDescripcion.ValordelControl)
        }

        ' Solo se envía el código si el control está habilitado
        ' (es decir, no tenía subtipos).
        If txbCodigo.IsEnabled Then
            info.Codigo = Convert.ToString(txbCodigo.ValordelControl)
        End If

        ' El motivo solo aplica cuando hay cambios sensibles.
        If CambioSensible() Then
            info.Motivo = Convert.ToString(txbMotivo.ValordelControl)
        End If

        Try

            PeldenixCargando.SetCargando(Me, "Guardando tipo de movimiento...")

            ' Runs the blocking API call off the UI thread; execution resumes on the UI thread
            ' after Await, so the controls and messages below can be used directly.
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarTipoMovimiento(info))

            If respuesta Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Only the exact status "OK" counts as success; any other value shows the server's
            ' detail text as an error.
            If respuesta.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(respuesta.DetalleTexto(), "Tipos de Movimiento", 3, Nothing, System.Windows.Media.Brushes.Green, AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error guardando tipo", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            ' Runs on every path, including the early returns and the exception, so the loading
            ' indicator is always removed.
            PeldenixCargando.RemoveCargando(Me)
        End Try

    End Function

    Private Sub btnSalir_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Closes with Nothing rather than True, so the caller can tell a cancel apart from a save.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
