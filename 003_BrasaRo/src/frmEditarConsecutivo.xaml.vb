' Edits an existing warehouse sequence. On first load it copies the record into the form's
' controls, locks most fields once the sequence has been used, and takes a snapshot of the
' original values. On save, the click handler checks required fields and some client-side rules.
' GuardarConsecutivo then builds a request holding only fields whose control is enabled and whose
' value differs from the snapshot, and sends it on a background task. Success closes the window
' with True; any failure shows a message and keeps the form open. Consecutivo must be assigned
' before the control loads, because both load and save exit silently when it is Nothing.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Media
Imports TordeVan
Imports VelraRo
Imports AlbeNor

Public Class frmEditarConsecutivo
    ''' <summary>
    ''' WPF can raise Loaded again when the control is re-attached to the visual tree, so this flag
    ''' keeps that from overwriting user edits and the snapshot.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Blocks a second save while the first one is still awaiting the server.
    ''' </summary>
    Private guardando As Boolean

    Public Consecutivo As ConsecutivoAlmacen
    Public Tipo As TipoMovimientoAlmacen

    ''' <summary>
    ''' Snapshot keyed by field name. Each value is boxed with the same type that GuardarConsecutivo
    ''' later passes to CampoCambio, because Equals on boxed values also compares types.
    ''' </summary>
    Private valoresOriginales As New Dictionary(Of String, Object)

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Exit Sub

        ' The flag is set before the Consecutivo check, so a load that finds Consecutivo Nothing
        ' is never retried and the form stays empty.
        CargoForm = True

        If Consecutivo Is Nothing Then Exit Sub

        txbTipo.ValordelControl = $"{Consecutivo.TipoCodigo} - {Consecutivo.TipoNombre}"
        txbTituloContexto.Text = $"Editar consecutivo {Consecutivo.Codigo} - {Consecutivo.Nombre}"

        txbCodigo.ValordelControl = Consecutivo.Codigo
        txbNombre.ValordelControl = Consecutivo.Nombre
        SeleccionarPeriodicidad(Consecutivo.Periodicidad)
        txbValorDesde.ValordelControl = Consecutivo.ValorDesde.ToString()
        txbIncremento.ValordelControl = Consecutivo.Incremento.ToString()

        ' A null ValorHasta means unlimited and is shown as empty text.
        If Not Consecutivo.ValorHasta.HasValue Then
            txbValorHasta.ValordelControl = ""
        Else
            txbValorHasta.ValordelControl = Consecutivo.ValorHasta.Value.ToString()
        End If

        txbPrefijo.ValordelControl = If(Consecutivo.Prefijo, "")
        txbSufijo.ValordelControl = If(Consecutivo.Sufijo, "")

        If Not Consecutivo.LongitudNumerica.HasValue Then
            txbLongitud.ValordelControl = ""
        Else
            txbLongitud.ValordelControl = Consecutivo.LongitudNumerica.Value.ToString()
        End If

        txbSeparador.ValordelControl = If(Consecutivo.Separador, "")

        ' Used sequences keep only Nombre and ValorHasta editable. GuardarConsecutivo checks
        ' IsEnabled, so locked fields never reach the request.
        If Consecutivo.YaUsado Then AplicarReadonlyPostUso()

        'Valores originales para detectar cambios antes de guardar
        valoresOriginales("Codigo") = Consecutivo.Codigo
        valoresOriginales("Nombre") = Consecutivo.Nombre
        valoresOriginales("Periodicidad") = Consecutivo.Periodicidad
        valoresOriginales("ValorDesde") = Consecutivo.ValorDesde
        ' Nullable values are stored as Nothing when empty, which matches what ObtenerOpcionalLong
        ' and ObtenerOpcionalInt return for empty text.
        valoresOriginales("ValorHasta") = Consecutivo.ValorHasta
        valoresOriginales("Incremento") = Consecutivo.Incremento
        ' Null text fields are stored as "" because Convert.ToString of an empty control gives "".
        ' An untouched empty field then compares equal instead of counting as a change.
        valoresOriginales("Prefijo") = If(Consecutivo.Prefijo, "")
        valoresOriginales("Sufijo") = If(Consecutivo.Sufijo, "")
        valoresOriginales("LongitudNumerica") = Consecutivo.LongitudNumerica
        valoresOriginales("Separador") = If(Consecutivo.Separador, "")
    End Sub

    Private Sub SeleccionarPeriodicidad(periodicidad As String)
        cmbPeriodicidad.ValordelControl = periodicidad
    End Sub

    Private Sub AplicarReadonlyPostUso()
        txbCodigo.IsEnabled = False
        txbCodigo.MensajedeAyuda = "El código no puede modificarse después del primer uso."
        cmbPeriodicidad.IsEnabled = False
        cmbPeriodicidad.MensajedeAyuda = "La periodicidad no puede modificarse después del primer uso."
        txbValorDesde.IsEnabled = False
        txbIncremento.IsEnabled = False
        txbPrefijo.IsEnabled = False
        txbSufijo.IsEnabled = False
        txbLongitud.IsEnabled = False
        txbSeparador.IsEnabled = False

        'ValorHasta permanece editable (solo ampliación)
        txbValorHasta.MensajedeAyuda = "Solo puede mantenerlo o ampliarlo; vacío = Ilimitado."
    End Sub

    ''' <summary>
    ''' Walks the visual tree depth-first and keeps going after the first failure, so every visible,
    ''' required, empty PeldenixTexto is flagged at once. Only that control type is checked.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim hayError = False

        For i = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child = VisualTreeHelper.GetChild(grid, i)
            If TypeOf child Is PeldenixTexto Then
                Dim texto = CType(child, PeldenixTexto)
                If texto.EsObligatorio AndAlso texto.Visibility = Visibility.Visible Then
                    If String.IsNullOrWhiteSpace(texto.ValordelControl) Then
                        texto.TieneErrorControl = True
                        hayError = True
                    End If
                End If
            End If

            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then hayError = True
            End If
        Next
        Return Not hayError
    End Function

    ''' <summary>
    ''' An empty selection becomes "UNICA". If the original Periodicidad was Nothing, CampoCambio
    ''' sees "UNICA" against Nothing and sends it.
    ''' </summary>
    Private Function ObtenerPeriodicidad() As String
        Dim periodicidad = Convert.ToString(cmbPeriodicidad.ValordelControl)

        If String.IsNullOrWhiteSpace(periodicidad) Then Return "UNICA"

        Return periodicidad
    End Function

    ''' <summary>
    ''' Text that is not a valid Long, such as "abc" or a number too large for Long, returns Nothing
    ''' just like empty text. In ValorHasta that means unlimited.
    ''' </summary>
    Private Function ObtenerOpcionalLong(texto As String) As Long?
        If String.IsNullOrWhiteSpace(texto) Then Return Nothing

        Dim resultado As Long
        If Long.TryParse(texto, resultado) Then Return resultado

        Return Nothing
    End Function

    Private Function ObtenerOpcionalInt(texto As String) As Integer?
        If String.IsNullOrWhiteSpace(texto) Then Return Nothing

        Dim resultado As Integer
        If Integer.TryParse(texto, resultado) Then Return resultado

        Return Nothing
    End Function

    'Retorna True si el valor actual del control versus original indica que el usuario cambió el campo
    Private Function CampoCambio(nombre As String, valor As Object) As Boolean
        ' An unknown name returns False, so it is never sent. Nothing against Nothing counts as
        ' unchanged. Example: original ValorHasta Nothing and new value 1000 gives True.
        Dim original As Object = Nothing
        If Not valoresOriginales.TryGetValue(nombre, original) Then Return False
        If valor Is Nothing Then Return original IsNot Nothing
        If original Is Nothing Then Return True

        Return Not original.Equals(valor)
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The order is: reentry guard, required fields, numeric length, post-use ValorHasta rules,
    ''' then save. The guardando flag is raised only once every check has passed.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If guardando Then Exit Sub
        If Consecutivo Is Nothing Then Exit Sub
        If Not ValidarControles(gridInfo) Then
            PeldenixNotificacion.Mostrar("Complete los campos obligatorios", "Validación", 3, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
            Exit Sub
        End If

        'Validaciones cliente-side anticipadas para feedback más rápido
        Dim longitudNumerica = ObtenerOpcionalInt(Convert.ToString(txbLongitud.ValordelControl))
        ' "0" or "-3" is rejected here. "abc" parses to Nothing and passes as if the field were
        ' empty.
        If longitudNumerica.HasValue AndAlso longitudNumerica.Value <= 0 Then
            PeldenixNotificacion.Mostrar("La longitud numérica debe ser vacía o mayor que 0.", "Validación", 3, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
            txbLongitud.TieneErrorControl = True
            Exit Sub
        End If

        ' An unlimited maximum cannot become finite, and a finite one may only stay the same,
        ' grow, or become unlimited. Example: current 500, so 400 is rejected while 500, 800 or
        ' empty is accepted.
        If Consecutivo.YaUsado Then
            'Validaciones adicionales client-side para ValorHasta post-uso mostrar error
            Dim valorHastaNuevo = ObtenerOpcionalLong(Convert.ToString(txbValorHasta.ValordelControl))
            Dim valorHastaActual = Consecutivo.ValorHasta

            If Not valorHastaActual.HasValue AndAlso valorHastaNuevo.HasValue Then
                PeldenixNotificacion.Mostrar("No es posible reducir el valor máximo de Ilimitado a un valor finito.", "Validación", 3, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
                txbValorHasta.TieneErrorControl = True
                Exit Sub
            End If

            If valorHastaActual.HasValue AndAlso valorHastaNuevo.HasValue AndAlso valorHastaNuevo.Value < valorHastaActual.Value Then
                PeldenixNotificacion.Mostrar("El valor máximo solo puede mantenerse o ampliarse.", "Validación", 3, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
                txbValorHasta.TieneErrorControl = True
                Exit Sub
            End If
        End If

        ' Finally clears the flag even if the save throws, so the button works again.
        guardando = True
        Try
            Await GuardarConsecutivo()
        Finally
            guardando = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether the save succeeded. The click handler awaits it but ignores the result.
    ''' </summary>
    Private Async Function GuardarConsecutivo() As Task(Of Boolean)
        'Armamos el request frontend: solo se envían campos que cambiaron o se limpian
        Dim request As New ConsecutivoGuardarFrontendRequest With {.Id = Consecutivo.Id}

        Dim codigo = Convert.ToString(txbCodigo.ValordelControl)
        Dim nombre = Convert.ToString(txbNombre.ValordelControl)
        Dim periodicidad = ObtenerPeriodicidad()
        Dim valorDesde As Long
        ' If TryParse fails, valorDesde stays 0, and that 0 is what gets compared with the
        ' original.
        Long.TryParse(Convert.ToString(txbValorDesde.ValordelControl), valorDesde)

        Dim incremento As Integer
        Integer.TryParse(Convert.ToString(txbIncremento.ValordelControl), incremento)

        Dim valorHasta = ObtenerOpcionalLong(Convert.ToString(txbValorHasta.ValordelControl))
        Dim prefijo = Convert.ToString(txbPrefijo.ValordelControl)
        Dim sufijo = Convert.ToString(txbSufijo.ValordelControl)
        Dim longitudNumerica = ObtenerOpcionalInt(Convert.ToString(txbLongitud.ValordelControl))
        Dim separador = Convert.ToString(txbSeparador.ValordelControl)

        'Identificación
        If txbCodigo.IsEnabled AndAlso CampoCambio("Codigo", codigo) Then request.Codigo = codigo
        If CampoCambio("Nombre", nombre) Then request.Nombre = nombre
        'Reglas de secuencia
        If cmbPeriodicidad.IsEnabled AndAlso CampoCambio("Periodicidad", periodicidad) Then request.Periodicidad = periodicidad
        ' The IsEnabled checks keep fields locked after first use out of the request, even if
        ' their values differ.
        If txbValorDesde.IsEnabled AndAlso CampoCambio("ValorDesde", valorDesde) Then request.ValorDesde = valorDesde
        If txbIncremento.IsEnabled AndAlso CampoCambio("Incremento", incremento) Then request.Incremento = incremento

        'Formato: texto vacío implica limpiar el campo
        If txbPrefijo.IsEnabled AndAlso CampoCambio("Prefijo", prefijo) Then
            If prefijo = "" Then request.LimpiarCampo("Prefijo") Else request.Prefijo = prefijo
        End If

        If txbSufijo.IsEnabled AndAlso CampoCambio("Sufijo", sufijo) Then
            If sufijo = "" Then request.LimpiarCampo("Sufijo") Else request.Sufijo = sufijo
        End If

        If txbLongitud.IsEnabled AndAlso CampoCambio("LongitudNumerica", longitudNumerica) Then
            If Not longitudNumerica.HasValue Then request.LimpiarCampo("LongitudNumerica") Else request.LongitudNumerica = longitudNumerica
        End If

        If txbSeparador.IsEnabled AndAlso CampoCambio("Separador", separador) Then
            If separador = "" Then request.LimpiarCampo("Separador") Else request.Separador = separador
        End If

        'ValorHasta solo si cambió - null = Ilimitado
        If CampoCambio("ValorHasta", valorHasta) Then
            If Not valorHasta.HasValue Then request.LimpiarCampo("ValorHasta") Else request.ValorHasta = valorHasta
        End If

        Try
            PeldenixCargando.SetCargando(Me, "Guardando consecutivo...")

            ' Task.Run keeps the UI thread free during the call. The await resumes on the UI
            ' thread, so the notifications and the close below run there.
            Dim respuesta As ApiResponse = Await Task.Run(Function() ApiAlmacen.GuardarConsecutivo(request))

            If respuesta Is Nothing Then
                PeldenixMensaje.Mostrar("No se recibió respuesta del servidor", "Error", MessageBoxImage.Error)
                Return False
            End If

            ' Only the exact string "OK" counts as success. Any other state shows the server's
            ' detail text as an error.
            If respuesta.Estado = "OK" Then
                PeldenixNotificacion.Mostrar(respuesta.DetalleTexto(), "Consecutivos", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
                ' Closing with True tells the caller that the save happened. btnSalir_Click closes
                ' with Nothing instead.
                PeldenixVentana.Cerrar(True, Me)
                Return True
            Else
                PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error", MessageBoxImage.Error)
                Return False
            End If

        Catch ex As Exception
            ' Any exception, including one from the server call, ends here with a generic message,
            ' and its details are not shown.
            PeldenixMensaje.Mostrar("No fue posible guardar el consecutivo. Intente nuevamente.", "Error", MessageBoxImage.Error)
            Return False
        Finally
            ' Removes the loading overlay on every path, including the early Return when the
            ' response is Nothing.
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function
End Class
