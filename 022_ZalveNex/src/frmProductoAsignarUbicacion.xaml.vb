' Lets the user pick a product from a grid and store a warehouse location for it, chosen through a
' cascade of office, warehouse, main location and specific location selectors. Each level is
' fetched from the API on a background task. When the fetch returns entries, the first one is
' selected, and the code then loads the next level from that selection. Selecting a product shows
' its saved locations in the second grid. Saving checks all four selectors, sends the assembled
' record and reloads that grid from the server.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmProductoAsignarUbicacion
    Implements IObserver

    ''' <summary>
    ''' Set at the end of the first Loaded run. WPF raises Loaded again when the control is re-added
    ''' to a visual tree, and this flag makes those later runs skip the whole setup, including a
    ''' second Observable.Attach.
    ''' </summary>
    Private CargoForm As Boolean

    ''' <summary>
    ''' Unfiltered product list from the last successful CargarListaProductos. The "all products"
    ''' filter reuses it instead of calling the API again.
    ''' </summary>
    Private ListaProductos As New List(Of ListaProductoUbicacion)

    Private Sub CargarImagenesFormulario()
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each column binds through Dato to a property of ListaProductoUbicacion, and only the name
    ''' column gets AutoAncho.
    ''' </summary>
    Private Sub CrearGrillaListaProducto()
        Dim FuenteConsultaColumnas As New ListaColumnaGrilla
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "NomCategoria", .Titulo = "Categoria del Producto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        gridListaProducto.Columnas = FuenteConsultaColumnas
    End Sub

    ''' <summary>
    ''' Columns bind to ProductoUbicacion properties, the rows CargarUbicacionProductoSeleccionado
    ''' loads for the selected product. Both description columns get AutoAncho.
    ''' </summary>
    Private Sub CrearGrillaUbicaciones()
        Dim FuenteConsultaColumnas As New ListaColumnaGrilla
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "Ubicacion", .Titulo = "Ubic.", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "DescripcionUbicacion", .Titulo = "Ubicación General", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "UbicacionEsp", .Titulo = "Espec.", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center})
        FuenteConsultaColumnas.Add(New ColumnaGrilla With {.Dato = "DescripcionUbicacionEsp", .Titulo = "Ubic. Específica", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        gridProductoInventario.Columnas = FuenteConsultaColumnas
    End Sub

    ''' <summary>
    ''' Builds the record to save from the selected product's Codigo and the current warehouse,
    ''' main-location and specific-location values. The office is not stored; it only limits which
    ''' warehouses are offered. The product comes straight from ItemSeleccionado, and
    ''' gridListaProducto_EnfocaItem disables BtnGuardar, the only caller, whenever no product is
    ''' selected.
    ''' </summary>
    Private Function GetProductoUbicacion() As ProductoUbicacion
        Dim ProdSel As ListaProductoUbicacion = gridListaProducto.ItemSeleccionado
        Dim Resultado As New ProductoUbicacion With {
            .Producto = ProdSel.Codigo,
            .Bodega = txbBodega.ValordelControl,
            .Ubicacion = cbxUbicacionBodega.ValordelControl,
            .UbicacionEsp = cbxUbicacionEspBodega.ValordelControl
        }
        Return Resultado
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the office selector. It reloads warehouses for that office and then,
    ''' if CargarBodegas left a warehouse selected, loads that warehouse's main locations. Both
    ''' steps share the busy message: it is set before each await and removed after.
    ''' </summary>
    Private Async Sub txbOficina_SaleControl(sender As Object, e As EventArgs)
        Dim OficinaSeleccionada As Oficina = txbOficina.ItemSeleccionado
        If Not IsNothing(OficinaSeleccionada) Then
            PeldenixCargando.SetText("Cargando Lista de Bodegas...", Me)
            Await CargarBodegas(OficinaSeleccionada.Codigo)
            PeldenixCargando.RemoveCargando(Me)
            Dim BodegaSeleccionada As Bodegas = txbBodega.ItemSeleccionado
            If Not IsNothing(BodegaSeleccionada) Then
                PeldenixCargando.SetText("Cargando Lista de Ubicaciones...", Me)
                Await CargarUbicacionesBodegas(BodegaSeleccionada.Codigo)
                PeldenixCargando.RemoveCargando(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The same cascade one level down: leaving the warehouse selector reloads its main locations.
    ''' </summary>
    Private Async Sub txbBodega_SaleControl(sender As Object, e As EventArgs)
        Dim BodegaSeleccionada As Bodegas = txbBodega.ItemSeleccionado
        If Not IsNothing(BodegaSeleccionada) Then
            PeldenixCargando.SetText("Cargando Lista de Ubicaciones Principales...", Me)
            Await CargarUbicacionesBodegas(BodegaSeleccionada.Codigo)
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Fills the specific-location combo for a main-location sequence number and selects the first
    ''' entry's Codigo. An empty result clears and disables the combo, and BtnGuardar then flags it
    ''' because its value is Nothing. An API failure only shows the message and keeps the previous
    ''' list. The result is True on every path.
    ''' </summary>
    Private Async Function CargarUbicacionesBodegasEsp(secUbicacion As Integer) As Task(Of Boolean)
        Dim WDatos = Await Task.Run(Function() ApiFacturacion.GetBodegaUbicacionesEspecificas(secUbicacion))
        Dim ResApi As ApiResponse = WDatos.Item1
        Dim Datos As List(Of BodegaUbicacionEspecifica) = WDatos.Item2
        If ResApi.Resultado = ApiEstado.OK Then
            If Datos.Count > 0 Then
                cbxUbicacionEspBodega.ItemsSource = Datos
                cbxUbicacionEspBodega.ValordelControl = Datos.First.Codigo
                cbxUbicacionEspBodega.IsEnabled = True
            Else
                cbxUbicacionEspBodega.ItemsSource = Nothing
                cbxUbicacionEspBodega.ValordelControl = Nothing
                cbxUbicacionEspBodega.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error Consultando Ubicaciones Especificas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Both filter flags False request the full product list, which is kept in ListaProductos for
    ''' the "all" filter. On API failure ListaProductos keeps its previous value, which starts as an
    ''' empty list.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim WDatos = Await Task.Run(Function() ApiFacturacion.GetListaProductosUbicacion(False, False))
        Dim ResApi As ApiResponse = WDatos.Item1
        Dim Datos As List(Of ListaProductoUbicacion) = WDatos.Item2
        If ResApi.Resultado = ApiEstado.OK Then
            ListaProductos = Datos
            If ListaProductos.Count > 0 Then
                gridListaProducto.Datos = ListaProductos
            Else
                gridListaProducto.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error Consultando Productos con Ubicaciones", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Each change of main location reloads the specific locations for it. A value of Nothing
    ''' leaves the specific combo as it was.
    ''' </summary>
    Private Async Sub cbxUbicacionBodega_ComboSelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs)
        Dim ubicPrincipal = cbxUbicacionBodega.ValordelControl
        If Not IsNothing(ubicPrincipal) Then
            PeldenixCargando.SetText("Cargando Lista de Ubicaciones Especificas...", Me)
            Await CargarUbicacionesBodegasEsp(ubicPrincipal)
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the product grid from whichever radio button is checked. The with-location and
    ''' without-location lists are fetched fresh with flags (True, False) and (False, True), while
    ''' "all" reuses ListaProductos. ProdsFilt starts empty, so an API failure, or no checked
    ''' button, leaves the grid empty.
    ''' </summary>
    Private Async Sub FiltrarListaProd()
        Dim ProdsFilt As New List(Of ListaProductoUbicacion)
        If rbtProdConUbicacion.IsChecked Then
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Dim WDatos = Await Task.Run(Function() ApiFacturacion.GetListaProductosUbicacion(True, False))
            PeldenixCargando.RemoveCargando(Me)
            Dim ResApi As ApiResponse = WDatos.Item1
            Dim Datos As List(Of ListaProductoUbicacion) = WDatos.Item2
            If ResApi.Resultado = ApiEstado.OK Then
                ProdsFilt = Datos
            Else
                PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error filtrando", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        ElseIf rbtProdSinUbicacion.IsChecked Then
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Dim WDatos = Await Task.Run(Function() ApiFacturacion.GetListaProductosUbicacion(False, True))
            PeldenixCargando.RemoveCargando(Me)
            Dim ResApi As ApiResponse = WDatos.Item1
            Dim Datos As List(Of ListaProductoUbicacion) = WDatos.Item2
            If ResApi.Resultado = ApiEstado.OK Then
                ProdsFilt = Datos
                ' Products without a location have nothing to show, so the locations of the
                ' previously selected product are cleared.
                gridProductoInventario.Datos = Nothing
            Else
                PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error filtrando", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        ElseIf rbtTodosProductos.IsChecked Then
            ProdsFilt = ListaProductos
        End If
        gridListaProducto.Datos = ProdsFilt
    End Sub

    ''' <summary>
    ''' Loads one product's saved locations into the lower grid and clears it when there are none.
    ''' On API failure the grid keeps what it showed before.
    ''' </summary>
    Private Async Function CargarUbicacionProductoSeleccionado(producto As ListaProductoUbicacion) As Task(Of Boolean)
        Dim WDatos = Await Task.Run(Function() ApiFacturacion.GetProductoUbicacion(producto.Codigo))
        Dim ResApi As ApiResponse = WDatos.Item1
        Dim Datos As List(Of ProductoUbicacion) = WDatos.Item2
        If ResApi.Resultado = ApiEstado.OK Then
            If Datos.Count > 0 Then
                gridProductoInventario.Datos = Datos
            Else
                gridProductoInventario.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error Consultando Ubicaciones del producto", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The product is read before any await, so the reload after saving targets the product that
    ''' was saved. All four selectors are checked in one pass so every empty one is flagged before
    ''' returning. The office and warehouse selectors are tested for blank text, the two combos for
    ''' Nothing.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim ProductoSel As ListaProductoUbicacion = gridListaProducto.ItemSeleccionado
        Dim validar As Boolean
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.TieneErrorControl = True
            validar = True
        End If
        If String.IsNullOrWhiteSpace(txbBodega.ValordelControl) Then
            txbBodega.TieneErrorControl = True
            validar = True
        End If
        If IsNothing(cbxUbicacionBodega.ValordelControl) Then
            cbxUbicacionBodega.TieneErrorControl = True
            validar = True
        End If
        If IsNothing(cbxUbicacionEspBodega.ValordelControl) Then
            cbxUbicacionEspBodega.TieneErrorControl = True
            validar = True
        End If
        If validar Then Return
        Dim ProdUbic As ProductoUbicacion = GetProductoUbicacion()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The second item returned by the save call is the error text shown on failure, in place
        ' of ResApi.DetalleTexto.
        Dim WDatos = Await Task.Run(Function() ApiFacturacion.GuardarUbicacionProducto(ProdUbic))
        Dim ResApi As ApiResponse = WDatos.Item1
        Dim DetApi As String = WDatos.Item2
        PeldenixCargando.RemoveCargando(Me)
        If ResApi.Resultado = ApiEstado.OK Then
            ' The grid is reloaded from the API after saving, so it shows what the server stored
            ' rather than the local record.
            Await CargarUbicacionProductoSeleccionado(ProductoSel)
            gridProductoInventario.RefrescarDatos()
        Else
            PeldenixMensaje.Mostrar(DetApi, "Error Guardando Ubicacion del Producto", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub
    ''' <summary>
    ''' Selecting a product loads its locations and only then enables saving. When the selection is
    ''' lost, saving is disabled, so GetProductoUbicacion is not reached without a product.
    ''' </summary>
    Private Async Sub gridListaProducto_EnfocaItem(sender As Object, e As EventArgs)
        Dim ProductoSel As ListaProductoUbicacion = gridListaProducto.ItemSeleccionado
        If Not IsNothing(ProductoSel) Then
            Await CargarUbicacionProductoSeleccionado(ProductoSel)
            BtnGuardar.IsEnabled = True
        Else
            BtnGuardar.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' After building both grids' columns, loads products, offices, warehouses and main locations
    ''' one after another under a single busy message, changing only its text between steps.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Return
        CargarImagenesFormulario()
        CrearGrillaListaProducto()
        CrearGrillaUbicaciones()

        PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")
        Await CargarListaProductos()
        PeldenixCargando.SetText("Cargando Lista de Oficinas...", Me)
        Await CargarOficinas()
        PeldenixCargando.SetText("Cargando Lista de Bodegas...", Me)
        ' Warehouses are loaded for the login office code rather than from txbOficina, which
        ' matches the office that CargarOficinas preselects.
        Await CargarBodegas(Parametros.OficinaIngreso.Codigo)
        Dim BodegaSel As Bodegas = txbBodega.ItemSeleccionado
        If Not IsNothing(BodegaSel) Then
            PeldenixCargando.SetText("Cargando Lista de ubicaciones de Bodegas...", Me)
            Await CargarUbicacionesBodegas(BodegaSel.Codigo)
        End If
        PeldenixCargando.RemoveCargando(Me)

        ' Attaching after the loads means this form only receives refresh notifications once setup
        ' is done. Checking rbtTodosProductos afterwards sets the initial filter to all products.
        Observable.Attach(Me)
        rbtTodosProductos.IsChecked = True
        CargoForm = True
    End Sub

    ''' <summary>
    ''' Only RefrescarListaCondominios is handled, and only by reloading offices; warehouses and
    ''' locations stay as they are. Every other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.RefrescarListaCondominios
                Await CargarOficinas()
            Case Else
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Loads offices and preselects the login office. An empty result leaves the previous list and
    ''' selection untouched, and an API failure shows the message.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim WDatos = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        Dim ResApi = WDatos.Item1
        Dim Datos = WDatos.Item2
        If ResApi.Resultado = ApiEstado.OK Then
            If Datos.Count > 0 Then
                txbOficina.ListaDatos = Datos
                txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            End If
        Else
            PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads the warehouses of one office and selects the first, so callers can read
    ''' txbBodega.ItemSeleccionado right after awaiting. An API failure only shows the message.
    ''' </summary>
    Private Async Function CargarBodegas(codOficina As Integer) As Task(Of Boolean)
        Dim WDatos = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, codOficina, True, Nothing))
        Dim ResApi = WDatos.Item1
        Dim Datos = WDatos.Item2

        If ResApi.Resultado = ApiEstado.OK Then
            If Datos.Count > 0 Then
                txbBodega.ListaDatos = Datos
                txbBodega.ValordelControl = Datos.First.Codigo
            Else
                ' An office with no warehouses clears the previous office's list and selection.
                txbBodega.ListaDatos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error Consultando Bodegas de la Oficina", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads a warehouse's main locations and selects the first by Secuencial, the value later
    ''' passed to CargarUbicacionesBodegasEsp. An empty result clears and disables both location
    ''' combos, so saving is blocked until a warehouse with locations is chosen.
    ''' </summary>
    Private Async Function CargarUbicacionesBodegas(codBodega As Integer) As Task(Of Boolean)
        Dim WDatos = Await Task.Run(Function() ApiFacturacion.GetBodegaUbicaciones(0, codBodega, False))
        Dim ResApi = WDatos.Item1
        Dim Datos = WDatos.Item2

        If ResApi.Resultado = ApiEstado.OK Then
            If Datos.Count > 0 Then
                cbxUbicacionBodega.ItemsSource = Datos
                cbxUbicacionBodega.ValordelControl = Datos.First.Secuencial
                cbxUbicacionBodega.IsEnabled = True
                cbxUbicacionEspBodega.IsEnabled = True
            Else
                cbxUbicacionBodega.ItemsSource = Nothing
                cbxUbicacionBodega.ValordelControl = Nothing
                cbxUbicacionBodega.IsEnabled = False
                cbxUbicacionEspBodega.ValordelControl = Nothing
                cbxUbicacionEspBodega.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error Consultando Ubicaciones de la Bodega", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function
End Class
