' A form that looks up, for a chosen document prefix, the DIAN numbering state (last used number,
' next number and recent movements) and lets the user move the next number forward. On the first
' Loaded it builds the icons, the grid columns and the prefix list, then runs CargarNumeracion.
' Changing the prefix or pressing refresh runs it again. The adjust button works only on data
' loaded for the prefix still selected. It validates the new number and a reason, asks for
' confirmation, calls the server, and reloads on success.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports RalteDex

''' <summary>
''' numeracionActual and prefijoActual are assigned together, and only after a successful query. A
''' failed reload therefore leaves the previous pair in place, and btnAjustar_Click compares
''' prefijoActual with the combo to notice that.
''' </summary>
Public Class frmNumeracionDian

    ''Objeto con la numeracion actualmente cargada en el formulario
    Dim numeracionActual As NumeracionDian

    ''Controla que el formulario solo se prepare una vez
    Dim cargoForm As Boolean

    ''Prefijo al que pertenece la numeracion cargada
    Dim prefijoActual As String

    ''' <summary>
    ''' The relative pack URIs point at resources inside the AlbeNor assembly. This runs only once,
    ''' on the first Loaded.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        imgBtnAjustar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Numero_32x32.png", UriKind.Relative))
        imgBtnActualizar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''Las columnas que lista el movimiento de la numeracion
    Private Sub CrearGrilla()
        ' Each Dato has to match a property name of the items in Movimientos, which are bound in
        ' CargarNumeracion. The employee and DIAN-response columns stretch with AutoAncho above
        ' their minimum, and the rest keep fixed widths.
        Dim columnas As New ListaColumnaGrilla()

        columnas.Add(New ColumnaGrilla With {.Dato = "Numero", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 90})
        columnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 110})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaEnvio", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100})
        columnas.Add(New ColumnaGrilla With {.Dato = "Periodo", .Titulo = "Periodo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 110})
        columnas.Add(New ColumnaGrilla With {.Dato = "Liquidacion", .Titulo = "Liq.", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreEmpleado", .Titulo = "Empleado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .AnchoMinimo = 180})
        columnas.Add(New ColumnaGrilla With {.Dato = "CuneDian", .Titulo = "CUNE", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 180})
        columnas.Add(New ColumnaGrilla With {.Dato = "MensajeRespuesta", .Titulo = "Respuesta de la DIAN", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .AnchoMinimo = 220})

        gridNumeracion.Columnas = columnas

    End Sub

    ''Devuelve el prefijo seleccionado; si no hay ninguno se usa NI
    Private Function PrefijoSeleccionado() As String
        ' If(...,"") turns a Nothing value into an empty string, and Trim makes a blank entry
        ' empty too. So both no selection and "  " end up as "NI".
        Dim prefijo As String = If(cbxPrefijo.ValordelControl, "").ToString().Trim()
        If prefijo = "" Then prefijo = "NI"
        Return prefijo
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''Ajusta el contador del prefijo: el sistema solo salta numeros para adelante, nunca los devuelve
    Private Async Sub btnAjustar_Click(sender As Object, e As RoutedEventArgs)

        ' If a reload after a prefix change failed, prefijoActual still names the old prefix. The
        ' adjust is then refused rather than using another prefix's counters.
        If IsNothing(numeracionActual) OrElse prefijoActual <> PrefijoSeleccionado() Then
            PeldenixNotificacion.Mostrar("Primero consulte la numeracion", "Notificacion de PELDENIX", 3, Nothing, Brushes.OrangeRed)
            Exit Sub
        End If

        Dim prefijo As String = PrefijoSeleccionado()

        Dim proximoNuevo As Integer
        ' TryParse rejects empty text, non-numeric text and values outside the Integer range.
        If Not Integer.TryParse(If(txbProximoNuevo.ValordelControl, "").ToString().Trim(), proximoNuevo) Then
            PeldenixMensaje.Mostrar("Escriba el numero con el que debe salir el proximo documento.", "Numero invalido", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            txbProximoNuevo.Enfocar()
            Exit Sub
        End If

        ' Asking for the current next number would reserve nothing, so only a notice is shown.
        If proximoNuevo = numeracionActual.ProximoConsecutivo Then
            PeldenixNotificacion.Mostrar($"La numeracion ya esta en {prefijo}{proximoNuevo}", "Notificacion de PELDENIX", 3, Nothing, Brushes.Gray)
            Exit Sub
        End If

        ' The new number must be above the last one used and not below the current next one.
        ' Going back would repeat documents already filed with the DIAN or reissue numbers
        ' reserved by an earlier jump.
        If proximoNuevo <= numeracionActual.UltimoConsecutivo OrElse proximoNuevo < numeracionActual.ProximoConsecutivo Then
            ' With UltimoConsecutivo 120 and ProximoConsecutivo 125, any value up to 124 is
            ' refused here, and 125 was already caught above. The first value accepted is 126.
            PeldenixMensaje.Mostrar($"El proximo documento debe ser mayor que {prefijo}{numeracionActual.UltimoConsecutivo}, que es el ultimo numero ya usado, y no menor que {prefijo}{numeracionActual.ProximoConsecutivo}, porque los numeros saltados antes quedan reservados." + vbNewLine + vbNewLine + "La numeracion solo se puede adelantar: retroceder haria que se repitieran documentos que ya estan radicados en la DIAN.", "No se puede retroceder", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            txbProximoNuevo.Enfocar()
            Exit Sub
        End If

        ' The reason is sent to the server along with the new number, so a blank reason stops the
        ' request.
        Dim motivo As String = If(txbMotivo.ValordelControl, "").ToString().Trim()
        If motivo = "" Then
            PeldenixMensaje.Mostrar("Escriba el motivo del ajuste. Queda guardado con el salto para poder explicar despues por que se saltaron esos numeros.", "Falta el motivo", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            txbMotivo.Enfocar()
            Exit Sub
        End If

        ' Example: next number 125 and new value 130 give 5 reserved numbers, 125 to 129. That
        ' matches the range shown in the confirmation text (ProximoConsecutivo to proximoNuevo -
        ' 1).
        Dim cantidadSaltada As Integer = proximoNuevo - numeracionActual.ProximoConsecutivo

        If PeldenixMensaje.Mostrar($"El proximo documento saldra como {prefijo}{proximoNuevo}." + vbNewLine + vbNewLine +
                               $"Se van a reservar {cantidadSaltada} numero(s) ({prefijo}{numeracionActual.ProximoConsecutivo} a {prefijo}{proximoNuevo - 1}) que no se volveran a usar." + vbNewLine + vbNewLine +
                               "Esto no se puede deshacer. ¿Continuar?", "Adelantar la numeracion", MessageBoxButton.YesNo, MessageBoxImage.Exclamation) <> MessageBoxResult.Yes Then Exit Sub

        PeldenixCargando.SetCargando(Me, "Ajustando la numeracion...")

        ' The server call runs off the UI thread. prefijo and proximoNuevo are locals captured
        ' before the await, so changing the combo meanwhile does not alter the request.
        Dim ajusteResp As VelraRo.ApiResponse = Await Task.Run(Function() ApiNomina.AjustarNumeracionNominaDian(prefijo, proximoNuevo, motivo))

        PeldenixCargando.RemoveCargando(Me)

        ' A Nothing response means the result is unknown: the jump may or may not have been
        ' applied. The user is told to query again before retrying.
        If IsNothing(ajusteResp) Then
            PeldenixMensaje.Mostrar("No se pudo ajustar la numeracion. Revise la conexion con el servidor y vuelva a consultar antes de reintentar.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' On success the reason box is cleared and the data reloaded. numeracionActual and
        ' txbProximoNuevo then show the new next number.
        If ajusteResp.Resultado = VelraRo.ApiEstado.Ok Then
            PeldenixNotificacion.Mostrar($"El proximo documento saldra como {prefijo}{proximoNuevo}", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green)
            txbMotivo.ValordelControl = ""
            Await CargarNumeracion()
        Else
            ' When the server rejects the request, its own detail text is what the user sees.
            PeldenixMensaje.Mostrar(ajusteResp.DetalleTexto(), "No se pudo ajustar la numeracion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' cargoForm keeps the setup from running again if Loaded fires a second time. It becomes
        ' True only after the combo gets "NI", so the selection handler skips that change and only
        ' the explicit call below loads.
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrilla()
            ' The prefixes are catalogue table PrefijoDian (the first commit's Tabla="PrefijoDian"), by code.
            Dim prefijos = Await Task.Run(Function() BelneLio.ApiGeneral.GetCatalogo("PrefijoDian", True))
            ' The catalogue list becomes anonymous items with Codigo and Descripcion, sorted by
            ' code.
            cbxPrefijo.ItemsSource = prefijos.Item2.OrderBy(Function(c) c.Codigo).Select(Function(c) New With {c.Codigo, .Descripcion = c.Valor}).ToList()
            cbxPrefijo.ValordelControl = "NI"
            cargoForm = True
            Await CargarNumeracion()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when new data were stored and shown. On any failure the message is shown,
    ''' False is returned, and the form's state and panels stay as they were.
    ''' </summary>
    Public Async Function CargarNumeracion() As Task(Of Boolean)

        Dim prefijo As String = PrefijoSeleccionado()

        PeldenixCargando.SetCargando(Me, "Consultando la numeracion...")

        Dim resultado As (VelraRo.ApiResponse, NumeracionDian)
        ' The Finally removes the loading overlay even if the task throws. The exception still
        ' goes to the caller.
        Try
            resultado = Await Task.Run(Function() ApiNomina.GetNumeracionNominaDian(prefijo, 50))
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try

        ' A missing response object means the server gave no answer at all.
        If IsNothing(resultado.Item1) Then
            PeldenixMensaje.Mostrar("No se pudo consultar la numeracion. Revise la conexion con el servidor.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If

        ' A non-Ok status, or an Ok status without data, is reported with the server's detail
        ' text.
        If resultado.Item1.Resultado <> VelraRo.ApiEstado.Ok OrElse IsNothing(resultado.Item2) Then
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error consultando la numeracion", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If

        numeracionActual = resultado.Item2
        prefijoActual = prefijo

        ''Panel de estado: que numero salio y que numero sale el proximo
        txtUltimoUsado.Text = If(numeracionActual.UltimoConsecutivo = 0, "ninguno todavia", $"{prefijo}{numeracionActual.UltimoConsecutivo}")
        ' Example: prefix NI with next number 125 shows "NI125". A last number of 0 shows "ninguno
        ' todavia" above instead of "NI0".
        txtProximo.Text = $"{prefijo}{numeracionActual.ProximoConsecutivo}"

        ''El campo de adelantar nace sugiriendo el siguiente numero
        txbProximoNuevo.ValordelControl = numeracionActual.ProximoConsecutivo

        ''Movimiento de la numeracion del prefijo
        gridNumeracion.Datos = Nothing
        ' Datos is set to Nothing just before, so this assignment is always a change of value for
        ' the grid, even if the same list came back.
        gridNumeracion.Datos = numeracionActual.Movimientos

        Return True

    End Function

    ''' <summary>
    ''' Skipped until setup is done, which avoids a second load when the initial "NI" value is set.
    ''' </summary>
    Private Async Sub cbxPrefijo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If cargoForm Then
            Await CargarNumeracion()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the selected prefix and discards any unsaved value typed in txbProximoNuevo.
    ''' </summary>
    Private Async Sub btnActualizar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarNumeracion()
    End Sub

End Class
