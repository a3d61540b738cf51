' Runs the accounting close from a WPF user control, either in "Definitivo" mode, which first
' collects and validates the closing NIT, cost center, profit/loss accounts and closing offices,
' or in a plain mode that skips those parameters. UserControl_Loaded builds the grids, loads
' reference lists from the API and subscribes to the observable for later reloads.
' btnIniciarCierre_Click validates the date, reviews the chart of accounts, stamps
' RegistroCierreActual with a fresh Id and runs EjecutarCierrePrueba on a background thread. While
' that call runs, a 500 ms timer polls GetProcesoCierreDetalle by the same Id and refreshes the
' status grid, progress bar and label. A separate one-second DispatcherTimer blinks two option
' labels while either option check box is on.
Imports BelneLio
Imports AlbeNor.Componentes.AutoCompletar.PeldenixBusq
Imports ElreNor
Imports System.Timers
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports VelraRo
Imports DevExpress.Xpf.Core.ConditionalFormatting

Public Class frmCierreParcial
    Implements IObserver

    ''' <summary>
    ''' Step details of the current run; each successful poll replaces the whole list, and the grid,
    ''' progress bar and label all read from it.
    ''' </summary>
    Private ListaDetalles As New List(Of ProcesoCierreDetalles)
    ''' <summary>
    ''' Closing offices loaded in Definitivo mode; the start handler checks every entry for a
    ''' voucher type and number before sending the list to the API.
    ''' </summary>
    Private OficinasCierre As New List(Of CierreOficina)

    ''' <summary>
    ''' Full chart of accounts, used to find the accounts that close against a single third party.
    ''' </summary>
    Private listaCuentas As New List(Of PlanDeCuentas)
    Private listaTerceros As New List(Of Cliente)
    ''' <summary>
    ''' Shared by the run and the poller: AcomodaInterFace gives it a new Id before each run, and
    ''' BuscarEstados queries details by that same Id.
    ''' </summary>
    Private RegistroCierreActual As New ProcesoCierre
    ''' <summary>
    ''' Set from the menu tag parameter on load; only the exact value "Definitivo" enables the
    ''' parameter tab and its validations.
    ''' </summary>
    Private TipoCierre As String
    ''' <summary>
    ''' System.Timers timer, so Elapsed fires on a pool thread, not the UI thread; it is created
    ''' without starting and only runs while a close is executing.
    ''' </summary>
    Private TimerActualizarEstado As New Timer
    ''' <summary>
    ''' Runs on the UI thread, so its Tick can change brushes directly.
    ''' </summary>
    Private TimerOpcionesActivas As New DispatcherTimer
    ''' <summary>
    ''' Guards UserControl_Loaded, which WPF can raise more than once for the same control, so
    ''' grids, timers and the observable subscription are set up only once.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Reentrancy flag for Sincronizar: a poll that outlasts the 500 ms interval makes later ticks
    ''' skip instead of overlapping.
    ''' </summary>
    Private ocupado As Object = False

#Region "INICIO"
    Private Sub CargarImagenesFormulario()
        'Botones
        btnIniciarCierre.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Check_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Column Dato values must match property names of the ProcesoCierreDetalles items bound to the
    ''' grid.
    ''' </summary>
    Private Sub CrearGrillaEstados()
        Dim LC As New ListaColumnaGrilla
        LC.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        LC.Add(New ColumnaGrilla With {.Dato = "NombreTabla", .Titulo = "Nombre Tabla", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        LC.Add(New ColumnaGrilla With {.Dato = "Respuesta", .Titulo = "Respuesta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True})
        LC.Add(New ColumnaGrilla With {.Dato = "Exitoso", .Titulo = "Exitoso", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        gridHistoricosEstados.Columnas = LC
    End Sub

    ''' <summary>
    ''' Built only in Definitivo mode; TipoComp and IdComp are the fields the start handler requires
    ''' on every office.
    ''' </summary>
    Private Sub CrearGrillaOficinas()
        Dim LC As New ListaColumnaGrilla
        LC.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        LC.Add(New ColumnaGrilla With {.Dato = "OficinaNombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        LC.Add(New ColumnaGrilla With {.Dato = "CantidadCuentas", .Titulo = "Cant. Cuentas", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        LC.Add(New ColumnaGrilla With {.Dato = "TipoComp", .Titulo = "TipoDoc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        LC.Add(New ColumnaGrilla With {.Dato = "IdComp", .Titulo = "NumDoc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        gridOficinasCierre.Columnas = LC
    End Sub

    Private Sub CrearGrillaCuentas()
        Dim LC As New ListaColumnaGrilla
        LC.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        LC.Add(New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        LC.Add(New ColumnaGrilla With {.Dato = "TerceroCierre", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        LC.Add(New ColumnaGrilla With {.Dato = "TerceroCierreNombre", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        gridCuentas.Columnas = LC
    End Sub

    ''' <summary>
    ''' Highlights whole rows in bold light coral when their Exitoso value compares less than 1.
    ''' </summary>
    Private Sub CrearCondicionGrilla()
        Dim FC As New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "Exitoso", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Less, .Value1 = 1}

        FC.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}
        gridHistoricosEstados.FormatoCondiciones.Add(FC)
    End Sub

    ''' <summary>
    ''' The status timer is only created here and started later by IniciarActualizacionEstados; the
    ''' blink timer starts right away and keeps running until the exit button stops it.
    ''' </summary>
    Private Sub IniciarTimers()
        'Actualizar la lista de estados
        TimerActualizarEstado = New Timer(500)
        AddHandler TimerActualizarEstado.Elapsed, AddressOf Sincronizar
        'Activar Desactivar las dos opciones activas
        TimerOpcionesActivas = New DispatcherTimer()
        TimerOpcionesActivas.Interval = TimeSpan.FromSeconds(1)
        AddHandler TimerOpcionesActivas.Tick, AddressOf TimerOpcionActivas_Tick
        TimerOpcionesActivas.Start()
    End Sub

    ''' <summary>
    ''' The null checks cover the event firing while the XAML is still being built, before the named
    ''' controls exist; the catch swallows any failure in either branch.
    ''' </summary>
    Private Sub TabOpcionesCierreDefinitivo_SelectionChanged(sender As Object, e As DevExpress.Xpf.Core.TabControlSelectionChangedEventArgs)
        Try
            'El cambio de pestaña entre la de cerrar paràmetros y la de estados
            If TabInformacionCierre.IsSelected Then
                If Not IsNothing(ChbSacarTercerosRelevantes) Then ChbSacarTercerosRelevantes.Visibility = Visibility.Collapsed

                If Not IsNothing(gridHistoricosEstados) Then gridHistoricosEstados.Visibility = Visibility.Collapsed
                If Not IsNothing(pnlCierreDefinitivo) Then pnlCierreDefinitivo.Visibility = Visibility.Visible

                If Not IsNothing(pnlProgresoEstado) Then pnlProgresoEstado.Visibility = Visibility.Collapsed
                'Enfocar el primer control
                If Not IsNothing(txbNitCierre) Then txbNitCierre.Enfocar()
            Else
                pnlCierreDefinitivo.Visibility = Visibility.Collapsed
                gridHistoricosEstados.Visibility = Visibility.Visible

                pnlProgresoEstado.Visibility = Visibility.Visible
                ChbSacarTercerosRelevantes.Visibility = Visibility.Collapsed
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Locks the buttons and the option check box for the run, then gives RegistroCierreActual a
    ''' new GUID and timestamp so polling only sees details of this run; it must run before the API
    ''' call and before polling starts.
    ''' </summary>
    Private Sub AcomodaInterFace()
        txbEstado.Text = "Iniciando Cierre..."
        pnlBotones.IsEnabled = False
        ChbSacarTercerosRelevantes.IsEnabled = False

        'Inicializar el estado del objeto de registros
        RegistroCierreActual.Id = Guid.NewGuid.ToString
        RegistroCierreActual.Fecha = Date.Now
    End Sub

    ''' <summary>
    ''' The bar stays indeterminate until the first details arrive, when ActualizarBarraProgreso
    ''' switches it to a real value.
    ''' </summary>
    Public Sub IniciarActualizacionEstados()
        TimerActualizarEstado.Start()
        ProgBarProgresoEstado.IsIndeterminate = True
        lbPorcentaje.Visibility = Visibility.Hidden
    End Sub

    ''' <summary>
    ''' Stops only the polling; the click handler fetches the details once more after the run
    ''' finishes.
    ''' </summary>
    Public Sub DetenerActualizacionEstados()
        TimerActualizarEstado.Stop()
    End Sub

    ''' <summary>
    ''' Blinks the two labels while either option is checked: hovering an info button holds both
    ''' red, otherwise each second toggles between red and the blue #FF2196F3.
    ''' </summary>
    Private Sub TimerOpcionActivas_Tick(sender As Object, e As EventArgs)
        If chbCerrarCtasDisp.IsChecked Or chbCerrarCtasImp.IsChecked = True Then
            If btnInfoDisp.IsMouseOver Or btnInfoImp.IsMouseOver = True Then
                pknDisp.Foreground = Brushes.Red
                pknImp.Foreground = Brushes.Red
            Else
                ' Compares against the Brushes.Red instance assigned on the previous tick to
                ' decide which color comes next.
                If pknDisp.Foreground Is Brushes.Red Or pknImp.Foreground Is Brushes.Red Then
                    pknDisp.Foreground = CType(New BrushConverter().ConvertFromString("#FF2196F3"), SolidColorBrush)
                    pknImp.Foreground = CType(New BrushConverter().ConvertFromString("#FF2196F3"), SolidColorBrush)
                Else
                    pknDisp.Foreground = Brushes.Red
                    pknImp.Foreground = Brushes.Red
                End If
            End If
        End If
    End Sub
#End Region

#Region "ACTUALIZAR ESTADOS"
    ''' <summary>
    ''' Does nothing while no details have arrived, which keeps Last in the helpers from throwing on
    ''' an empty list.
    ''' </summary>
    Private Sub ActualizarInterface()
        If ListaDetalles.Count > 0 Then
            ActualizarGrilla()
            ActualizarBarraProgreso()
            ActualizarLabelEstado()
        End If
    End Sub
    Private Sub ActualizarGrilla()
        ' Clears the source before reassigning so the grid is reset even if the same list instance
        ' comes back, then focuses the newest row.
        gridHistoricosEstados.Datos = Nothing
        gridHistoricosEstados.Datos = ListaDetalles
        gridHistoricosEstados.SetItemEnfocado(ListaDetalles.Count - 1, 0)
    End Sub
    ''' <summary>
    ''' Uses the newest detail's TotalComandos as the maximum and its position as the value; e.g. 3
    ''' entries of 8 commands gives value 3 and 37.5, shown as "38%".
    ''' </summary>
    Private Sub ActualizarBarraProgreso()
        ProgBarProgresoEstado.IsIndeterminate = False
        ''Obtener el ultimo elemento de la lista
        Dim UltimoDetalle = ListaDetalles.Last

        Dim TotalComandos As Integer = UltimoDetalle.TotalComandos
        ' IndexOf finds the first entry equal to the last one, so with distinct entries this
        ' equals the list count.
        Dim ComandoActual As Integer = ListaDetalles.IndexOf(UltimoDetalle) + 1

        ProgBarProgresoEstado.Maximum = TotalComandos
        ProgBarProgresoEstado.Value = ComandoActual

        lbPorcentaje.Visibility = Visibility.Visible
        ' Integer operands with / give a Double, so a TotalComandos of zero yields a non-finite
        ' value rather than an exception.
        Dim Porcentaje = (ComandoActual * 100) / TotalComandos
        lbPorcentaje.Text = $"{Porcentaje.ToString("0")}%"
    End Sub
    Private Sub ActualizarLabelEstado()
        'Obtener el ultimo elemento de la lista
        Dim UltimoDetalle = ListaDetalles.Last
        txbEstado.Text = $"TABLA: {UltimoDetalle.NombreTabla}, RESULTADO: {UltimoDetalle.Respuesta}"
    End Sub

    ''' <summary>
    ''' Opens a 400x650 popup showing the full detail of the clicked status row.
    ''' </summary>
    Private Sub gridHistoricosEstados_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridHistoricosEstados.ItemSeleccionado) Then
            Dim ItemSeleccionado As ProcesoCierreDetalles = gridHistoricosEstados.ItemSeleccionado
            Dim frmDetalleEstadoCierre = New frmPopUpDetalleCierre With {.DetalleSeleccionado = ItemSeleccionado}
            PeldenixVentana.Mostrar(frmDetalleEstadoCierre, "Detalle del Cierre", Me, 400, 650)
        End If
    End Sub

