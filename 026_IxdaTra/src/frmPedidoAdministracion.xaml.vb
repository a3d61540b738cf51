' Lists customer orders in a grid, filters them by status and, in real-time mode, reloads them
' every ten seconds and raises a notification when new pending orders appear. On first load the
' form builds the grid columns and row colours, fills the date range, loads the orders and the
' company parameters, attaches to the observable and starts the timer. The order list is reloaded
' from several places: the reload button, the search button, the timer tick and observable events.
' Status checkboxes only narrow what the grid shows, and only after the form has finished loading.
' The timer tick keeps a running list of pending order ids so it can count only the ones it has
' not reported yet.
Imports VelraRo
Imports RenraVik
Imports AlbeNor

''' <summary>
''' Orders screen. As an IObserver it also reloads when the observable reports ActualizarPedidos.
''' </summary>
Public Class frmPedidoAdministracion
    Implements IObserver

#Region "VARIABLES Y PARAMETROS"
    ''' <summary>
    ''' First day of the working month, so day 17 of a month gives day 1 of that same month; it is
    ''' the default start of the date range.
    ''' </summary>
    Private ReadOnly FechaInicio As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    Private ReadOnly TimerPedidos As New Windows.Threading.DispatcherTimer
    ''' <summary>
    ''' Set only at the end of the first Loaded pass; until then the filter handlers do nothing.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Parameters of the logged-in company, passed to the order detail window; it stays Nothing if
    ''' the API returns no rows.
    ''' </summary>
    Private EmpresaPedidos As EmpresaParams
    ''' <summary>
    ''' Comma-separated ids of pending orders already notified, such as "0,5,7"; Nothing means the
    ''' next tick treats every pending order as new.
    ''' </summary>
    Private Ids As String
    ''' <summary>
    ''' Stops a timer tick from starting while an earlier async tick is still running.
    ''' </summary>
    Private Ocupado As Boolean
#End Region

