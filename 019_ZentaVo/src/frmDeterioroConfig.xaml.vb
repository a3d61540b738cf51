' Edits two linked kinds of record, each with its own form area and grid: DeterioroConfig setups
' (three account codes, description, state) and DeterioroRangos rows (setup code, from and to
' limits, percentage, description). Field values move into DeterioroActual or RangoActual through
' the Get methods and back out to the fields through the Set methods. Saving reads the fields,
' validates them, sends the record to ApiContabilidad on a worker thread, then clears the area and
' reloads from the API. ListaRangos holds the ranges for all setups. The range grid shows only
' those whose CodConfig matches the setup selected in gridDeterioro, so FiltrarRangos must run
' after the list or the selection changes.
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class frmDeterioroConfig
    Implements IObserver

    ''' <summary>
    ''' Host passed to PeldenixVentana.Cerrar on exit; set by the caller, or defaulted to this
    ''' control on first load.
    ''' </summary>
    Public FormularioPadre As UserControl

    ''' <summary>
    ''' Ranges for all setups from the last successful CargarDeterioroRangos call; FiltrarRangos
    ''' hands the grid a new filtered list, so filtering never shrinks this one.
    ''' </summary>
    Private ListaRangos As New List(Of DeterioroRangos)


    ''' <summary>
    ''' Setup bound to the configuration fields; replaced on grid selection and by
    ''' LimpiarFormularioConfiguracion, and filled from the fields by GetDeterioro before saving.
    ''' </summary>
    Private DeterioroActual As New DeterioroConfig
    ''' <summary>
    ''' Range bound to the range fields, handled the same way as DeterioroActual by the range
    ''' methods.
    ''' </summary>
    Private RangoActual As New DeterioroRangos


    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded. Loaded can fire again when the control is
    ''' shown again, and without this flag the grids would be rebuilt and Observable.Attach would be
    ''' called again.
    ''' </summary>
    Private CargoForm As Boolean = False

#Region "Configuracion Formulario"

    ''' <summary>
    ''' Dato names the DeterioroConfig property shown in each column; Descripcion alone widens
    ''' automatically.
    ''' </summary>
    Private Sub CrearColumnasGridConfiguracion()
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodConfig", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "CtaCartera", .Titulo = "Cuenta Cartera", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "CtaDeterioro", .Titulo = "Cuenta Deterioro", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "CtaGasto", .Titulo = "Cuenta Gasto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}
        }
        gridDeterioro.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Limits are whole-number columns and Porcentaje is decimal, matching the Int32 and Decimal
    ''' parses in GetDeterioroRango.
    ''' </summary>
    Private Sub CrearColumnasGridRangos()

        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodConfig", .Titulo = "Configuracion", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "RangoDesde", .Titulo = "Rango Desde", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "RangoHasta", .Titulo = "Rango Hasta", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "Porcentaje", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}
        }

        gridDeterioroRango.Columnas = columnas
    End Sub

    Private Sub CargarImagenesFormulario()
        imgBtnLimpiar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Clears both areas; LimpiarFormularioConfiguracion also empties the range grid, so no ranges
    ''' show until a setup is selected again.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormularioConfiguracion()
        LimpiarFormularioRango()

        txbCuentaCartera.Enfocar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, FormularioPadre)
    End Sub

