' Looks up cash register processes for a date range, office, register and cashier, shows them in a
' grid coloured by open or closed state, and totals the final cash of today's open processes. On
' load the screen sets up icons, grid columns and row colours, fills the office, cashier and
' register pick lists in turn, and then subscribes to application-wide notifications. A search
' replaces ListaProcesosCaja and the grid data, then recomputes the total from that list.
' Notifications reload a pick list or rerun the search, and cargoForm keeps the one-time setup and
' the filter from running before loading has finished.
Imports System.Windows.Controls.Primitives
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports DradeNo
Imports BelneLio
Imports AlbeNor
Imports System.Threading.Tasks
Public Class frmProcesoCaja
    Implements IObserver
    ''' <summary>
    ''' Rows of the last successful search, or an empty list after clearing. CalcularTotal sums from
    ''' this list, not from what the grid currently shows.
    ''' </summary>
    Dim ListaProcesosCaja As New List(Of ConsultaProcesoCaja)
    ''' <summary>
    ''' Stays False until UserControl_Loaded has finished its one-time setup, so a repeated Loaded
    ''' event does not rebuild columns or add the colour rules twice, and FiltrarLista does nothing
    ''' before then.
    ''' </summary>
    Dim cargoForm As Boolean

    <PermisoSistema(PermisosFacturacion.ObligaElegirCaja)>
    Private PuedeImprimir As Boolean = True

#Region "Metodos"
    ''' <summary>
    ''' Button icons are loaded from images in the AlbeNor assembly through relative pack URIs; this
    ''' runs once, from the load handler.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        Me.ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each Dato names the row field shown in the column. Money columns are right-aligned at a
    ''' fixed width of 160, while the date and type columns size to their content.
    ''' </summary>
    Private Sub CrearGrillaProcesosCaja()

        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla() With {.Dato = "OficinaProc", .Titulo = "Oficina", .TipoDato = AlbeNor.TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "NumCaja", .Titulo = "Caja", .TipoDato = AlbeNor.TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Cajero", .Titulo = "Cajero", .TipoDato = AlbeNor.TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "fecha", .Titulo = "Fecha", .TipoDato = AlbeNor.TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "baseinicial", .Titulo = "Base", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        columnas.Add(New ColumnaGrilla() With {.Dato = "valor", .Titulo = "Valor Total", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        columnas.Add(New ColumnaGrilla() With {.Dato = "vrefectivo", .Titulo = "Valor Efectivo", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        columnas.Add(New ColumnaGrilla() With {.Dato = "vrnoefectivo", .Titulo = "Valor no Efectivo", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Cambio", .Titulo = "Cambio", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        columnas.Add(New ColumnaGrilla() With {.Dato = "TotalEfectivo", .Titulo = "Efectivo Final", .TipoDato = AlbeNor.TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 160})
        columnas.Add(New ColumnaGrilla() With {.Dato = "Cerrado", .Titulo = "Cerrado", .TipoDato = AlbeNor.TipoDatoGrilla.Booleano, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla() With {.Dato = "TipoProceso", .Titulo = "Tipo", .TipoDato = AlbeNor.TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Center})

        gridProcesosCaja.Columnas = columnas

    End Sub

    ''' <summary>
    ''' Fills the total label, which is non-zero only when both date boxes hold the current system
    ''' date; Parametros.FechaTrabajo is not consulted here. A date box that fails to parse gets
    ''' DateTime.MinValue from TryParse, which replaces the preset Now value, so such a range gives
    ''' 0. Example: if today's rows are open with 100 and 50.5 and closed with 200, the label shows
    ''' $150.50.
    ''' </summary>
    Private Sub CalcularTotal()

        Dim totalFinal As Decimal = 0
        Dim fechaInicio As DateTime = DateTime.Now
        Dim fechaFin As DateTime = DateTime.Now
        DateTime.TryParse(txbFechaDesde.ValordelControl, fechaInicio)
        DateTime.TryParse(txbFechaHasta.ValordelControl, fechaFin)
        ' Comparing day/month/year strings matches the calendar day and ignores the time of day.
        If fechaInicio.ToString("dd/MM/yyyy") = DateTime.Now.ToString("dd/MM/yyyy") And fechaFin.ToString("dd/MM/yyyy") = DateTime.Now.ToString("dd/MM/yyyy") Then
            ' Only rows dated today with Cerrado equal to 0 count, so a range that ends today but
            ' starts earlier still totals 0.
            totalFinal = (From c In ListaProcesosCaja Where c.fecha.ToString("dd/MM/yyyy") = DateTime.Now.ToString("dd/MM/yyyy") And c.Cerrado = 0 Select c.TotalEfectivo).Sum()
        End If


        ' The $ is a literal; the grouping and decimal marks follow the current culture.
        lbTotalCajas.Text = totalFinal.ToString("$#,##0.00")

    End Sub

    ''' <summary>
    ''' Adds two whole-row rules on the Cerrado field: rows with value 0 get a bold light-green
    ''' background, and rows with value 1 get a bold light-coral background.
    ''' </summary>
    Sub CrearCondicionesGrilla()

        Dim rojoClaroCondition As DevExpress.Xpf.Grid.FormatCondition = New DevExpress.Xpf.Grid.FormatCondition()
        With rojoClaroCondition
            .ApplyToRow = True
            .FieldName = "Cerrado"
            .Value1 = 0
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
            Dim formato As DevExpress.Xpf.Core.ConditionalFormatting.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format()
            formato.FontWeight = FontWeights.Bold
            formato.Background = Brushes.LightGreen
            .Format = formato
        End With

        Dim redLightRuleCondition As DevExpress.Xpf.Grid.FormatCondition = New DevExpress.Xpf.Grid.FormatCondition()

        With redLightRuleCondition
            .ApplyToRow = True
            .FieldName = "Cerrado"
            .Value1 = 1
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
            Dim formato As DevExpress.Xpf.Core.ConditionalFormatting.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format()
            formato.FontWeight = FontWeights.Bold
            formato.Background = Brushes.LightCoral
            .Format = formato
        End With

        ' Both rules are needed; a row whose value matches neither keeps the default look.
        Me.gridProcesosCaja.FormatoCondiciones.Add(rojoClaroCondition)
        Me.gridProcesosCaja.FormatoCondiciones.Add(redLightRuleCondition)

    End Sub

#End Region


#Region "Controles"

#Region "Botones"

#Region "Click"
    ''' <summary>
    ''' Closes this screen through the application's window helper.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


#End Region

#End Region


#Region "Eventos"

    ''' <summary>
    ''' Keeps the range from being inverted: if the end date is earlier than the start, the end date
    ''' is set to the start. For example, a start of the 10th and an end of the 5th give an end of
    ''' the 10th.
    ''' </summary>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)
        Dim fechaDesde = txbFechaDesde.ValordelControl
        Dim fechaHasta = txbFechaHasta.ValordelControl

        If fechaHasta >= fechaDesde Then

        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If

    End Sub

    ''' <summary>
    ''' Same rule as for the start box: an end date before the start is snapped up to the start
    ''' date, and the start date is never moved.
    ''' </summary>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        Dim fechaDesde = txbFechaDesde.ValordelControl
        Dim fechaHasta = txbFechaHasta.ValordelControl

        If fechaHasta >= fechaDesde Then

        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If

    End Sub

    ''' <summary>
    ''' Builds a grid filter string from the two check boxes. Both checked gives "([Cerrado] = True)
    ''' OR ([Cerrado] = False)", one checked gives that one clause, and none checked gives
    ''' "(False)", which hides every row.
    ''' </summary>
    Private Sub FiltrarLista()

        If cargoForm = False Then Exit Sub

        Dim filtro As String = ""

        If chbCajaCerrada.Seleccionado = True Then
            If Not String.IsNullOrWhiteSpace(filtro) Then filtro &= " OR "
            filtro &= "([Cerrado] = True)"
        End If

        If chbCajaAbierta.Seleccionado Then
            If Not String.IsNullOrWhiteSpace(filtro) Then filtro &= " OR "
            filtro &= "([Cerrado] = False)"
        End If

        ' An empty filter would show every row, so it is replaced with a clause that matches
        ' nothing.
        If String.IsNullOrWhiteSpace(filtro) Then filtro = "(False)"

        Me.gridProcesosCaja.grid.FilterString = filtro.Trim

    End Sub

    Private Sub chbCajaCerrada_CambiaSeleccion(sender As Object, e As EventArgs)

        FiltrarLista()

    End Sub

    Private Sub gridProcesosCaja_EnfocaItem(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Opens a popup of the selected process's transactions, 450 by 800 with manual sizing; when
    ''' nothing is selected, nothing opens.
    ''' </summary>
    Private Sub gridProcesosCaja_SeleccionaItem(sender As Object, e As EventArgs)

        Dim proceso As ConsultaProcesoCaja = CType(gridProcesosCaja.ItemSeleccionado, ConsultaProcesoCaja)

        If IsNothing(proceso) = False Then

            Dim form As New frmPopupTransaccionesCaja
            form.ProcesoCajaActual = proceso
            PeldenixVentana.Mostrar(form, "Lista Transacciones Proceso", Me, 450, 800, False, False, 0, SizeToContent.Manual)

        End If

    End Sub

    Private Sub txbCajero_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter only moves focus to the search button; it does not start a search.
            Helpers.EnfocarControlAsync(Me.btnBuscar)
        End If
    End Sub

#End Region

#Region "Funciones"

    ''' <summary>
    ''' Resets the filters to the working date, with empty office, register and cashier boxes, and
    ''' empties both the list and the grid. The total label is left as it was, because CalcularTotal
    ''' is not called here.
    ''' </summary>
    Private Sub Limpiar()

        txbOficina.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = Parametros.FechaTrabajo
        txbFechaHasta.ValordelControl = Parametros.FechaTrabajo
        txbCaja.ValordelControl = Nothing
        txbCajero.ValordelControl = Nothing
        ListaProcesosCaja = New List(Of ConsultaProcesoCaja)
        gridProcesosCaja.Datos = Nothing

    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

#End Region

#Region "Asincrono"

    ''' <summary>
    ''' Runs the process query on a thread pool thread and then updates the grid. An empty or
    ''' non-numeric office, register or cashier box is sent as 0. A date box that fails to parse is
    ''' sent as DateTime.MinValue, because TryParse overwrites the preset Now value.
    ''' </summary>
    Private Async Function Buscar() As Task(Of Boolean)

        Dim fechaDesde = DateTime.Now
        Dim fechaHasta = DateTime.Now

        Dim oficina As Integer = 0
        Dim numCaja As Integer = 0
        Dim cajero As Integer = 0

        DateTime.TryParse(txbFechaDesde.ValordelControl, fechaDesde)
        DateTime.TryParse(txbFechaHasta.ValordelControl, fechaHasta)

        Integer.TryParse(txbOficina.ValordelControl, oficina)
        Integer.TryParse(txbCaja.ValordelControl, numCaja)
        Integer.TryParse(txbCajero.ValordelControl, cajero)

        Dim infoResultado = Await Task.Run(Function() ApiPos.GetProcesosCaja(fechaDesde, fechaHasta, oficina, numCaja, cajero))
        ' Item1 carries the call status and Item2 the rows. On an error a message is shown and the
        ' previous list and grid data stay in place.
        If infoResultado.Item1.Resultado = ApiEstado.OK Then

            ListaProcesosCaja = infoResultado.Item2
            ' The grid source is cleared before the new list is assigned, so the grid is rebound
            ' to the fresh rows.
            Me.gridProcesosCaja.Datos = Nothing
            Me.gridProcesosCaja.Datos = ListaProcesosCaja

        Else

            PeldenixMensaje.Mostrar(infoResultado.Item1.DetalleTexto, "Error Buscando Procesos Caja", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        ' The total is recomputed whether the query succeeded or failed; the result is always
        ' True.
        CalcularTotal()

        Return True

    End Function

    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' A loading overlay covers the screen while the search is awaited, and it is removed
        ' afterwards.
        PeldenixCargando.SetCargando(Me, "Cargando Procesos Cajas...")
        Await Buscar()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' Leaving the office box reloads the register pick list for that office, or with 0 when the
    ''' box is empty or not a number.
    ''' </summary>
    Private Async Sub txbOficina_SaleControl(sender As Object, e As EventArgs)
        Dim oficina As Integer = 0
        Integer.TryParse(txbOficina.ValordelControl, oficina)
        Await CargarListaCajas(oficina)
    End Sub

    ''' <summary>
    ''' Each pick list is awaited in order under a single overlay whose text changes per step. The
    ''' screen subscribes to notifications only after the lists are loaded, and it sets cargoForm
    ''' last.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesFormulario()
            CrearGrillaProcesosCaja()
            CrearCondicionesGrilla()
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarListaOficinas()
            PeldenixCargando.SetText("Cargando Cajeros", Me)
            Await CargarListaCajeros()
            PeldenixCargando.SetText("Cargando Cajas", Me)
            Await CargarListaCajas(0)
            PeldenixCargando.RemoveCargando(Me)
            VelraRo.Observable.Attach(Me)
            txbFechaDesde.ValordelControl = Parametros.FechaTrabajo
            txbFechaHasta.ValordelControl = Parametros.FechaTrabajo
            txbOficina.Enfocar()
            cargoForm = True
        End If

    End Sub

    ''' <summary>
    ''' Reacts to notifications from VelraRo.Observable by refreshing the matching pick list or
    ''' rerunning the search. Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarOficinas

                Await CargarListaOficinas()

            Case TiposEventosObservables.ActualizarCajas

                ' The register list is reloaded for the office typed, as when leaving the office box.
                Dim oficina As Integer = 0
                Integer.TryParse(txbOficina.ValordelControl, oficina)
                Await CargarListaCajas(oficina)

            Case TiposEventosObservables.ActualizarCajeros

                Await CargarListaCajeros()

            Case TiposEventosObservables.ActualizarConsultaProcesosCaja

                ' Repeats the search with the values currently in the boxes, without the loading
                ' overlay.
                Await Buscar()

        End Select

    End Sub

#Region "Cargar"
    ''' <summary>
    ''' Loads the office pick list. On failure a message is shown and the previous list is kept; the
    ''' result is always True.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)

        Dim infoResultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, Nothing))
        If infoResultado.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = infoResultado.Item2
        Else
            PeldenixMensaje.Mostrar(infoResultado.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Nothing for an Integer parameter is 0, which is what the load handler passes explicitly. On
    ''' failure a message is shown and the previous list is kept.
    ''' </summary>
    Private Async Function CargarListaCajas(Optional oficina As Integer = Nothing) As Task(Of Boolean)

        Dim infoResultado = Await Task.Run(Function() ApiPos.GetCajas(0, oficina, Nothing, 0))
        If infoResultado.Item1.Resultado = ApiEstado.OK Then
            Me.txbCaja.ListaDatos = infoResultado.Item2
        Else
            PeldenixMensaje.Mostrar(infoResultado.Item1.DetalleTexto, "Error consultando las cajas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads the cashier pick list with argument 0. Errors are handled as for offices, and the
    ''' result is always True.
    ''' </summary>
    Private Async Function CargarListaCajeros() As Task(Of Boolean)

        Dim infoResultado = Await Task.Run(Function() ApiPos.GetCajero(0))
        If infoResultado.Item1.Resultado = ApiEstado.OK Then
            Me.txbCajero.ListaDatos = infoResultado.Item2
        Else
            PeldenixMensaje.Mostrar(infoResultado.Item1.DetalleTexto, "Error consultando los cajeros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

#End Region

#End Region

#End Region

End Class
