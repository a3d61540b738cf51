' Screen for querying an inventory balance report. On first load it fills the month pickers, then
' awaits offices, warehouses, products, categories and brands one after another; each list is
' fetched on a worker thread and pushed into lookup controls. Warehouse lookups are filtered to
' the chosen office from a cached list. Consultar validates the range fields, calls
' GetBalanceInventario, keeps the rows in ListaBalanceInventario and shows them in the grid with
' summed value totals, and export and print reuse that grid and list. Selecting a grid row opens a
' movements query for that product and warehouse over the chosen months, and after loading the
' form registers with Observable so catalog update events reload the matching lookup.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports VelraRo.Seguridad
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Partial Public Class frmBalanceInventario
    Implements IObserver

    ''' <summary>
    ''' Set only at the end of the first Loaded run, so later Loaded events on the same instance
    ''' neither reload the lookups nor attach to Observable a second time.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Full warehouse list from the last CargarBodegas that returned rows. FiltrarBodegas narrows
    ''' it per office without calling the API again, and a reload that returns zero rows leaves the
    ''' previous content in place.
    ''' </summary>
    Dim ListadoBodegas As New List(Of Bodegas)
    ''' <summary>
    ''' Rows of the last query that returned at least one row. The grid, CalcularTotal and the print
    ''' report all read this list, and a query with no rows leaves it unchanged.
    ''' </summary>
    Dim ListaBalanceInventario As New List(Of BalanceInventario)

    ''' <summary>
    ''' Icons are pack URIs relative to the AlbeNor assembly, so they resolve only when that
    ''' assembly is referenced and holds these resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must match a BalanceInventario property name for the grid to bind it. The order of
    ''' the Add calls is the display order, and Nombre is the one auto-width column.
    ''' </summary>
    Private Sub CrearGrillaBalanceInventario()
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CantidadAnterior", .Titulo = "Cant Anterior", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorAnterior", .Titulo = "Val Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CantidadEntra", .Titulo = "Cant Entra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorEntra", .Titulo = "Val Entra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CantidadSale", .Titulo = "Cant Sale", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorSale", .Titulo = "Val Sale", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CantidadFinal", .Titulo = "Cant Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorFinal", .Titulo = "Val Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridBalanceInventario.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Clears both warehouse selections first so a code from the previously chosen office cannot
    ''' stay selected. When the office has no warehouses, both range pickers are disabled and focus
    ''' goes back to the office field.
    ''' </summary>
    Private Sub FiltrarBodegas(oficina As Integer)
        txbBodegaDesde.ValordelControl = Nothing
        txbBodegaHasta.ValordelControl = Nothing

        ' Example: if ListadoBodegas holds warehouses for offices 1, 1 and 2 and oficina is 1,
        ' both pickers receive the two office-1 entries.
        Dim ListadoFiltrado As List(Of Bodegas) = ListadoBodegas.Where(Function(b) b.Oficina = oficina).ToList
        If ListadoFiltrado.Count > 0 Then
            txbBodegaDesde.ListaDatos = ListadoFiltrado
            txbBodegaHasta.ListaDatos = ListadoFiltrado
            txbBodegaDesde.IsEnabled = True
            txbBodegaHasta.IsEnabled = True
            txbBodegaDesde.Enfocar()
        Else
            PeldenixMensaje.Mostrar("La Oficina no tiene Bodegas Asignadas", "Error cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
            txbBodegaDesde.IsEnabled = False
            txbBodegaHasta.IsEnabled = False
            txbOficina.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its start state. The office goes back to the login office, which
    ''' re-filters the warehouses, and export and print stay disabled until a query returns rows.
    ''' Only the grid's data is cleared; ListaBalanceInventario keeps its rows.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        FiltrarBodegas(txbOficina.ValordelControl)
        ' Consultar treats month 0 as not chosen, so searching right after clearing flags both
        ' month fields.
        txbMesDesde.ValordelControl = 0
        txbMesHasta.ValordelControl = 0
        txbBodegaDesde.ValordelControl = ""
        txbBodegaHasta.ValordelControl = ""
        txbProductoDesde.ValordelControl = ""
        txbProductoHasta.ValordelControl = ""
        txbCategoriaDesde.ValordelControl = ""
        txbCategoriaHasta.ValordelControl = ""
        txbAplicacion.ValordelControl = ""
        txbMarca.ValordelControl = ""
        gridBalanceInventario.Datos = Nothing
        lbValorAnterior.Text = "$0.00"
        lbValorEntra.Text = "0.00"
        lbValorSale.Text = "0.00"
        lbValorFinal.Text = "0.00"
        btnExportar.IsEnabled = False
        btnImprimir.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Loads every product, with all filters null or zero, on a worker thread, and the same list
    ''' backs both ends of the product range. On failure or an empty result a message is shown and
    ''' the previous list stays. It always returns True; the value only lets callers await it.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim ProductosResponse = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If ProductosResponse.Item1.Resultado = ApiEstado.OK Then
            If ProductosResponse.Item2.Count > 0 Then
                txbProductoDesde.ListaDatos = ProductosResponse.Item2
                txbProductoHasta.ListaDatos = ProductosResponse.Item2
            Else
                PeldenixMensaje.Mostrar(ProductosResponse.Item1.DetalleTexto, "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(ProductosResponse.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same pattern as CargarProductos, applied to categories, except that an empty result is
    ''' silent and leaves the previous list.
    ''' </summary>
    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim CategoriasResponse = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        If CategoriasResponse.Item1.Resultado = ApiEstado.OK Then
            If CategoriasResponse.Item2.Count > 0 Then
                txbCategoriaDesde.ListaDatos = CategoriasResponse.Item2
                txbCategoriaHasta.ListaDatos = CategoriasResponse.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(CategoriasResponse.Item1.DetalleTexto, "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Brands feed a single control rather than a range. An empty result is ignored and a failed
    ''' call only shows a message.
    ''' </summary>
    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim MarcasResponse = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        If MarcasResponse.Item1.Resultado = ApiEstado.OK Then
            If MarcasResponse.Item2.Count > 0 Then
                txbMarca.ListaDatos = MarcasResponse.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(MarcasResponse.Item1.DetalleTexto, "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads every filter control into an integer, validates the required and range fields, then
    ''' queries the balance. TryParse leaves 0 when a control is empty or not numeric, so 0 is what
    ''' reaches the API for any optional filter left blank. Product codes stay as text because they
    ''' are passed as strings.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)
        Dim OficinaP As Integer = 0
        Dim MesDesdeP As Integer = 0
        Dim MesHastaP As Integer = 0
        Dim BodegaDesdeP As Integer = 0
        Dim BodegaHastaP As Integer = 0
        Dim CategoriaDesdeP As Integer = 0
        Dim CategoriaHastaP As Integer = 0
        Dim AplicacionP As Integer = 0
        Dim MarcaP As Integer = 0
        Dim hayError As Boolean = False

        Int32.TryParse(txbOficina.ValordelControl, OficinaP)
        Int32.TryParse(txbMesDesde.ValordelControl, MesDesdeP)
        Int32.TryParse(txbMesHasta.ValordelControl, MesHastaP)
        Int32.TryParse(txbBodegaDesde.ValordelControl, BodegaDesdeP)
        Int32.TryParse(txbBodegaHasta.ValordelControl, BodegaHastaP)
        Int32.TryParse(txbCategoriaDesde.ValordelControl, CategoriaDesdeP)
        Int32.TryParse(txbCategoriaHasta.ValordelControl, CategoriaHastaP)
        Int32.TryParse(txbAplicacion.ValordelControl, AplicacionP)
        Int32.TryParse(txbMarca.ValordelControl, MarcaP)

        Dim ProductoDesdeP As String = txbProductoDesde.ValordelControl
        Dim ProductoHastaP As String = txbProductoHasta.ValordelControl

        ' Both months are required. Every failing field gets its error flag before the hayError
        ' decision, so all problems are marked at once.
        If txbMesDesde.ValordelControl = 0 Then
            hayError = True
            txbMesDesde.TieneErrorControl = True
        End If

        If txbMesHasta.ValordelControl = 0 Then
            hayError = True
            txbMesHasta.TieneErrorControl = True
        End If

        ' A range end without a start is rejected, while a start without an end is allowed; the
        ' Hasta SaleControl handlers normally fill the end. Example: BodegaHasta 5 with
        ' BodegaDesde blank marks BodegaDesde as in error and no query is sent.
        If Not String.IsNullOrWhiteSpace(txbBodegaHasta.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbBodegaDesde.ValordelControl) Then
                hayError = True
                txbBodegaDesde.TieneErrorControl = True
            End If
        End If

        If Not String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                hayError = True
                txbProductoDesde.TieneErrorControl = True
            End If
        End If

        If Not String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
                hayError = True
                txbCategoriaDesde.TieneErrorControl = True
            End If
        End If

        If Not hayError Then
            ' The overlay is removed as soon as the call returns and before the result is checked,
            ' so both the OK path and the error path run without it.
            PeldenixCargando.SetCargando(Me, "Cargando Balance de Inventario...")

            ' Only the first eleven arguments come from the form; the remaining ones are fixed for
            ' this screen.
            Dim BalanceResponse = Await Task.Run(Function() ApiFacturacion.GetBalanceInventario(OficinaP, MesDesdeP, MesHastaP, BodegaDesdeP, BodegaHastaP, ProductoDesdeP, ProductoHastaP, CategoriaDesdeP, CategoriaHastaP, AplicacionP, MarcaP, Nothing, Nothing, False, False, Nothing, False, Nothing))

            PeldenixCargando.RemoveCargando(Me)

            If BalanceResponse.Item1.Resultado = ApiEstado.OK Then
                ' An OK response with no rows changes nothing: the earlier grid contents, totals
                ' and button states all remain.
                If BalanceResponse.Item2.Count > 0 Then
                    ListaBalanceInventario = BalanceResponse.Item2
                    gridBalanceInventario.Datos = ListaBalanceInventario
                    CalcularTotal()
                    btnExportar.IsEnabled = True
                    btnImprimir.IsEnabled = True
                End If
            Else
                PeldenixMensaje.Mostrar(BalanceResponse.Item1.DetalleTexto, "Error Cargando Saldos de Inventario", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sums the four value columns over all loaded rows and shows each in currency format. For
    ''' example, ValorFinal values 1200.5 and 300 give "$1,500.50". Quantities are not totaled, and
    ''' with an empty list the labels keep their previous text.
    ''' </summary>
    Private Sub CalcularTotal()
        If ListaBalanceInventario.Count > 0 Then
            Dim TotalAnterior As Decimal = ListaBalanceInventario.Sum(Function(a) a.ValorAnterior)
            Dim TotalEntra As Decimal = ListaBalanceInventario.Sum(Function(e) e.ValorEntra)
            Dim TotalSale As Decimal = ListaBalanceInventario.Sum(Function(s) s.ValorSale)
            Dim TotalFinal As Decimal = ListaBalanceInventario.Sum(Function(f) f.ValorFinal)
            lbValorAnterior.Text = TotalAnterior.ToString("$#,##0.00")
            lbValorEntra.Text = TotalEntra.ToString("$#,##0.00")
            lbValorSale.Text = TotalSale.ToString("$#,##0.00")
            lbValorFinal.Text = TotalFinal.ToString("$#,##0.00")
        End If
    End Sub

    '-- EVENTOS
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' On leaving the start month, the end month is raised to match if it is earlier, keeping Desde
    ''' &lt;= Hasta. Example: Desde 7 with Hasta 3 sets Hasta to 7.
    ''' </summary>
    Private Sub TxbMesDesde_SaleControl(sender As Object, e As EventArgs)
        If Not IsNothing(txbMesDesde.ValordelControl) Then
            If txbMesDesde.ValordelControl > txbMesHasta.ValordelControl Then
                txbMesHasta.ValordelControl = txbMesDesde.ValordelControl
            End If
        Else
            If txbMesDesde.ValordelControl = 0 Then
                txbMesDesde.ValordelControl = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rule when leaving the end month: an end below the start is raised to the
    ''' start, and the start itself is never lowered.
    ''' </summary>
    Private Sub TxbMesHasta_SaleControl(sender As Object, e As EventArgs)
        If Not IsNothing(txbMesHasta.ValordelControl) Then
            If txbMesDesde.ValordelControl > txbMesHasta.ValordelControl Then
                txbMesHasta.ValordelControl = txbMesDesde.ValordelControl
            End If
        Else
            If txbMesHasta.ValordelControl = 0 Then
                txbMesHasta.ValordelControl = 12
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes a single warehouse the default range: if only Desde is filled, Hasta copies it when
    ''' focus leaves Hasta. This satisfies the range check in Consultar.
    ''' </summary>
    Private Sub TxbBodegaHasta_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbBodegaDesde.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbBodegaHasta.ValordelControl) Then
                txbBodegaHasta.ValordelControl = txbBodegaDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same single-value default for the product range, copying the Desde code into Hasta when
    ''' Hasta is left blank.
    ''' </summary>
    Private Sub TxbProductoHasta_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same single-value default for the category range.
    ''' </summary>
    Private Sub TxbCategoriaHasta_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
                txbCategoriaHasta.ValordelControl = txbCategoriaDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the brand field, the last filter, moves focus to the search button instead of
    ''' starting the search directly.
    ''' </summary>
    Private Sub TxbMarca_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Exports the rows the grid currently shows. The button is enabled only after a query has
    ''' returned rows.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridBalanceInventario.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Builds the report on a worker thread from ListaBalanceInventario and the month names in the
    ''' pickers, then opens it in the preview window. The names come from SelectedItem, so they
    ''' reflect the current picker choice even if it changed after the last query.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim MesDesde As CodigoNombreTipo = txbMesDesde.SelectedItem
        Dim MesHasta As CodigoNombreTipo = txbMesHasta.SelectedItem

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

        Dim Reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptBalanceInventario(ListaBalanceInventario, MesDesde.Nombre, MesHasta.Nombre, Parametros.GetReportSesion))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Opens the movements screen for the clicked row, covering day 1 of the start month through
    ''' the day DiasMes gives for the end month, both in the working date's year. Example: months 2
    ''' to 4 span day 1 of month 2 to the final day of month 4. The months are read from the
    ''' controls now, not from the last query.
    ''' </summary>
    Private Sub gridBalanceInventario_SeleccionaItem(sender As Object, e As EventArgs)
        Dim BalanceSeleccionado As BalanceInventario = gridBalanceInventario.ItemSeleccionado
        Dim MesDesde = txbMesDesde.ValordelControl
        Dim MesHasta = txbMesHasta.ValordelControl
        Dim Opcionesconsulta = New OpcionesConsultaMovimientos With {.FechaDesde = New DateTime(Parametros.FechaTrabajo.Year, MesDesde, 1),
            .FechaHasta = New DateTime(Parametros.FechaTrabajo.Year, MesHasta, DiasMes(MesHasta, Parametros.FechaTrabajo.Year)),
            .Producto = BalanceSeleccionado.Codigo,
            .Bodega = BalanceSeleccionado.Bodega,
            .TipoDocumento = ""}
        PeldenixVentana.Mostrar(New frmConsultaMovimientosVentas With {.OpcionesConsulta = Opcionesconsulta, .DevolverSeleccionado = False}, "Consulta Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

    ''' <summary>
    ''' Because of cargoForm, this runs once per instance. Order matters here: offices load before
    ''' the office value is set, and warehouses load before FiltrarBodegas filters them. One overlay
    ''' covers every load, with its text changed per step.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaBalanceInventario()
            txbMesDesde.ItemsSource = Parametros.ListaMeses
            txbMesHasta.ItemsSource = Parametros.ListaMeses
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            PeldenixCargando.SetText("Cargando Bodegas...", Me)
            Await CargarBodegas()
            FiltrarBodegas(Parametros.OficinaIngreso.Codigo)
            PeldenixCargando.SetText("Cargando Productos...", Me)
            Await CargarProductos()
            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()
            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()
            PeldenixCargando.RemoveCargando(Me)

            ' Attached only after every lookup has loaded, so update notifications are handled
            ' only once the initial loads have finished.
            Observable.Attach(Me)
            txbMesDesde.Enfocar()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the lookup named by the event. After a warehouse reload, the filter is applied
    ''' again for the login office rather than the office currently in txbOficina, which also clears
    ''' any chosen warehouse range.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
                FiltrarBodegas(Parametros.OficinaIngreso.Codigo)
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarMarcas()
            Case TiposEventosObservables.ActualizarProductos
                Await CargarProductos()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

    ''' <summary>
    ''' Filter arguments are fixed values. On error the office list keeps its previous content and
    ''' only a message is shown.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim OficinasResponse = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))

        If OficinasResponse.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos() = OficinasResponse.Item2
        Else
            PeldenixMensaje.Mostrar(OficinasResponse.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Refreshes the cache only; callers must run FiltrarBodegas afterwards for the pickers to see
    ''' the new list.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim BodegasResponse = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, Nothing, Nothing))
        If BodegasResponse.Item1.Resultado = ApiEstado.OK Then
            If BodegasResponse.Item2.Count > 0 Then
                ListadoBodegas = BodegasResponse.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(BodegasResponse.Item1.DetalleTexto, "Error Cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