#End Region

#Region "CONTROL DE PARÁMETROS"
    ''' <summary>
    ''' Enter in the patrimonial account box moves focus to the start button.
    ''' </summary>
    Private Sub txbCuentaPatrimonial_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnIniciarCierre)
        End If
    End Sub

    ''' <summary>
    ''' The info button is visible only while its option is checked; the blink timer reads the same
    ''' check box.
    ''' </summary>
    Private Sub chbCerrarCtasDisp_Checked(sender As Object, e As RoutedEventArgs)
        If chbCerrarCtasDisp.IsChecked Then
            btnInfoDisp.Visibility = Visibility.Visible
        Else
            btnInfoDisp.Visibility = Visibility.Collapsed
        End If
    End Sub

    Private Sub chbCerrarCtasImp_Checked(sender As Object, e As RoutedEventArgs)
        If chbCerrarCtasImp.IsChecked Then
            btnInfoImp.Visibility = Visibility.Visible
        Else
            btnInfoImp.Visibility = Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Stops the blink timer before closing the window through PeldenixVentana.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        TimerOpcionesActivas.Stop()
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The IsOpen guard keeps repeated hover events from re-placing an already open flyout.
    ''' </summary>
    Private Sub MostrarInfoCierreCtasDisponible()
        If Not TooltipInfoCerrarCtasDisp.IsOpen Then
            ' Configura la ubicación relativa al control donde quieres que aparezca el tooltip
            TooltipInfoCerrarCtasDisp.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings With {
            .ShowIndicator = True
        }
            TooltipInfoCerrarCtasDisp.VerticalOffset = 5
            ' Offsets by half the button width so the indicator points at the button's center.
            TooltipInfoCerrarCtasDisp.HorizontalOffset = btnInfoDisp.ActualWidth / 2
            TooltipInfoCerrarCtasDisp.PlacementTarget = btnInfoDisp
            TooltipInfoCerrarCtasDisp.IsOpen = True
        End If
    End Sub

    Private Sub OcultarInfoCerrarCtasDisp()
        TooltipInfoCerrarCtasDisp.IsOpen = False
    End Sub

    Private Sub MostrarInfoCierreCtasImpuesto()
        If Not TooltipInfoCerrarCtasImp.IsOpen Then
            ' Configura la ubicación relativa al control donde quieres que aparezca el tooltip
            TooltipInfoCerrarCtasImp.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings With {
            .ShowIndicator = True
        }
            TooltipInfoCerrarCtasImp.VerticalOffset = 5
            TooltipInfoCerrarCtasImp.HorizontalOffset = btnInfoImp.ActualWidth / 2
            TooltipInfoCerrarCtasImp.PlacementTarget = btnInfoImp
            TooltipInfoCerrarCtasImp.IsOpen = True
        End If
    End Sub

    Private Sub OcultarInfoCerrarCtasImp()
        TooltipInfoCerrarCtasImp.IsOpen = False
    End Sub
