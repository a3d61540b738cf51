' Edits an existing warehouse movement subtype. On first load it fills the parent-type caption,
' the title and the code, name and description fields from Subtipo, and uses Tipo for the caption
' when it is set. Editing the code or the name shows a reason field. Saving checks required fields
' across the visual tree, then the code format, and then, if the code or name changed, that a
' reason was given. Only after these checks does it build the request, send it to ApiAlmacen on a
' background task under a loading overlay, and close the window with True on an "OK" state.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports TordeVan
Imports AlbeNor

Public Class frmEditarSubtipo
    ''' <summary>
    ''' Makes Loaded fill the fields only once, because WPF raises Loaded again whenever the control
    ''' is re-attached to the visual tree.
    ''' </summary>
    Private CargoForm As Boolean
    Public Subtipo As SubtipoMovimientoAlmacen
    ''' <summary>Padre opcional. Si viene Nothing, se usa Subtipo.TipoMovimientoCodigo / TipoMovimientoNombre para el info.</summary>
    Public Tipo As TipoMovimientoAlmacen

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Return
        CargoForm = True

        If Subtipo Is Nothing Then Return

        If Tipo IsNot Nothing Then
            txbTipo.ValordelControl = $"{Tipo.Codigo} - {Tipo.Nombre}"
        ElseIf Not String.IsNullOrWhiteSpace(Subtipo.TipoMovimientoCodigo) Then
            txbTipo.ValordelControl = $"{Subtipo.TipoMovimientoCodigo} - {Subtipo.TipoMovimientoNombre}"
        End If

        txbTituloContexto.Text = $"Subtipo {Subtipo.Codigo} - {Subtipo.Nombre}"

        txbCodigo.ValordelControl = Subtipo.Codigo
        txbNombre.ValordelControl = Subtipo.Nombre
        txbDescripcion.ValordelControl = Subtipo.Descripcion
    End Sub

    ''' <summary>
    ''' Recursively walks every descendant of grid and flags each visible mandatory PeldenixTexto
    ''' whose value is blank. It keeps going after the first error so that all missing fields are
    ''' highlighted in one pass, and returns True only when nothing in the subtree failed.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim ErrDatos As Boolean
        For i = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim CtrlActual = VisualTreeHelper.GetChild(grid, i)
            If TypeOf CtrlActual Is PeldenixTexto Then
                Dim PeldenixTexto = DirectCast(CtrlActual, PeldenixTexto)
                If PeldenixTexto.EsObligatorio Then
                    If PeldenixTexto.Visibility = Visibility.Visible Then
                        If String.IsNullOrWhiteSpace(PeldenixTexto.ValordelControl) Then
                            PeldenixTexto.TieneErrorControl = True
                            ErrDatos = True
                        End If
                    End If
                End If
            End If
            Dim LeftChildrenCount = VisualTreeHelper.GetChildrenCount(CtrlActual)
            If LeftChildrenCount > 0 Then
                ' A failure in a nested container is folded into this level's result, so an error
                ' at any depth reaches the top call.
                If Not ValidarControles(CtrlActual) Then ErrDatos = True
            End If
        Next
        Return Not ErrDatos
    End Function

    ''' <summary>
    ''' A blank code passes here because ValidarControles handles required fields. Otherwise the
    ''' code must be at most 30 characters of A-Z, 0-9 or underscore. For example, "ENT_01" passes,
    ''' while "ent-01" fails on both the lowercase letters and the hyphen.
    ''' </summary>
    Private Function ValidarCodigo() As Boolean
        Dim Codigo = Convert.ToString(txbCodigo.ValordelControl)
        If String.IsNullOrWhiteSpace(Codigo) Then
            Return True
        End If
        If Codigo.Length > 30 OrElse Not System.Text.RegularExpressions.Regex.IsMatch(Codigo, "^[A-Z0-9_]+$") Then
            PeldenixNotificacion.Mostrar("El código solo admite letras mayúsculas A-Z, dígitos 0-9 y guion bajo (_), máximo 30 caracteres.", "Validación", 3, Nothing, Brushes.Red, Nothing, Nothing, False)
            txbCodigo.TieneErrorControl = True
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Compares the current code and name with the values loaded from Subtipo. A change only to the
    ''' description does not count, so it needs no reason.
    ''' </summary>
    Private Function CambioSensible() As Boolean
        Dim CodigoActual = Convert.ToString(txbCodigo.ValordelControl)
        Dim NombreActual = Convert.ToString(txbNombre.ValordelControl)
        Return Subtipo IsNot Nothing AndAlso (CodigoActual <> Subtipo.Codigo OrElse NombreActual <> Subtipo.Nombre)
    End Function

    Private Sub ActualizarMotivoVisible()
        txbMotivo.Visibility = If(CambioSensible(), Visibility.Visible, Visibility.Collapsed)
    End Sub

    Private Sub txbCodigo_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ActualizarMotivoVisible()
    End Sub

    Private Sub txbNombre_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ActualizarMotivoVisible()
    End Sub

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red, Nothing, Nothing, False)
            Return
        End If
        If Not ValidarCodigo() Then Return

        ' Shows the reason field again before checking it, so the field flagged as an error is
        ' visible to the user.
        If CambioSensible() Then
            ActualizarMotivoVisible()
            If String.IsNullOrWhiteSpace(Convert.ToString(txbMotivo.ValordelControl)) Then
                PeldenixNotificacion.Mostrar("El motivo es obligatorio para cambiar el código o el nombre.", "Validación", 3, Nothing, Brushes.Red, Nothing, Nothing, False)
                txbMotivo.TieneErrorControl = True
                Return
            End If
        End If

        Await GuardarSubtipo()
    End Sub

    ''' <summary>
    ''' When a parent Tipo was supplied, its Id takes precedence over the type id stored on Subtipo.
    ''' </summary>
    Private Async Function GuardarSubtipo() As Task(Of Boolean)
        Dim Request As New SubtipoMovimientoGuardarRequest() With {
            .Id = Subtipo.Id,
            .TipoMovimientoId = If(Tipo IsNot Nothing, Tipo.Id, Subtipo.TipoMovimientoId),
            .Codigo = Convert.ToString(txbCodigo.ValordelControl),
            .Nombre = Convert.ToString(txbNombre.ValordelControl),
            .Descripcion = Convert.ToString(txbDescripcion.ValordelControl)
        }
        ' Motivo is only filled when the code or name differs from the loaded values, which
        ' matches the condition btnGuardar_Click enforced.
        If CambioSensible() Then
            Request.Motivo = Convert.ToString(txbMotivo.ValordelControl)
        End If

        Try
            PeldenixCargando.SetCargando(Me, "Guardando subtipo de movimiento...")
            ' The API call runs on a thread-pool thread so the UI stays responsive and the loading
            ' overlay keeps rendering.
            Dim Response = Await Task.Run(Function() ApiAlmacen.GuardarSubtipoMovimiento(Request))

            If Response Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            If Response.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(Response.DetalleTexto(), "Tipos de Movimiento", 3, Nothing, Brushes.Green, Nothing, Nothing, False)
                ' Closing with True tells the opener the subtype was saved, unlike btnSalir, which
                ' closes with Nothing.
                PeldenixVentana.Cerrar(True, Me)
                Return True
            End If

            PeldenixMensaje.Mostrar(Response.DetalleTexto(), "Error", MessageBoxImage.Error)
            Return False
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error guardando subtipo", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Finally
            ' Runs on every exit path, including the early returns and exceptions, so the overlay
            ' is never left on screen.
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closing with Nothing lets the caller tell a cancel apart from a successful save.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
