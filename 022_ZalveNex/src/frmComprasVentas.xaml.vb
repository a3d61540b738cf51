' A WPF user control that queries purchase, sale and adjustment movements over a date range, with
' optional office, third-party, product, category and brand filters, and shows them in a
' master/detail pair of grids. On load it builds both grids' columns and sets default filters. It
' then fills the lookup lists of the filter boxes one after another behind a loading indicator,
' and registers as an observer so later refresh events reload only the affected list. Buscar keeps
' the whole API result in ListaComprasVentas, and FiltrarConsulta reduces it to one row per
' product or per third party for the upper grid. Selecting an upper row filters that same list
' into the lower grid. The grouping radio buttons pick the key used everywhere, including by the
' two print handlers, which total each group into report items.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Public Class frmComprasVentas
    Implements IObserver

    ''' <summary>
    ''' Readonly initializers run once per instance, so the working date is read at construction and
    ''' Limpiar later restores these same values rather than re-reading it. The start is day 1 of
    ''' the working date's month: a working date on the 17th gives the 1st of that month as Desde
    ''' and the 17th as Hasta.
    ''' </summary>
    Private ReadOnly FechaDesde As DateTime = New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    Private ReadOnly FechaHasta As DateTime = Parametros.FechaTrabajo
    ''' <summary>
    ''' The field starts as True; Transacciones copies it into the search button's enabled state
    ''' after loading.
    ''' </summary>
    <PermisoSistema(PermisosSistema.Ventas_ComprasyVentas_Consultar)>
    Private ReadOnly PuedeConsultar As Boolean = True
    ''' <summary>
    ''' Set to True only as the last step of UserControl_Loaded. It stops a later Loaded event from
    ''' rebuilding the grids and reloading lookups, and it stops the grouping radio handler from
    ''' searching during initialization.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Replaced only when a search returns rows. An empty or failed search clears or keeps the
    ''' grids but leaves this list holding the previous result. The detail grid, both print handlers
    ''' and the print button's check all read from it.
    ''' </summary>
    Private ListaComprasVentas As List(Of ComprasVentas) = New List(Of ComprasVentas)

    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Applies permission flags to buttons; called once, after the lookup lists have loaded.
    ''' </summary>
    Private Sub Transacciones()
        btnBuscar.IsEnabled = PuedeConsultar
    End Sub

    ''' <summary>
    ''' Relative pack URIs of the form /Assembly;component/path load the icons from resources
    ''' compiled into the AlbeNor assembly, so these paths must match that assembly's resource
    ''' layout.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnVerDoc.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Master grid columns. Each Dato must match a property of ComprasVentas and the column names
    ''' that AgruparPorProducto and AgruparPorTercero look up in grid.Columns. The third-party
    ''' columns start hidden because the form opens grouped by product.
    ''' </summary>
    Private Sub CrearGrillaProductos()
        Dim ldc As ListaColumnaGrilla = New ListaColumnaGrilla()
        ldc.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        ldc.Add(New ColumnaGrilla With {.Dato = "NombreProducto", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ldc.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Visible = False})
        ldc.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Visible = False})
        gridProductos.Columnas = ldc
    End Sub

    ''' <summary>
    ''' Detail grid columns, one row per movement. Only one of the two name columns is shown at a
    ''' time; the grouping methods swap them so the detail shows the name that is not already the
    ''' group key.
    ''' </summary>
    Private Sub CrearGrillaComprasyVentas()
        Dim ldc As ListaColumnaGrilla = New ListaColumnaGrilla()
        ldc.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        ldc.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        ldc.Add(New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        ldc.Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.fecha, .AlineacionHeader = HorizontalAlignment.Center})
        ldc.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        ldc.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ldc.Add(New ColumnaGrilla With {.Dato = "NombreProducto", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Visible = False})
        ldc.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ldc.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ldc.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ldc.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Iva", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ldc.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Total", .TipoDato = TipoDatoGrilla.moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        gridComprasyVentas.Columnas = ldc
    End Sub

    ''' <summary>
    ''' Enter in the brand box only moves focus to the search button; it does not start the search
    ''' itself.
    ''' </summary>
    Private Sub txbMarca_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' These three handlers together keep at least one movement type checked: unchecking the last
    ''' checked box checks it again. For example, with only Ventas on, unchecking it finds Compras
    ''' and Ajustes both False and restores Ventas. IsChecked is a nullable Boolean, and VB treats a
    ''' Nothing condition in If as False, so a box in the null state does not count as unchecked
    ''' here.
    ''' </summary>
    Private Sub chbCompras_Unchecked(sender As Object, e As RoutedEventArgs)
        If Not chbVentas.IsChecked AndAlso Not chbAjustes.IsChecked Then
            chbCompras.IsChecked = True
        End If
    End Sub

    Private Sub chbVentas_Unchecked(sender As Object, e As RoutedEventArgs)
        If Not chbCompras.IsChecked AndAlso Not chbAjustes.IsChecked Then
            chbVentas.IsChecked = True
        End If
    End Sub

    Private Sub chbAjustes_Unchecked(sender As Object, e As RoutedEventArgs)
        If Not chbVentas.IsChecked AndAlso Not chbCompras.IsChecked Then
            chbAjustes.IsChecked = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving either date box keeps the range ordered: if Hasta is earlier than Desde, Hasta is
    ''' raised to Desde. The end date is adjusted even when the user edited the start, so a start of
    ''' the 20th with an end of the 10th yields the 20th for both.
    ''' </summary>
    Private Sub txbFechaDesde_SaleControl(sender As Object, e As EventArgs)
        Dim fchDesde = txbFechaDesde.ValordelControl
        Dim fchHasta = txbFechaHasta.ValordelControl
        If fchHasta < fchDesde Then
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    Private Sub txbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        Dim fchDesde = txbFechaDesde.ValordelControl
        Dim fchHasta = txbFechaHasta.ValordelControl
        If fchHasta < fchDesde Then
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' A blank upper bound takes the lower bound's value, turning the filter into a single value.
    ''' For example, office Desde 3 and Hasta blank becomes 3 to 3. Two blanks stay blank, and a
    ''' filled Hasta is never overwritten.
    ''' </summary>
    Private Sub txbOficinaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficinaHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbOficinaDesde.ValordelControl) Then
                txbOficinaHasta.ValordelControl = txbOficinaDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same single-value fill as the office range, applied to third parties.
    ''' </summary>
    Private Sub txbTerceroHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbTerceroHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbTerceroDesde.ValordelControl) Then
                txbTerceroHasta.ValordelControl = txbTerceroDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same single-value fill, applied to product codes.
    ''' </summary>
    Private Sub txbProductoHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the first movement found for each key, in the list's original order. It scans the
    ''' accumulated list for every row, so the cost grows with the square of the row count. Keys A,
    ''' B, A, C produce A (the first one), B, C. Quantity and value on a kept row belong to that
    ''' single movement, not to the group; the master grid shows only code and name columns.
    ''' </summary>
    Private Sub FiltrarConsulta()
        Dim lstAgrupada As List(Of ComprasVentas) = New List(Of ComprasVentas)
        If rbtAgruparProducto.IsChecked Then
            For i As Integer = 0 To ListaComprasVentas.Count - 1
                Dim itemActual = ListaComprasVentas(i)
                If lstAgrupada.Where(Function(p) p.Producto = itemActual.Producto).Count = 0 Then
                    lstAgrupada.Add(itemActual)
                End If
            Next
        Else
            For i As Integer = 0 To ListaComprasVentas.Count - 1
                Dim itemActual = ListaComprasVentas(i)
                If lstAgrupada.Where(Function(p) p.Tercero = itemActual.Tercero).Count = 0 Then
                    lstAgrupada.Add(itemActual)
                End If
            Next
        End If
        ' Enabled whenever there is at least one group, although the document button acts on the
        ' detail grid's selection.
        btnVerDoc.IsEnabled = lstAgrupada.Count > 0
        gridProductos.Datos = lstAgrupada
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    ''' <summary>
    ''' Rebuilds the detail from the full result each time the master selection changes, filtering
    ''' by the same key that grouped the master. A Nothing selection, such as after the grid is
    ''' cleared, leaves the detail as it was.
    ''' </summary>
    Private Sub gridProductos_EnfocaItem(sender As Object, e As EventArgs)
        Dim itemSeleccionado As ComprasVentas = gridProductos.ItemSeleccionado
        If Not IsNothing(itemSeleccionado) Then
            If rbtAgruparProducto.IsChecked Then
                Dim itemSeleccionadoLSt = ListaComprasVentas.Where(Function(p) p.Producto = itemSeleccionado.Producto).ToList()
                gridComprasyVentas.Datos = itemSeleccionadoLSt
            Else
                Dim itemSeleccionadoLSt = ListaComprasVentas.Where(Function(p) p.Tercero = itemSeleccionado.Tercero).ToList()
                gridComprasyVentas.Datos = itemSeleccionadoLSt
            End If
            ' Sorting after binding keeps the movements in sequence order regardless of the order
            ' the API returned them.
            gridComprasyVentas.grid.SortBy("Secuencial")
        End If
    End Sub

    ''' <summary>
    ''' Changing the grouping reruns the whole search rather than regrouping the cached list. The
    ''' CargoForm check stops the search that setting rbtAgruparProducto in UserControl_Loaded would
    ''' otherwise trigger before the filters and lookups are ready.
    ''' </summary>
    Private Sub RbtAgruparComprasVentas_Checked(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Buscar()
    End Sub

    ''' <summary>
    ''' Called after FiltrarConsulta has bound the master data, so the sort set here applies to the
    ''' new rows.
    ''' </summary>
    Private Sub AgruparDatosGrillas()
        If rbtAgruparProducto.IsChecked Then
            AgruparPorProducto()
        Else
            AgruparPorTercero()
        End If
    End Sub

    ''' <summary>
    ''' Master shows third-party code and name, sorted by third party. The detail then shows product
    ''' names, since every detail row shares the same third party.
    ''' </summary>
    Private Sub AgruparPorTercero()
        gridProductos.Titulo = "Terceros"
        gridProductos.grid.Columns("Tercero").Visible = True
        gridProductos.grid.Columns("NombreTercero").Visible = True
        gridProductos.grid.Columns("Producto").Visible = False
        gridProductos.grid.Columns("NombreProducto").Visible = False
        gridProductos.grid.SortBy("Tercero")
        gridComprasyVentas.grid.Columns("NombreProducto").Visible = True
        gridComprasyVentas.grid.Columns("NombreTercero").Visible = False
    End Sub

    ''' <summary>
    ''' Mirror of AgruparPorTercero: the master shows products and the detail shows third-party
    ''' names.
    ''' </summary>
    Private Sub AgruparPorProducto()
        gridProductos.Titulo = "Productos"
        gridProductos.grid.Columns("Tercero").Visible = False
        gridProductos.grid.Columns("Producto").Visible = True
        gridProductos.grid.Columns("NombreProducto").Visible = True
        gridProductos.grid.Columns("NombreTercero").Visible = False
        gridProductos.grid.SortBy("Producto")
        gridComprasyVentas.grid.Columns("NombreTercero").Visible = True
        gridComprasyVentas.grid.Columns("NombreProducto").Visible = False
    End Sub

    ''' <summary>
    ''' Restores the same defaults as the first load: Compras and Ventas on, Ajustes off, dates from
    ''' the readonly fields, and all range boxes empty. The grids are cleared and both action
    ''' buttons disabled, but ListaComprasVentas and the grouping choice are left unchanged.
    ''' </summary>
    Private Sub Limpiar()
        chbCompras.IsChecked = True
        chbVentas.IsChecked = True
        chbAjustes.IsChecked = False
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        txbOficinaDesde.ValordelControl = Nothing
        txbOficinaHasta.ValordelControl = Nothing
        txbTerceroDesde.ValordelControl = Nothing
        txbTerceroHasta.ValordelControl = Nothing
        txbProductoDesde.ValordelControl = Nothing
        txbProductoHasta.ValordelControl = Nothing
        txbCategoria.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing
        gridProductos.Datos = Nothing
        gridComprasyVentas.Datos = Nothing
        btnVerDoc.IsEnabled = False
        btnImprimir.IsEnabled = False
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Closes this control through the host window helper, passing Nothing for its first argument.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Opens the context menu attached to the print button and anchors it to that button. A context
    ''' menu must be defined on the button in XAML. With no cached rows, nothing opens.
    ''' </summary>
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If ListaComprasVentas.Count > 0 Then
            btnImprimir.ContextMenu.IsOpen = True
            btnImprimir.ContextMenu.PlacementTarget = btnImprimir
        End If
    End Sub

    ''' <summary>
    ''' Shared pattern of the Cargar functions: the API call runs on the thread pool through
    ''' Task.Run so the UI stays responsive, and the returned tuple carries a status and detail text
    ''' in Item1 and the data in Item2. Each one always returns True, even after an error; the
    ''' Boolean only gives callers something to await. On error the previous list stays in the
    ''' boxes.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim oficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If oficinas.Item1.Resultado = ApiEstado.OK Then
            txbOficinaDesde.ListaDatos = oficinas.Item2
            txbOficinaHasta.ListaDatos = oficinas.Item2
        Else
            PeldenixMensaje.Mostrar(oficinas.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        ' Unlike the product, category and brand loaders, offices and third parties are assigned
        ' even when the returned list is empty.
        Dim terceros = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing))
        If terceros.Item1.Resultado = ApiEstado.OK Then
            txbTerceroDesde.ListaDatos = terceros.Item2
            txbTerceroHasta.ListaDatos = terceros.Item2
        Else
            PeldenixMensaje.Mostrar(terceros.Item1.DetalleTexto, "Error Consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarProductos() As Task(Of Boolean)
        ' An empty product list is not assigned, so boxes keep whatever list they already had.
        Dim productos = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If productos.Item1.Resultado = ApiEstado.OK Then
            If productos.Item2.Count > 0 Then
                txbProductoDesde.ListaDatos = productos.Item2
                txbProductoHasta.ListaDatos = productos.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(productos.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarCategorias() As Task(Of Boolean)
        ' Same empty-list rule as products: only a non-empty category list replaces the current
        ' one.
        Dim categorias = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, True))
        If categorias.Item1.Resultado = ApiEstado.OK Then
            If categorias.Item2.Count > 0 Then
                txbCategoria.ListaDatos = categorias.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(categorias.Item1.DetalleTexto, "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarMarcas() As Task(Of Boolean)
        ' Same empty-list rule for brands.
        Dim marcas = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, True))
        If marcas.Item1.Resultado = ApiEstado.OK Then
            If marcas.Item2.Count > 0 Then
                txbMarca.ListaDatos = marcas.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(marcas.Item1.DetalleTexto, "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' An Async Sub: callers such as the button and the radio handler cannot await it, and control
    ''' returns to them at the API await. Blank filter boxes leave their defaults of 0 or an empty
    ''' string. Filled boxes are assigned to Integer or Long through VB's implicit conversion, so
    ''' their values must be convertible numbers.
    ''' </summary>
    Private Async Sub Buscar()
        ' CDate requires both date boxes to hold a value that converts to a date.
        Dim fchDesde As Date = CDate(txbFechaDesde.ValordelControl)
        Dim fchHasta As Date = CDate(txbFechaHasta.ValordelControl)
        Dim compras = chbVentas.IsChecked.Value
        Dim ventas = chbCompras.IsChecked.Value
        Dim ajustes = chbAjustes.IsChecked.Value
        Dim productoDesde As String = ""
        Dim productoHasta As String = ""
        Dim oficinaDesde As Integer = 0
        Dim oficinaHasta As Integer = 0
        Dim terceroDesde As Long = 0
        Dim terceroHasta As Long = 0
        Dim categoria As Integer = 0
        Dim marca As Integer = 0
        If Not String.IsNullOrWhiteSpace(txbOficinaDesde.ValordelControl) Then
            oficinaDesde = txbOficinaDesde.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbOficinaHasta.ValordelControl) Then
            oficinaHasta = txbOficinaHasta.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then productoDesde = txbProductoDesde.ValordelControl
        If Not String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then productoHasta = txbProductoHasta.ValordelControl
        If Not String.IsNullOrWhiteSpace(txbTerceroDesde.ValordelControl) Then terceroDesde = txbTerceroDesde.ValordelControl
        If Not String.IsNullOrWhiteSpace(txbTerceroHasta.ValordelControl) Then terceroHasta = txbTerceroHasta.ValordelControl
        If Not String.IsNullOrWhiteSpace(txbCategoria.ValordelControl) Then categoria = txbCategoria.ValordelControl
        If Not String.IsNullOrWhiteSpace(txbMarca.ValordelControl) Then marca = txbMarca.ValordelControl
        ' The loading overlay stays up for the duration of the API call, which runs off the UI
        ' thread.
        PeldenixCargando.SetCargando(Me, "Consultando...")
        Dim consultaCV = Await Task.Run(Function() ApiFacturacion.GetComprasVentas(fchDesde, fchHasta, ventas, compras, ajustes, oficinaDesde, oficinaHasta, terceroDesde, terceroHasta, productoDesde, productoHasta, categoria, marca))
        PeldenixCargando.RemoveCargando(Me)
        ' Three outcomes. Rows: the cache is replaced, the master is rebuilt and columns are set.
        ' No rows: both grids are cleared and the buttons disabled, but the cache keeps the
        ' earlier result. Error: a message is shown and the grids keep their earlier contents.
        If consultaCV.Item1.Resultado = ApiEstado.OK Then
            If consultaCV.Item2.Count > 0 Then
                ListaComprasVentas = consultaCV.Item2
                FiltrarConsulta()
                AgruparDatosGrillas()
                btnImprimir.IsEnabled = True
            Else
                gridProductos.Datos = Nothing
                gridComprasyVentas.Datos = Nothing
                btnVerDoc.IsEnabled = False
                btnImprimir.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(consultaCV.Item1.DetalleTexto, "Error cargando Compras y Ventas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Works from the detail grid's selection, not the master's. It fetches the full document by
    ''' its sequence number, then builds the sales invoice report in a second background step with
    ''' its own loading message. The preview title is "Documento " followed by the movement's
    ''' document number. Nothing happens when no detail row is selected.
    ''' </summary>
    Private Async Sub btnVerDoc_Click(sender As Object, e As RoutedEventArgs)
        Dim itemSeleccionado As ComprasVentas = gridComprasyVentas.ItemSeleccionado
        If Not IsNothing(itemSeleccionado) Then
            PeldenixCargando.SetCargando(Me, "Consultando Documento...")
            Dim document = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(itemSeleccionado.Secuencial, "", 0, Nothing))
            PeldenixCargando.RemoveCargando(Me)

            If document.Item1.Resultado = ApiEstado.OK Then
                PeldenixCargando.SetCargando(Me, "Generando Reporte...")
                Dim reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptFacturaDeVentas(document.Item2, Parametros.GetReportSesion(), False))
                PeldenixCargando.RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(reporte, "Documento " & itemSeleccionado.Documento, True)
            Else
                PeldenixMensaje.Mostrar(document.Item1.DetalleTexto, "Error Generando Reporte", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints only the group selected in the master grid. It filters the cached list by the current
    ''' grouping key and totals that group into a single report item, which it passes to the
    ''' per-product report builder. Nothing happens without a master selection.
    ''' </summary>
    Private Async Sub BtnImprimeSeleccionado_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim listaProductoTerceroAgrupado As New List(Of ComprasVentas)
        Dim lstReporte As New List(Of InformeComprasVentas)
        Dim itemSeleccionado As ComprasVentas = gridProductos.ItemSeleccionado
        If Not IsNothing(itemSeleccionado) Then
            If rbtAgruparProducto.IsChecked Then
                listaProductoTerceroAgrupado = ListaComprasVentas.Where(Function(p) p.Producto = itemSeleccionado.Producto).ToList()
            Else
                listaProductoTerceroAgrupado = ListaComprasVentas.Where(Function(p) p.Tercero = itemSeleccionado.Tercero).ToList()

            End If
            ' Totals over the group's movements. Quantities 2 and 3 with values 100 and 150 give
            ' CantidadTotal 5 and ValorTotalSinIva 250. IvaTotal sums ValorIva, and ValorTotal
            ' sums ValorVenta.
            Dim cantidadTotal = listaProductoTerceroAgrupado.Sum(Function(i) i.Cantidad)
            Dim valorSinIvaTotal = listaProductoTerceroAgrupado.Sum(Function(i) i.Valor)
            Dim ivaTotal = listaProductoTerceroAgrupado.Sum(Function(i) i.ValorIva)
            Dim valorTotal = listaProductoTerceroAgrupado.Sum(Function(i) i.ValorVenta)
            Dim itemReporte As InformeComprasVentas = New InformeComprasVentas() With {
                .Producto = itemSeleccionado.Producto,
                .NombreProducto = itemSeleccionado.NombreProducto,
                .Tercero = itemSeleccionado.Tercero,
                .NombreTercero = itemSeleccionado.NombreTercero,
                .ListaComprasVentas = listaProductoTerceroAgrupado,
                .CantidadTotal = cantidadTotal,
                .IvaTotal = ivaTotal,
                .ValorTotalSinIva = valorSinIvaTotal,
                .ValorTotal = valorTotal
            }
            lstReporte.Add(itemReporte)
            PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
            Dim reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptComprasVentasPorProducto(lstReporte, Parametros.GetReportSesion()))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' Prints every group. GroupBy with First yields the same representatives, in the same
    ''' first-occurrence order, as FiltrarConsulta. Each group is then re-filtered from the full
    ''' list and totalled exactly as in the selected-item handler. Reaching it depends on the print
    ''' menu, which opens only when the cache has rows.
    ''' </summary>
    Private Async Sub BtnImprimirTodos_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim reporte As XtraReport
        Dim listaAgrupada As List(Of ComprasVentas)
        Dim lstReporte As New List(Of InformeComprasVentas)

        If rbtAgruparProducto.IsChecked Then
            listaAgrupada = ListaComprasVentas.GroupBy(Function(item) item.Producto).Select(Function(grupo) grupo.First()).ToList()
        Else
            listaAgrupada = ListaComprasVentas.GroupBy(Function(item) item.Tercero).Select(Function(grupo) grupo.First()).ToList()
        End If

        For Each item In listaAgrupada
            Dim listaProductoTerceroAgrupado As New List(Of ComprasVentas)
            If rbtAgruparProducto.IsChecked Then
                listaProductoTerceroAgrupado = ListaComprasVentas.Where(Function(p) p.Producto = item.Producto).ToList()
            Else
                listaProductoTerceroAgrupado = ListaComprasVentas.Where(Function(p) p.Tercero = item.Tercero).ToList()
            End If
            Dim cantidadTotal = listaProductoTerceroAgrupado.Sum(Function(i) i.Cantidad)
            Dim valorSinIvaTotal = listaProductoTerceroAgrupado.Sum(Function(i) i.Valor)
            Dim ivaTotal = listaProductoTerceroAgrupado.Sum(Function(i) i.ValorIva)
            Dim valorTotal = listaProductoTerceroAgrupado.Sum(Function(i) i.ValorVenta)
            Dim itemReporte As New InformeComprasVentas() With {
                .Producto = item.Producto,
                .NombreProducto = item.NombreProducto,
                .Tercero = item.Tercero,
                .NombreTercero = item.NombreTercero,
                .ListaComprasVentas = listaProductoTerceroAgrupado,
                .CantidadTotal = cantidadTotal,
                .IvaTotal = ivaTotal,
                .ValorTotalSinIva = valorSinIvaTotal,
                .ValorTotal = valorTotal
            }

            lstReporte.Add(itemReporte)
        Next
        PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
        ' The report layout follows the grouping: per product or per third party.
        If rbtAgruparProducto.IsChecked Then
            reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptComprasVentasPorProducto(lstReporte, Parametros.GetReportSesion()))
        Else
            reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptComprasVentasPorTercero(lstReporte, Parametros.GetReportSesion()))
        End If
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
    End Sub

    ''' <summary>
    ''' Only the first Loaded event runs this. Columns are created before any search, because the
    ''' grouping methods look columns up by name. Setting the product radio here raises its Checked
    ''' handler, which does nothing while CargoForm is False. Lookups load sequentially under one
    ''' overlay whose text changes per step. The observer is attached only after they finish, so
    ''' refresh events do not overlap the initial loads.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Exit Sub
        CargarImagenesBotones()
        CrearGrillaProductos()
        CrearGrillaComprasyVentas()
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        chbCompras.IsChecked = True
        chbVentas.IsChecked = True
        rbtAgruparProducto.IsChecked = True
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        PeldenixCargando.SetText("Cargando Terceros", Me)
        Await CargarTerceros()
        PeldenixCargando.SetText("Cargando Productos...", Me)
        Await CargarProductos()
        PeldenixCargando.SetText("Cargando Categorias...", Me)
        Await CargarCategorias()
        PeldenixCargando.SetText("Cargando Marcas...", Me)
        Await CargarMarcas()
        PeldenixCargando.RemoveCargando(Me)
        Observable.Attach(Me)
        Transacciones()
        txbFechaDesde.Enfocar()
        CargoForm = True
    End Sub

    ''' <summary>
    ''' Observer callback: each refresh event reloads only its own lookup list through the matching
    ''' Cargar function; event types not listed are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarProductos
                Await CargarProductos()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarMarcas()
        End Select
    End Sub
End Class
