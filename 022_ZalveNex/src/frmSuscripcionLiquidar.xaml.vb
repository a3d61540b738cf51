' A WPF form lets the user pick a subscription template, compute the client periods pending
' billing for it, tick clients and settle them in one request. On first load it fetches the
' template list into the selector and hides the selection column. Searching, settling or returning
' from a client popup reloads periods through CargarPeriodos, which replaces the shared client
' list bound to the grid and enables the settle button and selection column only when that list
' has rows. Settling gathers every period of every template of the ticked clients, sends them to
' the billing API, shows the resulting report and reloads.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor
Imports Newtonsoft.Json

Public Class frmSuscripcionLiquidar
    ''' <summary>
    ''' Guards one-time setup, since WPF can raise Loaded again whenever the control re-enters the
    ''' visual tree.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Bound to the grid and replaced wholesale by CargarPeriodos; the settle button reads the
    ''' Seleccionado flags from this same list.
    ''' </summary>
    Dim listaSuscripcionCliente As New List(Of ClienteFacturable)

    Private Sub CargarImagenesFormulario()
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnLiquidar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Factura_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaLiquidaciones()

        Dim ColumnasGrilla As New ListaColumnaGrilla
        ' The only editable column; its key "Seleccionado" is what the load and reload code hide
        ' or show by name.
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Seleccionado", .Titulo = "Liquidar", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Editable = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "Cliente", .Titulo = "Cliente", .AlineacionHeader = Windows.HorizontalAlignment.Left})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ClienteEstab", .Titulo = "Estab.", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = Windows.HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ClienteNombre", .Titulo = "Cliente Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})

        gridSuscripciones.Columnas = ColumnasGrilla

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Reloads periods for the currently chosen template without managing the loading overlay;
    ''' callers set and remove it around the await.
    ''' </summary>
    Private Async Function ActualizarPeriodos() As Task(Of Boolean)
        Dim plantillaIdentificador As Integer = 0
        ' A non-numeric or empty selector value leaves the identifier at 0, which is passed on
        ' unchanged.
        Integer.TryParse(txbPlantilla.ValordelControl, plantillaIdentificador)

        Await CargarPeriodos(plantillaIdentificador)

        Return True
    End Function

    Private Async Sub BtnLiquidar_Click(sender As Object, e As RoutedEventArgs)
        ' With, say, 3 of 5 rows ticked, the confirmation asks about 3 clients; with none ticked
        ' nothing happens.
        Dim listaSeleccionados As List(Of ClienteFacturable) = listaSuscripcionCliente.Where(Function(c) c.Seleccionado).ToList

        If listaSeleccionados.Count > 0 Then
            If PeldenixMensaje.Mostrar($"¿Esta seguro que desea liquidar los {listaSeleccionados.Count} Clientes de la lista?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                Dim listaPeriodosSeleccionados As New List(Of PeriodoFacturable)

                ' Flattens clients to periods: 2 ticked clients with 2 templates of 3 periods each
                ' send 12 periods in one call.
                For Each cliente As ClienteFacturable In listaSeleccionados
                    For Each plantilla As PlantillaFacturable In cliente.Plantillas
                        listaPeriodosSeleccionados.AddRange(plantilla.Periodos)
                    Next
                Next

                SetCargando(Me, "Liquidando Periodos...")
                ' The API call runs on a worker thread so the UI stays responsive behind the
                ' overlay.
                Dim apiRespuesta As ApiResponse = Await Task.Run(Function() ApiFacturacion.FacturarLiquidacionPeriodos(listaPeriodosSeleccionados))
                ' Removed before inspecting the result so the overlay clears on both the success
                ' and error paths.
                RemoveCargando(Me)

                If apiRespuesta.Resultado = ApiEstado.Ok Then
                    ' ObjetoRes is turned back into JSON text and deserialized into the typed
                    ' settlement used by the report.
                    Dim Liquidacion As SuscripcionLiquidacion = JsonConvert.DeserializeObject(Of SuscripcionLiquidacion)(apiRespuesta.ObjetoRes.ToString)
                    Dim formLiquidacionReporte As New frmLiquidacionReporte
                    formLiquidacionReporte.LiquidacionActual = Liquidacion

                    PeldenixVentana.Mostrar(formLiquidacionReporte,
                                     $"Facturas generadas en liquidacion #{Liquidacion.Id} - Fecha: {Liquidacion.FechaTexto}",
                                     Me)

                    ' Refreshes with the same template so the grid reflects the server after
                    ' settling.
                    SetCargando(Me, "Actualizando Periodos...")
                    Await ActualizarPeriodos()
                    RemoveCargando(Me)
                Else
                    PeldenixMensaje.Mostrar(apiRespuesta.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            End If
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaLiquidaciones()

            SetCargando(Me, "Cargando Plantillas...")
            Await CargarPlantillas()

            RemoveCargando(Me)

            ' The selection column stays hidden until a period search returns rows.
            gridSuscripciones.grid.Columns("Seleccionado").Visible = False
            txbPlantilla.ControlDestinoFoco = btnBuscar
            txbPlantilla.Enfocar()

            cargoForm = True
        End If
    End Sub

    Private Async Function CargarPlantillas() As Task(Of Boolean)
        ' The call returns a pair: Item1 carries the status and error text, Item2 the template
        ' data for the selector.
        Dim apiResp = Await Task.Run(Function() ApiFacturacion.GetSuscripcionPlantilla(0))

        If apiResp.Item1.Resultado = ApiEstado.Ok Then
            txbPlantilla.ListaDatos = apiResp.Item2
        Else
            PeldenixMensaje.Mostrar(apiResp.Item1.DetalleTexto, "Error consultando Plantillas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True on success or failure; errors are only reported to the user through the
        ' message box.
        Return True
    End Function

    Private Async Function CargarPeriodos(plantilla) As Task(Of Boolean)
        Dim apiResp = Await Task.Run(Function() ApiFacturacion.GetCalcularPeriodosPorFacturar(plantilla, True))

        If apiResp.Item1.Resultado = ApiEstado.Ok Then
            ' Replacing the list discards any check marks made on the previous result.
            listaSuscripcionCliente = apiResp.Item2
            gridSuscripciones.Datos = listaSuscripcionCliente

            ' An empty result disables settling and hides the check boxes, so no empty settlement
            ' can be started.
            If listaSuscripcionCliente.Count > 0 Then
                btnLiquidar.IsEnabled = True
                gridSuscripciones.grid.Columns("Seleccionado").Visible = True
            Else
                btnLiquidar.IsEnabled = False
                gridSuscripciones.grid.Columns("Seleccionado").Visible = False
            End If

        Else
            PeldenixMensaje.Mostrar(apiResp.Item1.DetalleTexto, "Error consultando Periodos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)

        Dim plantillaIdentificador As Integer = 0
        ' Same parsing as ActualizarPeriodos; the overlay text here marks a fresh calculation.
        Integer.TryParse(txbPlantilla.ValordelControl, plantillaIdentificador)

        SetCargando(Me, "Calculando Periodos...")
        Await CargarPeriodos(plantillaIdentificador)
        RemoveCargando(Me)

    End Sub

    Private Async Sub gridSuscripciones_SeleccionaItem(sender As Object, e As EventArgs)
        Dim clienteSeleccionado = gridSuscripciones.ItemSeleccionado
        ' The selected grid row is cast to ClienteFacturable and handed to the popup.
        Dim formPopUpPlaClientes As New frmPopUpPlantillaCliente() With {.ClienteActual = CType(clienteSeleccionado, ClienteFacturable)}
        Dim resultadoPopUp = PeldenixVentana.Mostrar(formPopUpPlaClientes, "Plantillas del Cliente", Me)

        ' A Nothing result from the popup skips the reload; any other result recomputes periods
        ' for the current template.
        If Not IsNothing(resultadoPopUp) Then
            SetCargando(Me, "Actualizando Periodos...")
            Await ActualizarPeriodos()
            RemoveCargando(Me)
        End If

    End Sub

End Class