#End Region

#Region "INICIALIZACIÓN"
    ''' <summary>
    ''' Loads run one after another with the loading text updated before each; every loader reports
    ''' its own API errors and returns True, so a failed list does not stop the later ones.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaEstados()
            CrearCondicionGrilla()

            ' When the menu tag is missing, TipoCierre stays Nothing and the form takes the
            ' non-Definitivo layout.
            Dim _paramPeldenixMenu = Helpers.GetTagPeldenixMenu(Me)
            If Not IsNothing(_paramPeldenixMenu) Then
                TipoCierre = _paramPeldenixMenu.Parametro
            End If

            IniciarTimers()

            ' In Definitivo mode the account, third-party, cost-center, period-result and office
            ' lists are needed before the parameter controls are usable.
            If TipoCierre = "Definitivo" Then
                CrearGrillaCuentas()
                CrearGrillaOficinas()
                PeldenixCargando.SetCargando(Me, $"Cargando Listado de Cuentas...")
                Await CargarCuentas()
                PeldenixCargando.SetText("Cargando Terceros...", Me)
                Await CargarTerceros()
                PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
                Await CargarCentroCosto()
                PeldenixCargando.SetText("Cargando Resultado Periodo...", Me)
                Await ConsultarResultadoPeriodo()
                PeldenixCargando.SetText("Cargando Oficinas Cierre...", Me)
                Await CargarOficinasCierre()
                PeldenixCargando.RemoveCargando(Me)
                'Traer todas las cuentenes que cierran por terceros y que en el campo terceros cierre lleve excatamente un solo tercero
                Dim cuentasCierran = listaCuentas.Where(Function(c) c.CierraTer And c.TerceroCierre > 0).ToList

                ' Only accounts with CierraTer set and a positive TerceroCierre reach this loop
                ' and the accounts grid.
                For Each Cuenta In cuentasCierran
                    Try
                        ' First throws when no third party matches, including when the third-party
                        ' list failed to load, so the name falls back to "No Encontrado".
                        Cuenta.TerceroCierreNombre = listaTerceros.First(Function(t) t.Identificacion = Cuenta.TerceroCierre).NombreTercero
                    Catch ex As Exception
                        Cuenta.TerceroCierreNombre = "No Encontrado"
                    End Try
                Next


                gridCuentas.Datos = cuentasCierran
                txbNitCierre.ValordelControl = Parametros.EmpresaIngreso.Nit
                txbCuentaGananciaPerdida.ValordelControl = Parametros.EmpresaIngreso.CuentaCierre
                lbAño.Text = Parametros.FechaTrabajo.Year
                txbNitCierre.Enfocar()
            Else
                TabOpcionesCierreDefinitivo.Visibility = Visibility.Collapsed
                pnlCierreDefinitivo.Visibility = Visibility.Collapsed
                gridHistoricosEstados.Visibility = Visibility.Visible
                pnlProgresoEstado.Visibility = Visibility.Visible
                ChbSacarTercerosRelevantes.Visibility = Visibility.Collapsed
            End If

            ' Checking both options at the end fires their Checked handlers in either mode,
            ' showing the info buttons and starting the blink.
            chbCerrarCtasDisp.IsChecked = True
            chbCerrarCtasImp.IsChecked = True

            'Conectar el formulario al observable
            Observable.Attach(Me)

            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads third parties or cost centers when another part of the program signals a change;
    ''' names already set on the accounts grid are not recomputed.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentroCosto()
        End Select
    End Sub

    ''' <summary>
    ''' Runs the API call on a background thread; the result is a pair of status and data, and the
    ''' data feeds both account pickers and listaCuentas.
    ''' </summary>
    Async Function CargarCuentas() As Task(Of Boolean)
        Dim ResultadoApi = Await Task.Run(Function() ElreNor.ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True))

        If ResultadoApi.Item1.Resultado = ApiEstado.OK Then

            listaCuentas = ResultadoApi.Item2
            txbCuentaGananciaPerdida.ListaDatos = ResultadoApi.Item2
            txbCuentaPatrimonial.ListaDatos = ResultadoApi.Item2
        Else

            PeldenixMensaje.Mostrar(ResultadoApi.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Always returns True; failures only show a message, leaving the previous list in place.
        Return True
    End Function

    Async Function CargarTerceros() As Task(Of Boolean)
        Dim ResultadoApi = Await Task.Run(Function() ApiGeneral.GetTercero())

        If ResultadoApi.Item1.Resultado = ApiEstado.OK Then

            listaTerceros = ResultadoApi.Item2
            txbNitCierre.ListaDatos = ResultadoApi.Item2

        Else

            PeldenixMensaje.Mostrar(ResultadoApi.Item1.DetalleTexto, "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Async Function CargarCentroCosto() As Task(Of Boolean)
        Dim ResultadoApi = Await Task.Run(Function() ApiContabilidad.GetCentroCosto())
        If ResultadoApi.Item1.Resultado = ApiEstado.OK Then
            txbCentroCosto.ListaDatos = ResultadoApi.Item2
        Else
            PeldenixMensaje.Mostrar(ResultadoApi.Item1.DetalleTexto, "Error cargando centros de costo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Sums Saldo over the level-1 rows whose CodCta is "Result" to pick the patrimonial account
    ''' and panel color.
    ''' </summary>
    Private Async Function ConsultarResultadoPeriodo() As Task(Of Boolean)
        Dim ResultadoApi = Await Task.Run(Function() ElreNor.ApiContabilidad.GetEstadoResultadoEstandar(1, 12, 0, 2))

        If ResultadoApi.Item1.Resultado = ApiEstado.OK Then
            Dim listaEstado = ResultadoApi.Item2
            Dim Tot = listaEstado.Where(Function(a) a.Nivel = 1 And a.CodCta = "Result").ToList
            ' Zero counts as a loss: a sum of 0 or -1500 selects CuentaPerdida and the red
            ' background, while 1500 selects CuentaUtilidad and green.
            Dim Resultado = Tot.Sum(Function(c) c.Saldo)

            'Decision para los popoeer de cuentas patrimoniales
            If Resultado <= 0 Then
                txbCuentaPatrimonial.TextoLabel = "Cuenta Patrimordial de Perdida :"
                txbCuentaPatrimonial.ValordelControl = Parametros.EmpresaIngreso.CuentaPerdida
                pnlResultado.Background = CType(New BrushConverter().ConvertFromString("#ef9a9a"), SolidColorBrush)
            Else
                txbCuentaPatrimonial.TextoLabel = "Cuenta Patrimordial de Utilidad :"
                txbCuentaPatrimonial.ValordelControl = Parametros.EmpresaIngreso.CuentaUtilidad
                pnlResultado.Background = CType(New BrushConverter().ConvertFromString("#aed581"), SolidColorBrush)
            End If

            ' With the single-section custom format a negative value gets a leading minus, so
            ' -1500 shows as "-$1,500.00".
            lbResultado.Text = Resultado.ToString("$#,##0.00")
        Else
            PeldenixMensaje.Mostrar(ResultadoApi.Item1.DetalleTexto, "Error consultando resultado del periodo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Replaces OficinasCierre, which the start handler validates and passes to the closing call.
    ''' </summary>
    Public Async Function CargarOficinasCierre() As Task(Of Boolean)
        Dim resultadoAPi = Await Task.Run(Function() ApiGeneral.GetOficinasCierre())
        If resultadoAPi.Item1.Resultado = ApiEstado.OK Then
            OficinasCierre = resultadoAPi.Item2
            gridOficinasCierre.Datos = OficinasCierre
        Else
            PeldenixMensaje.Mostrar(resultadoAPi.Item1.DetalleTexto, "Error cargando las oficinas de cierre", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region


#Region "EJECUCIÓN CIERRE"
    ''' <summary>
    ''' Flow: date check, parameter validation in Definitivo mode, account reviews, then the closing
    ''' call with polling around it; afterwards the buttons are always re-enabled and the final
    ''' state text is chosen.
    ''' </summary>
    Private Async Sub btnIniciarCierre_Click(sender As Object, e As RoutedEventArgs)
        ' Read before any Await so the value used is the one checked when the button was pressed.
        Dim SacarTercerosRelevantes = ChbSacarTercerosRelevantes.IsChecked
        gridHistoricosEstados.Datos = Nothing
        Dim resultadoApi As New ApiResponse
        Dim HayError As Boolean
        ' Only an explicit Error status from the date check blocks the run; every other status
        ' lets it continue.
        Dim PrevalidoCierreDefinitivo As Boolean = Await ValidaFechaCierre()

#Region "PARÁMETROS"
        If PrevalidoCierreDefinitivo Then

            If TipoCierre = "Definitivo" Then
                Dim NitCierre = CType(txbNitCierre.ItemSeleccionado, Cliente)
                Dim CentroCosto As Integer = 0
                ' A non-numeric cost center leaves the value at 0, which the check below flags.
                Integer.TryParse(txbCentroCosto.ValordelControl, CentroCosto)
                Dim CuentaUtilidad = CType(txbCuentaGananciaPerdida.ItemSeleccionado, PlanDeCuentas)
                Dim CuentaPerdidaUtilidad = CType(txbCuentaPatrimonial.ItemSeleccionado, PlanDeCuentas)

                Dim OficinasCerradas = CBool(chbCerrarCtasDisp.IsChecked)
                Dim DifInventariada = CBool(chbCerrarCtasImp.IsChecked)
                Dim TieneError As Boolean = False

                ' All checks run without stopping at the first failure so every invalid control
                ' gets marked at once.
                If OficinasCierre.Where(Function(o) String.IsNullOrWhiteSpace(o.TipoComp) Or o.IdComp = 0).Count <> 0 Then
                    PeldenixMensaje.Mostrar("Existen oficinas sin el comprobante de cierre parametrizado", "Datos Invalidos", MessageBoxButton.OK, MessageBoxImage.Error)
                    TieneError = True
                End If

                If IsNothing(NitCierre) Then
                    txbNitCierre.TieneErrorControl = True
                    TieneError = True
                End If

                If CentroCosto = 0 Then
                    txbCentroCosto.TieneErrorControl = True
                    TieneError = True
                End If

                If IsNothing(CuentaUtilidad) Then
                    txbCuentaGananciaPerdida.TieneErrorControl = True
                    TieneError = True
                End If

                If IsNothing(CuentaPerdidaUtilidad) Then
                    txbCuentaPatrimonial.TieneErrorControl = True
                    TieneError = True
                End If
#End Region

#Region "PRUEBA DEFINITIVO"
                ' Switching to the history tab and disabling the parameter tab keeps parameters
                ' from changing mid-run; the tab is re-enabled after the run or review finishes.
                If Not TieneError Then
                    'Mostrar el formulario de los estados

                    TabHistoricoEstados.IsSelected = True
                    'Deshabilitar la pestaña de parametros
                    TabOpcionesCierreDefinitivo.IsEnabled = False

                    'Ejecutar las modificaciones
                    HayError = Await RevisarCuentas()
                    ' RevisarCuentas and RevisarPropiedadesCuentas return True to mean stop, so
                    ' the second review only runs when the first passes.
                    If Not HayError Then HayError = Await RevisarPropiedadesCuentas()

                    If Not HayError Then

                        ' Must precede polling and the API call so both use the new
                        ' RegistroCierreActual Id.
                        AcomodaInterFace()
                        IniciarActualizacionEstados()
                        ' Blocks only a pool thread while the poller shows progress; the selected
                        ' NIT, cost center and both account codes come from the validated
                        ' controls.
                        resultadoApi = Await Task.Run(Function() ApiGeneral.EjecutarCierrePrueba(RegistroCierreActual, CBool(SacarTercerosRelevantes), OficinasCerradas, DifInventariada, True, True, True, True, True, NitCierre.Identificacion, OficinasCierre, CentroCosto, CuentaUtilidad.Codigo, CuentaPerdidaUtilidad.Codigo))

                        DetenerActualizacionEstados()
                    End If
                    TabOpcionesCierreDefinitivo.IsEnabled = True
                End If
            Else
                ' The plain mode runs the same two reviews but sends no office, NIT, cost center
                ' or accounts.
                HayError = Await RevisarCuentas()
                If Not HayError Then HayError = Await RevisarPropiedadesCuentas()

                If Not HayError Then
                    AcomodaInterFace()
                    IniciarActualizacionEstados()
                    resultadoApi = Await Task.Run(Function() ApiGeneral.EjecutarCierrePrueba(RegistroCierreActual, CBool(SacarTercerosRelevantes), False, False, True, True, True, True, False, 0, Nothing, 0, Nothing, Nothing))

                    DetenerActualizacionEstados()
                End If
            End If
        End If
        ' Runs on every path, including validation and date failures, so the form never stays
        ' locked.
        pnlBotones.IsEnabled = True
        ChbSacarTercerosRelevantes.IsEnabled = True
        'Actualizar los estados
        If resultadoApi.Resultado = ApiEstado.OK AndAlso resultadoApi.Detalle.Count = 0 AndAlso Not HayError AndAlso PrevalidoCierreDefinitivo Then

            ' Success also needs an empty Detalle list in the response; one final fetch shows the
            ' last steps the poller may have missed, and the success text replaces the last step's
            ' text only if that step is Exitoso.
            Await BuscarEstados()
            ActualizarInterface()

            If ListaDetalles.Count > 0 AndAlso ListaDetalles.Last.Exitoso Then
                txbEstado.Text = "Cierre ejecutado correctamente."
            End If
        Else
            ' On failure the bar leaves indeterminate mode and the API error text is shown, unless
            ' an account review stopped the run, which takes priority.
            ProgBarProgresoEstado.IsIndeterminate = False
            txbEstado.Text = $" Error al ejecutar el Cierre. {resultadoApi.DetalleTexto}"
            If HayError Then txbEstado.Text = "Error en Cuentas."
        End If
#End Region

#Region "Cierre provisional"

#End Region
    End Sub

#Region "VALIDACIÓN CIERRE DEFINITIVO"
    ''' <summary>
    ''' Returns False only on an Error status, after showing the API message.
    ''' </summary>
    Private Async Function ValidaFechaCierre() As Task(Of Boolean)
        Dim ResultadoApi = Await Task.Run(Function() ApiGeneral.ValidaFechaCierre())
        If ResultadoApi.Item1.Resultado = ApiEstado.Error Then
            PeldenixMensaje.Mostrar(ResultadoApi.Item1.DetalleTexto, "Error ejecutando cierre", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns False, meaning go on, when the call fails, returns no rows or has no rows flagged
    ''' AdvertenciaEnCierre; otherwise it returns whatever the review popup returns.
    ''' </summary>
    Private Async Function RevisarCuentas() As Task(Of Boolean)
        txbEstado.Text = "Verificando Cuentas..."
        Dim PropiedadesValidadas As Boolean = False
        Dim ResultadoApi = Await Task.Run(Function() ApiContabilidad.RevisarPlandeCuentas())

        If ResultadoApi.Item1.Resultado = ApiEstado.OK AndAlso ResultadoApi.Item2.Rows.Count > 0 Then
            Dim TablaCuentas As DataTable = ResultadoApi.Item2
            ' DataTable.Select with a filter string returns only the rows marked with a closing
            ' warning.
            Dim CuentasConProblema = TablaCuentas.Select("AdvertenciaEnCierre = True")
            If CuentasConProblema.Length > 0 Then
                ' Clone copies only the schema, so the popup receives a table with just the
                ' flagged rows.
                Dim ListaCuentasFiltrada = TablaCuentas.Clone  ' Clonar la estructura de la tabla original
                For Each row In CuentasConProblema
                    ListaCuentasFiltrada.Rows.Add(row.ItemArray)
                Next

                Dim PopUpCuentasRevision = New frmPopUpCierreRevisaCuentas With {.ListadoCuentas = ListaCuentasFiltrada, .ValidaPropiedades = True}
                PropiedadesValidadas = PeldenixVentana.Mostrar(PopUpCuentasRevision, "Error Verificando listado de Cuentas", Me, 350, 800)

            End If
        End If
        Return PropiedadesValidadas
    End Function

    ''' <summary>
    ''' Returns False, meaning go on, only when the call succeeds with no rows; rows found, after
    ''' showing the popup, or a failed call return True and stop the run.
    ''' </summary>
    Private Async Function RevisarPropiedadesCuentas() As Task(Of Boolean)
        txbEstado.Text = "Verificando Propiedades de las cuentas del año siguiente..."
        Dim PropiedadesValidadas As Boolean = True
        Dim ResultadoApi = Await Task.Run(Function() ApiContabilidad.RevisarPropiedadesCuentasAñoSiguiente())
        If ResultadoApi.Item1.Resultado = ApiEstado.OK Then
            If ResultadoApi.Item2.Rows.Count > 0 Then
                Dim TablaCuentas As DataTable = ResultadoApi.Item2
                Dim PopUpCuentasRevision = New frmPopUpCierreRevisaCuentas With {.ListadoCuentas = TablaCuentas, .ValidaPropiedades = True}
                PeldenixVentana.Mostrar(PopUpCuentasRevision, "Error Verificando propiedades de Cuentas", Me, 350, Helpers.GetAnchoPantalla(40))
            Else
                PropiedadesValidadas = False
            End If
        End If
        Return PropiedadesValidadas
    End Function
#End Region
    ''' <summary>
    ''' Timer handler on a pool thread: fetches details, then marshals the refresh to the UI thread
    ''' with Dispatcher.Invoke; exceptions are swallowed so a bad tick does not end polling.
    ''' </summary>
    Public Async Sub Sincronizar(sender As Object, e As ElapsedEventArgs)

        If Not ocupado Then
            ocupado = True
            Try

                Await BuscarEstados()
                Dispatcher.Invoke(Sub() ActualizarInterface())
            Catch ex As Exception

            End Try
            ' Cleared after the try so a failed poll cannot block the following ones.
            ocupado = False
        End If
    End Sub
    ''' <summary>
    ''' Keeps the previous details when the call fails, so the UI keeps showing the last known
    ''' state.
    ''' </summary>
    Private Async Function BuscarEstados() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetProcesoCierreDetalle(RegistroCierreActual.Id))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaDetalles = resultado.Item2
        End If
        Return True
    End Function
#Region "Mostrar Info Parámetros Cierre"
    ''' <summary>
    ''' Waits 300 ms off the UI thread, then shows the flyout of whichever info button is still
    ''' hovered, so a passing mouse opens nothing.
    ''' </summary>
    Private Async Sub btnInfoImp_MouseEnter(sender As Object, e As MouseEventArgs)
        If btnInfoImp.IsEnabled <> False OrElse btnInfoDisp.IsEnabled <> False Then
            Await Task.Run(Sub() System.Threading.Thread.Sleep(300))
            If btnInfoImp.IsMouseOver Then
                MostrarInfoCierreCtasImpuesto()
            ElseIf btnInfoDisp.IsMouseOver Then
                MostrarInfoCierreCtasDisponible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Waits three seconds before hiding, then closes only the flyouts whose buttons are no longer
    ''' hovered.
    ''' </summary>
    Private Async Sub btnInfoImp_MouseLeave(sender As Object, e As MouseEventArgs)
        Await Task.Run(Sub() System.Threading.Thread.Sleep(3000))
        If Not btnInfoImp.IsMouseOver Then OcultarInfoCerrarCtasImp()
        If Not btnInfoDisp.IsMouseOver Then OcultarInfoCerrarCtasDisp()
    End Sub
#End Region

#End Region
End Class