#End Region

    ''' <summary>
    ''' Loads the chosen setup into the fields, which through SetDeterioro also presets
    ''' txbDeterioroConfig, then shows only its ranges. A Nothing selection is ignored and the
    ''' fields keep their last values.
    ''' </summary>
    Private Sub gridDeterioro_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item As DeterioroConfig = gridDeterioro.ItemSeleccionado

        If Not IsNothing(item) Then
            DeterioroActual = item
            SetDeterioro()
            txbCuentaCartera.Enfocar()

            FiltrarRangos()
        End If
    End Sub

    ''' <summary>
    ''' SetDeterioroRango overwrites txbDeterioroConfig with this range's CodConfig, so the range
    ''' area follows the range, not the setup selected above.
    ''' </summary>
    Private Sub gridDeterioroRango_SeleccionaItem(sender As Object, e As EventArgs)
        Dim rango As DeterioroRangos = gridDeterioroRango.ItemSeleccionado

        If Not IsNothing(rango) Then
            RangoActual = rango
            SetDeterioroRango()
            txbRangoDesde.Enfocar()
        End If
    End Sub

    Private Sub txbDescripcionConfig_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            ' Enter moves focus to the save button instead of saving directly.
            Helpers.EnfocarControlAsync(btnGuardarConfig)
        End If
    End Sub

    Private Sub txbDescripcionRango_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardarRango)
        End If
    End Sub


    ''' <summary>
    ''' Copies the range fields into RangoActual, creating it first if it is Nothing.
    ''' BtnGuardarRango_Click calls this before ValidarDatosRangos, so RangoActual already holds the
    ''' parsed values even when validation then fails.
    ''' </summary>
    Private Sub GetDeterioroRango()
        If IsNothing(RangoActual) Then
            RangoActual = New DeterioroRangos
        End If

        Dim codConfig = txbDeterioroConfig.ValordelControl
        ' TryParse stores 0 when the text is not a whole number. Validation rejects non-numeric
        ' range limits and percentages, so such input is not saved.
        Int32.TryParse(codConfig, RangoActual.CodConfig)
        Dim rngDesde As String = txbRangoDesde.ValordelControl
        Int32.TryParse(rngDesde, RangoActual.RangoDesde)
        Dim rngHasta As String = txbRangoHasta.ValordelControl
        Int32.TryParse(rngHasta, RangoActual.RangoHasta)
        Dim porcentaje As String = txbPorcentaje.ValordelControl
        ' Decimal.TryParse follows the current culture, so whether "2,5" or "2.5" reads as two and
        ' a half depends on the machine's settings.
        Decimal.TryParse(porcentaje, RangoActual.Porcentaje)
        RangoActual.Descripcion = txbDescripcionRango.ValordelControl
    End Sub
    Private Sub SetDeterioroRango()
        txbDeterioroConfig.ValordelControl = RangoActual.CodConfig
        txbRangoDesde.ValordelControl = RangoActual.RangoDesde
        txbRangoHasta.ValordelControl = RangoActual.RangoHasta
        txbPorcentaje.ValordelControl = RangoActual.Porcentaje
        txbDescripcionRango.ValordelControl = RangoActual.Descripcion
    End Sub

    ''' <summary>
    ''' CodConfig is not read from the form, so it keeps the value of the selected record, or the
    ''' new object's default after a clear.
    ''' </summary>
    Private Sub GetDeterioro()
        If IsNothing(DeterioroActual) Then
            DeterioroActual = New DeterioroConfig
        End If

        DeterioroActual.CtaCartera = txbCuentaCartera.ValordelControl
        DeterioroActual.CtaDeterioro = txbCuentaDeterioro.ValordelControl
        DeterioroActual.CtaGasto = txbCuentaGasto.ValordelControl
        DeterioroActual.Descripcion = txbDescripcionConfig.ValordelControl
        DeterioroActual.Estado = cbxEstado.ValordelControl

        ' Creator and creation time are stamped only when missing, so an existing record keeps its
        ' original values across later edits.
        If String.IsNullOrWhiteSpace(DeterioroActual.UsrGen) Then
            DeterioroActual.UsrGen = Parametros.UsuarioIngreso.Login
        End If
        If DeterioroActual.FechaGen = Nothing Then
            DeterioroActual.FechaGen = Now
        End If
    End Sub
    ''' <summary>
    ''' txbDeterioroConfig is shared with the range area, so selecting a setup also sets the setup
    ''' code that a new range will be saved under.
    ''' </summary>
    Private Sub SetDeterioro()
        txbCuentaCartera.ValordelControl = DeterioroActual.CtaCartera
        txbCuentaDeterioro.ValordelControl = DeterioroActual.CtaDeterioro
        txbCuentaGasto.ValordelControl = DeterioroActual.CtaGasto
        txbDescripcionConfig.ValordelControl = DeterioroActual.Descripcion
        txbDeterioroConfig.ValordelControl = DeterioroActual.CodConfig
        cbxEstado.ValordelControl = DeterioroActual.Estado
    End Sub

    ''' <summary>
    ''' Checks every required field instead of stopping at the first failure, so all empty fields
    ''' get TieneErrorControl at once.
    ''' </summary>
    Private Function ValidarDatosConfiguracion() As Boolean
        Dim ok As Boolean = True


        If String.IsNullOrWhiteSpace(txbCuentaCartera.ValordelControl) Then
            txbCuentaCartera.TieneErrorControl = True
            ok = False
        End If

        If String.IsNullOrWhiteSpace(txbCuentaDeterioro.ValordelControl) Then
            txbCuentaDeterioro.TieneErrorControl = True
            ok = False
        End If

        If String.IsNullOrWhiteSpace(txbCuentaGasto.ValordelControl) Then
            txbCuentaGasto.TieneErrorControl = True
            ok = False
        End If

        ' Normally filled, since the form sets cbxEstado to "V" on load and on every clear.
        If String.IsNullOrWhiteSpace(cbxEstado.ValordelControl) Then
            cbxEstado.TieneErrorControl = True
            ok = False
        End If

        If String.IsNullOrWhiteSpace(txbDescripcionConfig.ValordelControl) Then
            txbDescripcionConfig.TieneErrorControl = True
            ok = False
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Only the format is checked: any two whole numbers and any decimal pass, whatever their order
    ''' or size, plus a non-blank setup code.
    ''' </summary>
    Private Function ValidarDatosRangos() As Boolean
        Dim ok As Boolean = True

        If String.IsNullOrWhiteSpace(txbDeterioroConfig.ValordelControl) Then
            txbDeterioroConfig.TieneErrorControl = True
            ok = False
        End If

        ' numero only receives the parse result; what matters is whether each parse succeeds, so
        ' both limit checks reuse it.
        Dim numero As Integer
        If Not Int32.TryParse(CStr(txbRangoDesde.ValordelControl), numero) Then
            txbRangoDesde.TieneErrorControl = True
            ok = False
        End If

        If Not Int32.TryParse(CStr(txbRangoHasta.ValordelControl), numero) Then
            txbRangoHasta.TieneErrorControl = True
            ok = False
        End If

        Dim valorPorcentaje As Decimal
        If Not Decimal.TryParse(CStr(txbPorcentaje.ValordelControl), valorPorcentaje) Then
            txbPorcentaje.TieneErrorControl = True
            ok = False
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Also empties the range grid and the setup code field, which belong to the setup being
    ''' edited; Estado returns to "V" rather than blank.
    ''' </summary>
    Private Sub LimpiarFormularioConfiguracion()
        DeterioroActual = New DeterioroConfig
        txbCuentaCartera.ValordelControl = Nothing
        txbCuentaDeterioro.ValordelControl = Nothing
        txbCuentaGasto.ValordelControl = Nothing
        txbDescripcionConfig.ValordelControl = Nothing
        gridDeterioroRango.Datos = Nothing
        txbDeterioroConfig.ValordelControl = Nothing
        cbxEstado.ValordelControl = "V"
    End Sub

    ''' <summary>
    ''' Leaves txbDeterioroConfig as it is, so several ranges can be entered in a row for the same
    ''' setup.
    ''' </summary>
    Private Sub LimpiarFormularioRango()
        RangoActual = New DeterioroRangos
        txbRangoDesde.ValordelControl = Nothing
        txbRangoHasta.ValordelControl = Nothing
        txbPorcentaje.ValordelControl = Nothing
        txbDescripcionRango.ValordelControl = Nothing
    End Sub

    Private Sub BtnLimpiarConfiguracion_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormularioConfiguracion()
        txbCuentaCartera.Enfocar()
    End Sub

    Private Sub BtnLimpiarRango_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormularioRango()
        txbRangoDesde.Enfocar()
    End Sub

    ''' <summary>
    ''' Takes the setup from the grid selection, not from DeterioroActual. With setups 1 and 2
    ''' loaded and setup 1 selected, only ranges with CodConfig 1 are shown; with no selection the
    ''' grid is emptied.
    ''' </summary>
    Private Sub FiltrarRangos()

        Dim configuracion As DeterioroConfig = gridDeterioro.ItemSeleccionado
        If Not IsNothing(configuracion) Then
            gridDeterioroRango.Datos = ListaRangos.Where(Function(x) x.CodConfig = configuracion.CodConfig).ToList()
        Else
            gridDeterioroRango.Datos = Nothing
        End If

        gridDeterioro.RefrescarDatos()
    End Sub

    ''' <summary>
    ''' The fields are read into DeterioroActual before validation, so it holds the typed values
    ''' even when the save is refused. After a successful save the form is cleared and all setups
    ''' are reloaded, which refreshes both gridDeterioro and the setup list in txbDeterioroConfig;
    ''' ListaRangos is not reloaded.
    ''' </summary>
    Private Async Sub BtnGuardarConfiguracion_Click(sender As Object, e As RoutedEventArgs)
        GetDeterioro()

        If Not ValidarDatosConfiguracion() Then
            PeldenixMensaje.Mostrar("Faltan Datos por ingresar en el Formulario", "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        PeldenixCargando.SetCargando(Me, "Guardando Configuración del Deterioro")
        ' The API call runs on a worker thread so the loading overlay stays responsive; the Await
        ' resumes on the UI thread before any control is touched.
        Dim respuesta As ApiResponse = Await Task.Run(Function() ApiContabilidad.GuardarDeterioroParametros(DeterioroActual))
        ' The overlay is removed before the result is checked, so it goes away for both success
        ' and an error reply.
        PeldenixCargando.RemoveCargando(Me)

        If respuesta.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardardos correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
            LimpiarFormularioConfiguracion()

            PeldenixCargando.SetCargando(Me, "Cargando Configuraciones del Deterioro")
            Await CargarConfiguracionDeterioro()
            PeldenixCargando.RemoveCargando(Me)

            txbCuentaCartera.Enfocar()
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub BtnGuardarRango_Click(sender As Object, e As RoutedEventArgs)
        GetDeterioroRango()

        If Not ValidarDatosRangos() Then
            PeldenixMensaje.Mostrar("Faltan Datos por ingresar en el Formulario", "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        PeldenixCargando.SetCargando(Me, "Guardando Rango del Deterioro")
        ' RangoActual is sent as GetDeterioroRango built it, including the CodConfig typed or
        ' picked in txbDeterioroConfig.
        Dim respuesta As ApiResponse = Await Task.Run(Function() ApiContabilidad.GuardarDeterioroRango(RangoActual))
        PeldenixCargando.RemoveCargando(Me)

        If respuesta.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardardos correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
            LimpiarFormularioRango()

            PeldenixCargando.SetCargando(Me, "Cargando Rangos del Deterioro")
            ' This replaces ListaRangos, then FiltrarRangos refreshes the range grid for the
            ' selected setup.
            Await CargarDeterioroRangos()
            FiltrarRangos()
            PeldenixCargando.RemoveCargando(Me)

            txbRangoDesde.Enfocar()
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Fetches the chart of accounts once and gives the same list to all three account fields.
    ''' Failures are shown in a message box instead of being thrown, so callers continue and the
    ''' fields keep their previous lists.
    ''' </summary>
    Private Async Function CargarCuentas() As Task
        Try
            Dim resultado = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

            If resultado.Item1.Resultado = ApiEstado.OK Then
                txbCuentaCartera.ListaDatos = resultado.Item2
                txbCuentaDeterioro.ListaDatos = resultado.Item2
                txbCuentaGasto.ListaDatos = resultado.Item2
            Else
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Cargando Cuentas Contables", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error Cargando Cuentas Contables", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Function

    ''' <summary>
    ''' One result feeds both the setup grid and the setup picker in the range area.
    ''' </summary>
    Private Async Function CargarConfiguracionDeterioro() As Task
        Try
            Dim resultado = Await Task.Run(Function() ApiContabilidad.GetConfiguracionDeterioro())

            If resultado.Item1.Resultado = ApiEstado.OK Then
                gridDeterioro.Datos = resultado.Item2
                txbDeterioroConfig.ListaDatos = resultado.Item2
            Else
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Cargando Cuentas Contables", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error Cargando Configuraciones Deterioro", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Function

    ''' <summary>
    ''' Only replaces ListaRangos; the grid changes when FiltrarRangos runs afterwards. On failure
    ''' the previous list is kept.
    ''' </summary>
    Private Async Function CargarDeterioroRangos() As Task
        Try
            Dim resultado = Await Task.Run(Function() ApiContabilidad.GetDeterioroRangos())

            If resultado.Item1.Resultado = ApiEstado.OK Then
                ListaRangos = resultado.Item2
            Else
                PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "Error Cargando Rangos Deterioro", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error Cargando Rangos Deterioro", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Function

    ''' <summary>
    ''' The three loads run one after another and repeat every time Loaded fires, so returning to
    ''' the control refreshes accounts, setups and ranges. The range grid stays empty until a setup
    ''' is selected, because nothing here calls FiltrarRangos.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            If Not CargoForm Then
                ' When no host form was assigned, this control is its own parent; BtnSalir_Click
                ' passes it to PeldenixVentana.Cerrar.
                FormularioPadre = If(IsNothing(FormularioPadre), Me, FormularioPadre)
                CrearColumnasGridConfiguracion()
                CrearColumnasGridRangos()
                CargarImagenesFormulario()
                cbxEstado.ValordelControl = "V"
                ' Registers this control for the notifications handled in UpdateFromObservable.
                Observable.Attach(Me)
                CargoForm = True
            End If

            Await CargarCuentas()
            Await CargarConfiguracionDeterioro()
            Await CargarDeterioroRangos()
        Catch ex As Exception
        End Try

        txbCuentaCartera.Enfocar()
    End Sub

    ''' <summary>
    ''' Acts only on the account-list event: a change to the chart of accounts reloads the three
    ''' account pickers and leaves setups and ranges untouched. As an Async Sub it returns to the
    ''' notifier before the reload finishes.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        If tipoEvento = TiposEventosObservables.ActualizarCuentas Then
            Await CargarCuentas()
        End If
    End Sub
End Class
