' Collects the settings for a new consecutive number sequence under a warehouse movement type and
' sends them to the server. The caller must set Tipo before the form is shown. Without it, loading
' fills in nothing and the save button does nothing. Saving first checks the required fields
' across the whole visual tree, then checks the numeric length. It then builds the request, runs
' the API call on a background thread and closes the window with True when the status is "OK".
Imports System.Threading.Tasks
Imports System.Windows
Imports VelraRo
Imports TordeVan
Imports AlbeNor
Imports System.Windows.Media

Public Class frmAgregarConsecutivo
    ''' <summary>
    ''' Lets the Loaded handler run its setup only once, because Loaded can fire again when the
    ''' control is reattached to the tree.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Set by the caller; it supplies the movement type Id in the request and the text shown as
    ''' context.
    ''' </summary>
    Public Tipo As TipoMovimientoAlmacen

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargoForm = True

            If Tipo IsNot Nothing Then
                ' Mostrar contexto del Tipo seleccionado
                txbTipo.ValordelControl = $"{Tipo.Codigo} - {Tipo.Nombre}"
                txbTituloContexto.Text = $"Nuevo consecutivo para el Tipo {Tipo.Codigo} - {Tipo.Nombre}"

                ' Valores por defecto recomendados
                txbValorDesde.ValordelControl = "1"
                txbIncremento.ValordelControl = "1"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first and marks every required, visible, blank text control rather than
    ''' stopping at the first one, so all errors appear at once. Returns True only when none are
    ''' found.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim TieneError As Boolean = False

        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child = VisualTreeHelper.GetChild(grid, i)

            If TypeOf child Is PeldenixTexto Then
                Dim c As PeldenixTexto = child

                If c.EsObligatorio AndAlso c.Visibility = Visibility.Visible AndAlso String.IsNullOrWhiteSpace(c.ValordelControl) Then
                    c.TieneErrorControl = True
                    TieneError = True
                End If
            End If

            ' Recurses into containers so that controls nested inside panels are checked too; an
            ' error in any descendant makes the result False.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then
                    TieneError = True
                End If
            End If
        Next

        Return Not TieneError
    End Function

    ''' <summary>
    ''' An empty or whitespace selection falls back to "UNICA".
    ''' </summary>
    Private Function ObtenerPeriodicidad() As String
        Dim Periodicidad As String = Convert.ToString(cmbPeriodicidad.ValordelControl)

        If String.IsNullOrWhiteSpace(Periodicidad) Then
            Return "UNICA"
        End If

        Return Periodicidad
    End Function

    ''' <summary>
    ''' Blank or unparsable text gives Nothing rather than zero; for example, "abc" or a value too
    ''' large for Long both become Nothing.
    ''' </summary>
    Private Function ObtenerOpcionalLong(texto As String) As Long?
        If String.IsNullOrWhiteSpace(texto) Then
            Return Nothing
        End If

        Dim Valor As Long

        If Long.TryParse(texto, Valor) Then
            Return Valor
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Same rule for Integer; "3000000000" is out of range, so it becomes Nothing.
    ''' </summary>
    Private Function ObtenerOpcionalInt(texto As String) As Integer?
        If String.IsNullOrWhiteSpace(texto) Then
            Return Nothing
        End If

        Dim Valor As Integer

        If Integer.TryParse(texto, Valor) Then
            Return Valor
        End If

        Return Nothing
    End Function

    Private Async Function GuardarConsecutivo() As Task(Of Boolean)
        ' Tipo is non-null here because the click handler checks it. Numeric fields that don't
        ' parse are sent as Nothing without any warning.
        Dim Request As New ConsecutivoGuardarRequest With {
            .TipoMovimientoId = Tipo.Id,
            .Codigo = Convert.ToString(txbCodigo.ValordelControl),
            .Nombre = Convert.ToString(txbNombre.ValordelControl),
            .Periodicidad = ObtenerPeriodicidad(),
            .ValorDesde = ObtenerOpcionalLong(Convert.ToString(txbValorDesde.ValordelControl)),
            .Incremento = ObtenerOpcionalInt(Convert.ToString(txbIncremento.ValordelControl)),
            .ValorHasta = ObtenerOpcionalLong(Convert.ToString(txbValorHasta.ValordelControl)),
            .Prefijo = Convert.ToString(txbPrefijo.ValordelControl),
            .Sufijo = Convert.ToString(txbSufijo.ValordelControl),
            .LongitudNumerica = ObtenerOpcionalInt(Convert.ToString(txbLongitud.ValordelControl)),
            .Separador = Convert.ToString(txbSeparador.ValordelControl)
        }

        Try
            PeldenixCargando.SetCargando(Me, "Guardando consecutivo...")

            ' Running the blocking API call off the UI thread keeps the loading overlay
            ' responsive.
            Dim Response As ApiResponse =
                Await Task.Run(Function() ApiAlmacen.GuardarConsecutivo(Request))

            If Response Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Only the exact status "OK" counts as success. On success the window closes with True
            ' as its result.
            If Response.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(Response.DetalleTexto, "Consecutivos", 3, Nothing, Brushes.Green)
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(Response.DetalleTexto, "Error", MessageBoxImage.Error)
                Return False
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar("No fue posible guardar el consecutivo. Intente nuevamente.", "Error", MessageBoxImage.Error)
            Return False

        Finally
            ' Removes the overlay on every exit path, including the early returns and the catch.
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Tipo Is Nothing Then
            Return
        End If

        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red)
            Return
        End If

        ' The length is checked separately: "0" or "-2" is rejected, while a blank or non-numeric
        ' value passes as Nothing.
        Dim Longitud = ObtenerOpcionalInt(Convert.ToString(txbLongitud.ValordelControl))

        If Longitud.HasValue AndAlso Longitud.Value <= 0 Then
            PeldenixNotificacion.Mostrar("La longitud numérica debe ser vacía o mayor que 0.", "Validación", 3, Nothing, Brushes.Red)
            txbLongitud.TieneErrorControl = True
            Return
        End If

        Await GuardarConsecutivo()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes with Nothing as the result, so callers can tell a cancel apart from a successful
        ' save.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