#Region "FUNCIONES Y SUBS"
    Private Sub CargarImagenesFormulario()
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaPedidos()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "PedidoDireccion", .Titulo = "Dirección", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "PedidoTelefono", .Titulo = "Telefono", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})

        ' Columns already defined on the grid are appended after the five built here, so the five
        ' fixed columns come first.
        For Each item In gridPedidos.Columnas
            columnas.Add(item)
        Next

        gridPedidos.Columnas = columnas
        gridPedidos.grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch

    End Sub

    ''' <summary>
    ''' Colours whole rows by Estado; the four values must match, letter for letter, the status
    ''' strings used in FiltrarGrilla.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()

        'PENDIENTES
        Dim cc As New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "Estado", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = "PENDIENTE"}
        cc.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = Media.Brushes.LightSkyBlue}
        gridPedidos.FormatoCondiciones.Add(cc)

        'ACEPTADOS
        cc = New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "Estado", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = "ACEPTADO"}
        cc.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = Media.Brushes.LimeGreen}
        gridPedidos.FormatoCondiciones.Add(cc)

        'RECHAZADOS
        cc = New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "Estado", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = "RECHAZADO"}
        cc.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = Media.Brushes.LightCoral}
        gridPedidos.FormatoCondiciones.Add(cc)

        'FINALIZADOS
        cc = New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "Estado", .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal, .Value1 = "FINALIZADO"}
        cc.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.FontWeight = FontWeights.Bold, .Background = Media.Brushes.Silver}
        gridPedidos.FormatoCondiciones.Add(cc)

    End Sub

    ''' <summary>
    ''' Builds one filter that joins with OR a term for each checked status. With Aceptados and
    ''' Pendientes checked it produces "([Estado] = 'ACEPTADO') OR ([Estado] = 'PENDIENTE')".
    ''' </summary>
    Private Sub FiltrarGrilla()

        If CargoForm Then
            Dim fil As String = ""

            If chbAceptados.Seleccionado Then

                If Not String.IsNullOrWhiteSpace(fil) Then
                    fil &= " OR "
                End If

                fil &= "([Estado] = 'ACEPTADO')"
            End If

            If chbPendientes.Seleccionado Then

                If Not String.IsNullOrWhiteSpace(fil) Then
                    fil &= " OR "
                End If

                fil &= "([Estado] = 'PENDIENTE')"
            End If

            If chbRechazados.Seleccionado Then

                If Not String.IsNullOrWhiteSpace(fil) Then
                    fil &= " OR "
                End If

                fil &= "([Estado] = 'RECHAZADO')"
            End If

            If chbFinalizados.Seleccionado Then

                If Not String.IsNullOrWhiteSpace(fil) Then
                    fil &= " OR "
                End If

                fil &= "([Estado] = 'FINALIZADO')"
            End If

            ' With no status checked the filter becomes "(False)", which hides every row instead
            ' of showing all of them.
            If String.IsNullOrWhiteSpace(fil) Then
                fil = "(False)"
            End If

            gridPedidos.grid.FilterString = fil.Trim
        End If
    End Sub

    ''' <summary>
    ''' Keeps the first row returned. An API error shows a message and leaves EmpresaPedidos
    ''' unchanged. The function returns True in every case.
    ''' </summary>
    Private Async Function CargarEmpresaParametros(idEmpresa As Integer) As Task(Of Boolean)
        Dim respuestaApi = Await Task.Run(Function() ApiPedidos.GetEmpresaParametros(idEmpresa))

        If respuestaApi.Item1.Resultado = ApiEstado.OK Then
            If respuestaApi.Item2.Count > 0 Then
                EmpresaPedidos = respuestaApi.Item2.First
            End If
        Else
            PeldenixMensaje.Mostrar(respuestaApi.Item1.DetalleTexto, "Error Cargando Parametros de la Empresa", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Null dates are passed on unchanged. Real-time callers pass none, and date searches pass
    ''' both.
    ''' </summary>
    Private Async Function CargarPedidos(Optional fechaDesde As Date? = Nothing, Optional fechaHasta As Date? = Nothing) As Task(Of Boolean)
#Disable Warning BC42358 ' Esta llamada a '...' no se ha esperado, se continuará con la ejecución del método actual mientras se completa la llamada
        Dim respuestaApi = Await Task.Run(Function() ApiPedidos.GetPedidos(0, fechaDesde, fechaHasta))
#Enable Warning BC42358 ' Esta llamada a '...' no se ha esperado, se continuará con la ejecución del método actual mientras se completa la llamada

        If respuestaApi.Item1.Resultado = ApiEstado.OK Then
            ' An empty result clears the grid. An API error shows a message and leaves the current
            ' rows in place.
            If respuestaApi.Item2.Count > 0 Then
                gridPedidos.Datos = respuestaApi.Item2
            Else
                gridPedidos.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(respuestaApi.Item1.DetalleTexto, "Error Cargando Pedidos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region

#Region "EVENTOS"
    ''' <summary>
    ''' Shared handler for the status checkboxes; it re-filters the rows already loaded and does not
    ''' call the API.
    ''' </summary>
    Private Sub FiltroCambiaSeleccion(sender As Object, e As EventArgs)
        If CargoForm Then
            FiltrarGrilla()
        End If
    End Sub

    Private Async Sub GridPedidos_PresionaBotonRecargarDatos(sender As Object, e As Windows.RoutedEventArgs)
        Dim fechaDesde As Date? = Nothing, fechaHasta As Date? = Nothing
        ' In real-time mode the date boxes are ignored, so a manual reload matches what the timer
        ' loads.
        If Not (tgTiempoReal.IsChecked) Then
            fechaDesde = txbFechaDesde.ValordelControl
            fechaHasta = txbFechaHasta.ValordelControl
        End If
        SetCargando(Me, "Cargando Pedidos...")
        Await CargarPedidos(fechaDesde, fechaHasta)
        RemoveCargando(Me)
    End Sub

    Private Async Sub TimerPedidos_Tick(sender As Object, e As EventArgs)
        ' Ocupado is set before the first Await, so ticks that fire while this one is still
        ' waiting skip it. The toggle check also makes a timer started by Loaded do nothing while
        ' real-time mode is off.
        If Not Ocupado And tgTiempoReal.IsChecked Then
            Ocupado = True
#Disable Warning BC42358 ' Esta llamada a '...' no se ha esperado, se continuará con la ejecución del método actual mientras se completa la llamada
            Await CargarPedidos()

            Dim respuestaApi = Await Task.Run(Function() ApiPedidos.GetPedidosPendientesCantidad())

            If respuestaApi.Item1.Resultado = ApiEstado.OK Then
                Dim cantidadNuevos As Integer
                Dim notificar As Boolean

                If respuestaApi.Item2.Count > 0 Then
                    ' Waits one second before comparing ids; Ocupado stays set during the wait.
                    Await Task.Delay(1000)
                    ' First pass after the list was cleared: it seeds Ids with every pending id
                    ' and reports all of them. For pending ids 5 and 7 it builds "0,5,7," and then
                    ' trims it to "0,5,7", reporting 2.
                    If IsNothing(Ids) Then
                        Ids = "0,"
                        For Each itemPedido In respuestaApi.Item2
                            Ids &= itemPedido.Id & ","
                        Next
                        Ids = Ids.Trim(","c)

                        cantidadNuevos = respuestaApi.Item2.Count
                        notificar = True
                    Else
                        Dim tbPedidos = respuestaApi.Item2.ToDataTable
                        ' The DataTable filter keeps the pending rows whose Id is not yet in Ids.
                        ' With Ids "0,5,7" and pending 5, 7 and 9, only 9 remains. It is appended
                        ' to give "0,5,7,9" and 1 is reported.
                        Dim dtActualPedidos = tbPedidos.Select("(Id not in(" & Ids & "))") 'La diferencia entre comparar la tabla viene filtrada y la tabla actual en id tb pedidos
                        If dtActualPedidos.Length > 0 Then
                            cantidadNuevos = dtActualPedidos.Length
                            For Each itemFila In dtActualPedidos
                                Ids += "," & itemFila("Id")
                            Next
                            Ids = Ids.Trim(","c)
                            notificar = True
                        End If
                    End If
                End If

                If notificar Then
                    Dim imagenNotificacion As New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/LogoPeldenixFlat.png", UriKind.Relative))
                    PeldenixNotificacion.Mostrar(String.Format("Tiene Nuevos Pedidos PENDIENTES {0}Pedidos Nuevos: {1}", vbLf, cantidadNuevos), "IxdaTra", 3, imagenNotificacion, Media.Brushes.RoyalBlue, Nothing, False, False)
                End If
            End If
            ' Cleared even when the count request failed, so the next tick can run.
            Ocupado = False
#Enable Warning BC42358 ' Esta llamada a '...' no se ha esperado, se continuará con la ejecución del método actual mientras se completa la llamada
        End If
    End Sub

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' Searches only when both dates are set; otherwise the click does nothing.
        If Not IsNothing(txbFechaDesde.ValordelControl) And Not IsNothing(txbFechaHasta.ValordelControl) Then
            Dim fechaDesde As Object = txbFechaDesde.ValordelControl, fechaHasta As Object = txbFechaHasta.ValordelControl 'Debe Crearlas Para No pasarlas por Referencia
            SetCargando(Me, "Cargando Pedidos...")
            Await CargarPedidos(fechaDesde, fechaHasta)
            RemoveCargando(Me)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnVerPedido_Click(sender As Object, e As RoutedEventArgs)
        Dim itemPedido As Pedido = gridPedidos.ItemSeleccionado

        If Not IsNothing(itemPedido) Then
            SetCargando(Me, "Cargando...")
            ' Fetches the full order by the selected row's Id. The loading overlay is removed
            ' before the result is checked, so it also closes on error.
            Dim respuestaApi = Await Task.Run(Function() ApiPedidos.GetPedidoPorCodigo(itemPedido.Id, True, True, False, True, True))
            RemoveCargando(Me)
            If respuestaApi.Item1.Resultado = ApiEstado.OK Then
                Dim frmPedidoDetalle As New frmPedidoDetalle With {.PedidoActual = respuestaApi.Item2, .EmpresaActual = EmpresaPedidos}

                PeldenixVentana.Mostrar(frmPedidoDetalle, "Detalles del Pedido", Me, 600, 900, False, False, 0, SizeToContent.Manual)
            Else
                PeldenixMensaje.Mostrar(respuestaApi.Item1.DetalleTexto, "Error consultando datos del pedido", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles both states of the toggle. Real-time mode locks the date inputs and starts the
    ''' timer. Turning it off unlocks them, stops the timer and clears Ids, so the next real-time
    ''' run reports every pending order again.
    ''' </summary>
    Private Sub TgTiempoReal_Checked(sender As Object, e As RoutedEventArgs)
        If tgTiempoReal.IsChecked Then
            txbFechaDesde.IsEnabled = False
            txbFechaHasta.IsEnabled = False
            btnBuscar.IsEnabled = False
            TimerPedidos.Start()
        Else
            txbFechaDesde.IsEnabled = True
            txbFechaHasta.IsEnabled = True
            btnBuscar.IsEnabled = True
            TimerPedidos.Stop()
            Ids = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Loaded can fire more than once. Only the first pass builds the grid, loads data, attaches to
    ''' the observable and sets CargoForm; every pass resets two checkboxes and restarts the timer.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CargarImagenesFormulario()
            CrearGrillaPedidos()
            CrearCondicionesGrilla()


            txbFechaDesde.ValordelControl = FechaInicio
            txbFechaHasta.ValordelControl = Parametros.FechaTrabajo

            SetCargando(Me, "Cargando Pedidos...")
            ' Orders and then company parameters are loaded one after the other under the same
            ' overlay, whose text changes between the two steps.
            Await CargarPedidos()
            SetText("Cargando Parametros...", Me)

            Await CargarEmpresaParametros(Parametros.EmpresaIngreso.Codigo)
            RemoveCargando(Me)

            ' The handler is added only inside the first pass, so repeated Loaded events do not
            ' attach it twice.
            AddHandler TimerPedidos.Tick, AddressOf TimerPedidos_Tick
            TimerPedidos.Interval = New TimeSpan(0, 0, 10)


            'Suscripción a la interface observable
            Observable.Attach(Me)

            ' Real-time mode is switched on by default once the data has loaded.
            tgTiempoReal.IsChecked = True

            CargoForm = True
        End If

        ' Runs after CargoForm is set, so on every load finished and rejected orders start hidden
        ' if the checkbox change raises the filter handler.
        chbFinalizados.Seleccionado = False
        chbRechazados.Seleccionado = False

        TimerPedidos.Start()

    End Sub

    ''' <summary>
    ''' Stopping the timer on unload ends polling while the control is off screen; the next Loaded
    ''' starts it again.
    ''' </summary>
    Private Sub UserControl_Unloaded(sender As Object, e As RoutedEventArgs)
        TimerPedidos.Stop()
    End Sub

    ''' <summary>
    ''' Reloads with no date range when the observable reports ActualizarPedidos, the same way the
    ''' timer does, whatever the real-time toggle shows.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarPedidos
                Await CargarPedidos()
        End Select
    End Sub
#End Region

End Class
