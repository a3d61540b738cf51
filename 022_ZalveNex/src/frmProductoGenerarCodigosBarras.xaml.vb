' Builds barcode values for products and writes them into one of six barcode fields. Products are
' fetched from ApiFacturacion and kept as a JSON snapshot, and FiltrarLista rebuilds fresh copies
' from that snapshot to fill gridProductos according to the radio buttons and the field named by
' CodigoActualizar. GenerarCodigo composes each code from prefix, category, brand, reference and
' product code, writes it into grid cells and keeps the filtered rows in ListaProductosGrid.
' GuardarCodigo later sends that same list with CodigoActualizar to the API, so generation has to
' run before saving. Printing passes the filtered rows to a barcode report.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports Newtonsoft.Json
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Lógica de interacción para frmProductoGenerarCodigosBarras.xaml
''' </summary>
Partial Public Class frmProductoGenerarCodigosBarras
    Inherits UserControl

#Region "Declaraciones"
    ''' <summary>
    ''' Set at the end of UserControl_Loaded so the one-time setup runs only once, since WPF raises
    ''' Loaded again each time the control is put back into the visual tree.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' First product of the last successful load; it is Nothing when the API returns an empty list,
    ''' and CrearEjemplo then does nothing.
    ''' </summary>
    Private ProductoEjemplo As Producto
    ''' <summary>
    ''' Serialized copy of the last loaded product list. FiltrarLista deserializes it on each call,
    ''' so every filter pass starts from unedited objects rather than from rows changed in the grid.
    ''' </summary>
    Private JsonListaProductos As String
    ''' <summary>
    ''' Rows captured by GenerarCodigo and sent by GuardarCodigo; until GenerarCodigo runs it is an
    ''' empty list.
    ''' </summary>
    Private ListaProductosGrid As New List(Of Producto)

    ''' <summary>
    ''' Property name of the barcode field being worked on, taken from cbxCodigoActualiza. It
    ''' selects the filter case, the bound grid column, the field sent to the API and the field
    ''' printed.
    ''' </summary>
    Private CodigoActualizar As String = ""
#End Region

#Region "Sub / Funciones"
    ''' <summary>
    ''' Icons are loaded as pack URIs from the AlbeNor assembly's resources; a missing resource path
    ''' fails only when the image is decoded.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGenearCodigos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Check_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnActualizarCodigos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Crea las columnas para la grilla Productos
    ''' </summary>
    ''' <remarks>
    ''' Se ejecuta el llamar el formulario
    ''' </remarks>
    Private Sub CrearGrillaProducto()
        ' The grid is rebuilt on every field change because one column is bound to a property name
        ' that changes at run time.
        Dim ColumnasGrilla As New ListaColumnaGrilla
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Codigo), .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Nombre), .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Referencia), .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Categoria), .Titulo = "Categoria.", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Marca), .Titulo = "Marca", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ' Bound to the property named by CodigoActualizar, so choosing "CodigoBarras3" shows
        ' CodigoBarras3 under the same "Codigo Barras" title.
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = CodigoActualizar, .Titulo = "Codigo Barras", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla With {.Dato = NameOf(Producto.Actualizar), .Titulo = "Act.", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridProductos.Columnas = ColumnasGrilla
        gridProductos.grid.View.SearchPanelHorizontalAlignment = HorizontalAlignment.Stretch

    End Sub

    ''' <summary>
    ''' With no snapshot yet (no load has succeeded) the grid is left untouched.
    ''' </summary>
    Private Sub FiltrarLista()
        If IsNothing(JsonListaProductos) Then Exit Sub

        Dim Lista = JsonConvert.DeserializeObject(Of List(Of Producto))(JsonListaProductos)
        Dim ListaResult As New List(Of Producto)
        ' In VB, comparing a String with Nothing treats Nothing as "", so both an unset and an
        ' empty field count as having no barcode. With CodigoActualizar "CodigoBarras2", a product
        ' whose CodigoBarras2 is "" is kept only when rbtSinCodigoBarras is ticked.
        If rbtConCodigoBarras.IsChecked Then
            Select Case CodigoActualizar
                Case "CodigoBarras"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras <> Nothing).ToList
                Case "CodigoBarras1"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras1 <> Nothing).ToList
                Case "CodigoBarras2"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras2 <> Nothing).ToList
                Case "CodigoBarras3"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras3 <> Nothing).ToList
                Case "CodigoBarras4"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras4 <> Nothing).ToList
                Case "CodigoBarras5"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras5 <> Nothing).ToList
            End Select
        ElseIf rbtSinCodigoBarras.IsChecked Then
            ' A CodigoActualizar that matches no case leaves ListaResult empty, so the grid shows
            ' no rows.
            Select Case CodigoActualizar
                Case "CodigoBarras"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras = Nothing).ToList
                Case "CodigoBarras1"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras1 = Nothing).ToList
                Case "CodigoBarras2"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras2 = Nothing).ToList
                Case "CodigoBarras3"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras3 = Nothing).ToList
                Case "CodigoBarras4"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras4 = Nothing).ToList
                Case "CodigoBarras5"
                    ListaResult = Lista.Where(Function(p) p.CodigoBarras5 = Nothing).ToList
            End Select
        Else
            ListaResult = Lista
        End If

        ' Actualizar is cleared on every shown row; GenerarCodigo sets it again on the rows it
        ' processes.
        For Each item In ListaResult
            item.Actualizar = False
        Next
        gridProductos.Datos = ListaResult

    End Sub

    ''' <summary>
    ''' The preview is rebuilt whenever this option changes.
    ''' </summary>
    Private Sub chbIncluyeCodigoProducto_Checked(sender As Object, e As RoutedEventArgs)
        CrearEjemplo()
    End Sub

    ''' <summary>
    ''' Runs when the prefix box loses focus, so the preview follows the typed prefix.
    ''' </summary>
    Private Sub txbPrefijo_SaleControl(sender As Object, e As EventArgs)
        CrearEjemplo()
    End Sub

    ''' <summary>
    ''' This builds the preview from ProductoEjemplo. A missing category or brand is left out. The
    ''' product code is appended only when chbIncluyeCodigoProducto is ticked.
    ''' </summary>
    Private Sub CrearEjemplo()
        If IsNothing(ProductoEjemplo) Then Exit Sub
        ' Options are read into locals once so the rest of the method works on one consistent set
        ' of choices.
        Dim Prefijo As String = txbPrefijo.ValordelControl
        Dim IncluyeCategoria As Boolean = chbIncluyeCodCategoria.IsChecked
        Dim IncluyeMarcaProducto As Boolean = chbIncluyeCodMarca.IsChecked
        Dim IncluyeReferenciaProducto As Boolean = chbIncluyeReferenciaProducto.IsChecked

        Dim Texto As String = ""
        If Not String.IsNullOrWhiteSpace(Prefijo) Then
            Texto += Prefijo
        End If
        If IncluyeCategoria Then
            If Not IsNothing(ProductoEjemplo.Categoria) Then
                Texto += ProductoEjemplo.Categoria.ToString
            End If
        End If

        If IncluyeMarcaProducto Then
            If Not IsNothing(ProductoEjemplo.Marca) Then
                Texto += ProductoEjemplo.Marca.ToString
            End If
        End If

        If IncluyeReferenciaProducto Then
            Texto += ProductoEjemplo.Referencia
        End If
        ' Example: prefix "AB", category 3 and product code "100" with brand and reference
        ' unticked give "AB3100".
        If chbIncluyeCodigoProducto.IsChecked Then
            Texto += ProductoEjemplo.Codigo
        End If
        txbEjemploCodProducto.ValordelControl = Texto
    End Sub

    ''' <summary>
    ''' CodigoActualizar is updated first because both CrearGrillaProducto and FiltrarLista read it.
    ''' </summary>
    Private Sub cbxCodigoActualiza_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        CodigoActualizar = cbxCodigoActualiza.ValordelControl
        CrearGrillaProducto()
        FiltrarLista()
        ' Printing stays enabled only while the grid's current filter has at least one row.
        Dim ProductosFiltrados = gridProductos.GetDatosFiltrados(Of Producto)()
        If ProductosFiltrados.Count > 0 Then
            btnImprimir.IsEnabled = True
        Else
            btnImprimir.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the generation options to their defaults, with the "without barcode" filter selected.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        txbPrefijo.ValordelControl = Nothing
        chbIncluyeCodCategoria.IsChecked = False
        chbIncluyeCodMarca.IsChecked = False
        chbIncluyeReferenciaProducto.IsChecked = False
        chbIncluyeCodTodosProductos.IsChecked = False
        ' WPF raises Checked only when IsChecked changes, so the product list is reloaded here
        ' only if another filter was selected before.
        rbtSinCodigoBarras.IsChecked = True
        ' The preview is rebuilt from the cleared options.
        CrearEjemplo()
        ' Clearing the search text drops the grid's own text filter, so GetDatosFiltrados then
        ' returns every loaded row.
        gridProductos.grid.View.SearchString = ""
        txbPrefijo.Enfocar()
        gridProductos.RefrescarDatos()
    End Sub
#End Region

#Region "Funciones del Hilo"
    ''' <summary>
    ''' Runs the API call on a worker thread and applies the result back on the UI thread. It
    ''' returns True even when the call fails, so callers cannot tell the outcome; after a failure
    ''' the previous snapshot and grid data remain.
    ''' </summary>
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim Resp = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, Nothing, Nothing, 0, 0, 0, 1, Nothing, Nothing, Nothing))
        If Resp.Item1.Resultado = ApiEstado.OK Then
            gridProductos.Datos = Resp.Item2
            ProductoEjemplo = Resp.Item2.FirstOrDefault()
            ' The snapshot is what FiltrarLista filters, so a reload is needed before a filter
            ' shows fresh data.
            JsonListaProductos = JsonConvert.SerializeObject(Resp.Item2)
        Else
            PeldenixMensaje.Mostrar("No se pudo cargar la lista de productos", "Error al Cargar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only the rows that pass the grid's current filter are processed, and that list is kept for
    ''' GuardarCodigo.
    ''' </summary>
    Private Async Function GenerarCodigo() As Task(Of Boolean)

        Dim Prefijo As String = txbPrefijo.ValordelControl
        Dim IncluyeCodigoProducto As Boolean = chbIncluyeCodigoProducto.IsChecked
        Dim IncluyeCategoria As Boolean = chbIncluyeCodCategoria.IsChecked
        Dim IncluyeMarcaProducto As Boolean = chbIncluyeCodMarca.IsChecked
        Dim IncluyeReferenciaProducto As Boolean = chbIncluyeReferenciaProducto.IsChecked
        Dim GenerarCodigoTodosProductos As Boolean = chbIncluyeCodTodosProductos.IsChecked
        ListaProductosGrid = gridProductos.GetDatosFiltrados(Of Producto)

        ' Awaiting the delay gives the UI thread back for half a second; the loop below then runs
        ' on the UI thread.
        Await Task.Delay(500)
        For Each item In ListaProductosGrid
            ' The position within the filtered list is the row index passed to
            ' EstablecerValorCelda.
            Dim IndexItem = ListaProductosGrid.IndexOf(item)
            Dim CodigoBarras As String = ""
            ' Parts are appended in a fixed order: prefix, category, brand, reference, product
            ' code. Example: "AB", category 3, brand 7, reference "R1", code "100" give
            ' "AB37R1100".
            If Not String.IsNullOrWhiteSpace(Prefijo) Then
                CodigoBarras += Prefijo
            End If
            If IncluyeCategoria Then
                ' A missing category, brand or reference is left out here, as in the preview.
                If Not IsNothing(item.Categoria) Then
                    CodigoBarras += item.Categoria.ToString
                End If
            End If

            If IncluyeMarcaProducto Then
                If Not IsNothing(item.Marca) Then
                    CodigoBarras += item.Marca.ToString
                End If
            End If

            If IncluyeReferenciaProducto Then
                If Not IsNothing(item.Referencia) Then
                    CodigoBarras += item.Referencia
                End If
            End If
            If IncluyeCodigoProducto Then
                CodigoBarras += item.Codigo
            End If

            ' The field is read from the combo on each pass, not from CodigoActualizar; both hold
            ' the same value after the combo's selection handler has run.
            Dim CampoActualiza = cbxCodigoActualiza.ValordelControl
            Select Case CampoActualiza
                Case "CodigoBarras"
                    ' An empty field always receives the new code; one that already has a value is
                    ' overwritten only when chbIncluyeCodTodosProductos is ticked.
                    If String.IsNullOrEmpty(item.CodigoBarras) Then
                        gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras), CodigoBarras)
                    Else
                        If GenerarCodigoTodosProductos Then
                            gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras), CodigoBarras)
                        End If
                    End If
                Case "CodigoBarras1"
                    If String.IsNullOrEmpty(item.CodigoBarras1) Then
                        gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras1), CodigoBarras)
                    Else
                        If GenerarCodigoTodosProductos Then
                            gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras1), CodigoBarras)
                        End If
                    End If
                Case "CodigoBarras2"
                    If String.IsNullOrEmpty(item.CodigoBarras2) Then
                        gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras2), CodigoBarras)
                    Else
                        If GenerarCodigoTodosProductos Then
                            gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras2), CodigoBarras)
                        End If
                    End If
                Case "CodigoBarras3"
                    If String.IsNullOrEmpty(item.CodigoBarras3) Then
                        gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras3), CodigoBarras)
                    Else
                        If GenerarCodigoTodosProductos Then
                            gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras3), CodigoBarras)
                        End If
                    End If
                Case "CodigoBarras4"
                    If String.IsNullOrEmpty(item.CodigoBarras4) Then
                        gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras4), CodigoBarras)
                    Else
                        If GenerarCodigoTodosProductos Then
                            gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras4), CodigoBarras)
                        End If
                    End If
                Case "CodigoBarras5"
                    If String.IsNullOrEmpty(item.CodigoBarras5) Then
                        gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras5), CodigoBarras)
                    Else
                        If GenerarCodigoTodosProductos Then
                            gridProductos.EstablecerValorCelda(IndexItem, NameOf(item.CodigoBarras5), CodigoBarras)
                        End If
                    End If
            End Select

            ' Every processed row is marked, including rows whose existing barcode was kept.
            item.Actualizar = True
        Next
        Return True
    End Function

    Private Async Function GuardarCodigo() As Task(Of List(Of Producto))

        ' Sends whatever GenerarCodigo last captured together with the field named by
        ' CodigoActualizar; the list is returned whether the save succeeded or not.
        Dim ProductosActualizar = ListaProductosGrid
        ' The loading overlay is shown only around the API call, which runs off the UI thread.
        PeldenixCargando.SetCargando(Me, "Actualizando...")
        Dim RtpActualizar = Await Task.Run(Function() ApiFacturacion.ActualizarCodigoBarras(ProductosActualizar, CodigoActualizar))
        PeldenixCargando.RemoveCargando(Me)

        If RtpActualizar.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Se Actualizaron los Registros", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Asterisk)
        Else
            PeldenixMensaje.Mostrar(RtpActualizar.DetalleTexto, "Error al Actualizar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return ProductosActualizar
    End Function

#End Region

#Region "Eventos"
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The overlay stays up until all generated codes have been written into the grid.
    ''' </summary>
    Private Async Sub btnGenerarCodigo_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Generado Codigos...")
        Await GenerarCodigo()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' IsChecked is a nullable Boolean; .Value below needs both boxes to hold True or False.
        Dim Nombre = chbImprimirNombre.IsChecked
        Dim Codigo = chbImprimirCodigo.IsChecked
        Dim NumeroColumnas = txbNumeroColumnas.ValordelControl
        Dim NumerodeEtiquetas = txbNumeroSticker.ValordelControl

        Dim Productos = gridProductos.GetDatosFiltrados(Of Producto)

        ' The report receives at most the first 1000 filtered rows; with 1500 rows, only rows 1 to
        ' 1000 are printed.
        If Productos.Count > 1000 Then
            Productos = Productos.Take(1000).ToList

        End If

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim Reporte = Await Task.Run(Function()
                                         ' The column and label counts are converted with CInt, so
                                         ' non-numeric text in those boxes throws here.
                                         Return ReportControllerFacturacion.GetRptCodigodeBarras(Productos, CodigoActualizar, Nombre.Value, Codigo.Value, CInt(NumeroColumnas), CInt(NumerodeEtiquetas))
                                     End Function)
        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True)
    End Sub

    Private Async Sub btnActualizarCodigos_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing is saved unless the user answers Yes.
        If PeldenixMensaje.Mostrar("Desea Actualizar los codigos de Barras?", "", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            Await GuardarCodigo()
        End If
    End Sub
#End Region

#Region "Inicializar"
    ''' <summary>
    ''' The grid columns are created before the data arrives, and the defaults are set only after
    ''' the first load finishes.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then
            Exit Sub
        End If
        CargarImagenesFormulario()
        CrearGrillaProducto()
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")
        Await CargarListaProductos()
        PeldenixCargando.RemoveCargando(Me)

        txbPrefijo.ConversionTexto = CharacterCasing.Upper
        ' CodigoActualizar changes only in cbxCodigoActualiza_ComboSelectionChanged, so the filter
        ' and the barcode column depend on that handler running for this selection.
        cbxCodigoActualiza.ValordelControl = NameOf(Producto.CodigoBarras)
        chbIncluyeCodigoProducto.IsChecked = True
        chbImprimirCodigo.IsChecked = True
        chbImprimirNombre.IsChecked = True
        ' Setting this checks the radio button, which in turn reloads and filters the list through
        ' its Checked handler.
        rbtSinCodigoBarras.IsChecked = True
        txbPrefijo.Enfocar()
        CargoForm = True
    End Sub
#End Region

    ''' <summary>
    ''' Each filter change reloads from the API before filtering, so the grid reflects the server's
    ''' current barcodes.
    ''' </summary>
    Private Async Sub rbtSinCodigoBarras_Checked(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")
        Await CargarListaProductos()
        PeldenixCargando.RemoveCargando(Me)
        FiltrarLista()
    End Sub

    Private Async Sub rbtTodosProductos_Checked(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")
        Await CargarListaProductos()
        PeldenixCargando.RemoveCargando(Me)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' IsChecked is tested again, so printing is disabled whenever this button is not ticked when
    ''' the handler runs.
    ''' </summary>
    Private Async Sub rbtConCodigoBarras_Checked(sender As Object, e As RoutedEventArgs)
        If rbtConCodigoBarras.IsChecked Then
            PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")
            Await CargarListaProductos()
            PeldenixCargando.RemoveCargando(Me)
            FiltrarLista()
            ' As with a field change, printing is enabled only when the filtered grid has rows.
            Dim Productos = gridProductos.GetDatosFiltrados(Of Producto)()
            If Productos.Count > 0 Then
                btnImprimir.IsEnabled = True
            Else
                btnImprimir.IsEnabled = False
            End If
        Else
            btnImprimir.IsEnabled = False
        End If

    End Sub
End Class
