' Builds a product price report screen where the user picks an optional client and price list, at
' least one category or brand, and a date. Buscar then sends these to
' ApiFacturacion.GetInformePreciosProductos and shows the rows in gridPreciosProductos, where they
' can be exported or printed. On first load the client, price list, category and brand lookups are
' fetched one after another, and the form then attaches itself to VelraRo.Observable so later
' events reload them. ListasdePrecios holds every price list and is narrowed to the client's own
' lists when the client field is left. ListaInformePreciosProductos keeps the last query result so
' the zero-stock checkbox can refilter it locally.
Imports VelraRo
Imports BelneLio
Imports ZalvaBex
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Input

Public Class frmInformePreciosProductos
    Implements IObserver

    ''' <summary>
    ''' Set at the end of the first UserControl_Loaded run. WPF raises Loaded again whenever the
    ''' control re-enters the visual tree, so this flag keeps the grid setup, the lookup loading and
    ''' the Observable.Attach call from being repeated.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Last result returned by a successful Buscar, kept even when empty. FiltrarLista reads it to
    ''' refilter without calling the API again.
    ''' </summary>
    Private ListaInformePreciosProductos As New List(Of InformePreciosProductos)
    ''' <summary>
    ''' Full set of price lists from CargarListasPrecios. CargarListasCliente filters this list, so
    ''' it must be loaded before a client is chosen, or the client filter yields nothing.
    ''' </summary>
    Private ListasdePrecios As New List(Of ListaPrecios)

    Private Sub CargarImagenesFormulario()
        Me.ImgBtnLimpiar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.ImgBtnGenerarExcel.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        Me.ImgBtnImprimir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.ImgBtnBuscar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The order of the columns added here fixes their indexes. chbIncluirPreciosMinMax_Checked
    ''' relies on that order, using index 5 for PrecioMinimo and index 7 for PrecioMaximo. Inserting
    ''' or moving a column would make it toggle the wrong ones.
    ''' </summary>
    Private Sub CrearGrillaPreciosProductos()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreProducto", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Pre", .Titulo = "Pre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Lista", .Titulo = "Lista", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "PrecioMinimo", .Titulo = "Precio Minimo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "PrecioMedio", .Titulo = "Precio Medio", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "PrecioMaximo", .Titulo = "Precio Maximo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "PorcentajeIva", .Titulo = "% Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "IncluyeIva", .Titulo = "Incluye Iva", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Existencia", .Titulo = "Existencia", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "UltimoValorCompra", .Titulo = "UltimoValCompra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center})

        Me.gridPreciosProductos.Columnas = listaColumnas
        Me.gridPreciosProductos.grid.SortBy("Codigo")
    End Sub

    Private Sub btnGenerarExcel_Click(sender As Object, e As RoutedEventArgs)
        Me.gridPreciosProductos.ExportarExcel("Lista de Precios de Productos")
    End Sub

    ''' <summary>
    ''' Resets every filter to its startup state and clears the grid. The min/max checkbox ends up
    ''' unchecked here, while UserControl_Loaded leaves it checked. Export and print are disabled
    ''' because there are no rows left to act on.
    ''' </summary>
    Private Sub Limpiar()
        Me.chbIncluirPreciosMinMax.IsChecked = True
        Me.txbTercero.ValordelControl = Nothing
        Me.txbListaPrecios.ValordelControl = Nothing
        Me.CbxCategorias.Clear()
        Me.CbxMarcas.Clear()
        Me.txbFecha.ValordelControl = Parametros.FechaTrabajo
        Me.chbIncluirPreciosMinMax.IsChecked = False
        Me.chbExcluirSaldosCero.IsChecked = False
        Me.gridPreciosProductos.Datos = Nothing
        Me.btnGenerarExcel.IsEnabled = False
        Me.btnImprimir.IsEnabled = False
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the date field moves focus to the search button, which ends the keyboard
    ''' chain started in CbxCategorias_KeyDown.
    ''' </summary>
    Private Sub txbFecha_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then Helpers.EnfocarControlAsync(Me.btnBuscar)
    End Sub

    ''' <summary>
    ''' Pressing Enter with no category chosen opens the dropdown so one can be picked. With a
    ''' selection already made, Enter moves on to the brands box.
    ''' </summary>
    Private Sub CbxCategorias_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            If IsNothing(Me.CbxCategorias.EditValue) Then
                Me.CbxCategorias.ShowPopup()
            Else
                Helpers.EnfocarControlAsync(Me.CbxMarcas)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the category box: an empty selection opens the popup, otherwise focus moves
    ''' to the date field.
    ''' </summary>
    Private Sub CbxMarcas_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            If IsNothing(Me.CbxMarcas.EditValue) Then
                Me.CbxMarcas.ShowPopup()
            Else
                Me.txbFecha.Enfocar()
            End If
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Narrows the price list selector to the lists the given client has. For example, if
    ''' ListasdePrecios holds lists 1, 2 and 3 and the API returns client entries for lists 2 and 3,
    ''' only those two remain selectable. If the client has no entries, the selector and its value
    ''' are cleared. On an API error the selector keeps whatever it held before. The Boolean result
    ''' is always True and only makes the call awaitable.
    ''' </summary>
    Private Async Function CargarListasCliente(tercero As Long) As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetListaPreciosClientes(0, tercero))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                Dim listasprecio As New List(Of ListaPrecios)
                For Each lista As ListaPrecios In Me.ListasdePrecios
                    If respuesta.Item2.Where(Function(p) p.Lista = lista.NumeroLista).Count() > 0 Then
                        listasprecio.Add(lista)
                    End If
                Next
                Me.txbListaPrecios.ListaDatos = listasprecio
            Else
                Me.txbListaPrecios.ListaDatos = Nothing
                Me.txbListaPrecios.ValordelControl = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Listas de Precios del Cliente", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Brands are sorted by name for the multi-select box. On failure the previous ItemsSource
    ''' stays in place.
    ''' </summary>
    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetMarcas(, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.CbxMarcas.ItemsSource = respuesta.Item2.OrderBy(Function(m) m.NombreMarca)
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Categories are sorted by name. Failure leaves the existing items and shows the API error
    ''' detail.
    ''' </summary>
    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetCategorias(, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.CbxCategorias.ItemsSource = respuesta.Item2.OrderBy(Function(c) c.NombreCategoria)
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' A value of zero for tercero or lista means that filter was not set, and both are sent that
    ''' way to the API. Selected categories and brands are joined into comma-separated strings. For
    ''' example, selections 3 and 7 build "3,7," and the Trim turns it into "3,7". A search is
    ''' refused unless at least one of the two strings is non-empty. The loading indicator is
    ''' removed before the result is checked, so it also goes away on error.
    ''' </summary>
    Private Async Sub Buscar()
        Dim tercero As Long = 0
        Dim lista As Integer = 0
        Dim strcategorias As String = ""
        Dim strmarcas As String = ""
        Dim fecha As Date = Me.txbFecha.ValordelControl
        Dim incluirminmax As Boolean = Me.chbIncluirPreciosMinMax.IsChecked.Value
        Dim excluirsinexistencia As Boolean = Me.chbExcluirSaldosCero.IsChecked.Value

        ' The list field holds text, so an empty or blank value keeps lista at 0 instead of
        ' letting CInt fail.
        If Not String.IsNullOrWhiteSpace(Me.txbListaPrecios.ValordelControl) Then
            lista = CInt(Me.txbListaPrecios.ValordelControl)
        End If

        Dim clienteSeleccionado As Cliente = Me.txbTercero.ItemSeleccionado
        If Not IsNothing(clienteSeleccionado) Then
            tercero = clienteSeleccionado.Identificacion
        End If

        If Not IsNothing(Me.CbxCategorias.EditValue) Then
            For Each item In DirectCast(Me.CbxCategorias.EditValue, IEnumerable)
                strcategorias = strcategorias + item.ToString() + ","
            Next
            strcategorias = strcategorias.Trim(","c)
        End If

        If Not IsNothing(Me.CbxMarcas.EditValue) Then
            For Each item In DirectCast(Me.CbxMarcas.EditValue, IEnumerable)
                strmarcas = strmarcas + item.ToString() + ","
            Next
            strmarcas = strmarcas.Trim(","c)
        End If

        If String.IsNullOrWhiteSpace(strcategorias) And String.IsNullOrWhiteSpace(strmarcas) Then
            PeldenixMensaje.Mostrar("Debe filtrar por marca o categoria para realizar busqueda", "Accion Inválida", MessageBoxButton.OK, MessageBoxImage.Warning)
        Else
            PeldenixCargando.SetCargando(Me, "Cargando Informe de Precios de Productos...")
            Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetInformePreciosProductos(tercero, fecha, incluirminmax, excluirsinexistencia, lista, strmarcas, strcategorias))
            PeldenixCargando.RemoveCargando(Me)
            ' On success the stored result is replaced even when it has no rows. Export and print
            ' are only enabled when there are rows for them to use. On error, the grid and the
            ' stored list keep their previous contents.
            If respuesta.Item1.Resultado = ApiEstado.OK Then
                Me.ListaInformePreciosProductos = respuesta.Item2
                If respuesta.Item2.Count > 0 Then
                    Me.gridPreciosProductos.Datos = respuesta.Item2
                    Me.btnImprimir.IsEnabled = True
                    Me.btnGenerarExcel.IsEnabled = True
                Else
                    Me.gridPreciosProductos.Datos = Nothing
                    Me.btnImprimir.IsEnabled = False
                    Me.btnGenerarExcel.IsEnabled = False
                End If
            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Cargando Informe de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Filters the cached result on the client side, keeping only rows with Existencia above zero,
    ''' so no new query is needed. Unchecking the box shows the full cached list again, but only
    ''' rows the last query returned. If Buscar ran with the box checked, the server already
    ''' excluded rows with no stock.
    ''' </summary>
    Private Sub FiltrarLista()
        If Me.chbExcluirSaldosCero.IsChecked Then
            Me.gridPreciosProductos.Datos = Me.ListaInformePreciosProductos.Where(Function(c) c.Existencia > 0).ToList()
        Else
            Me.gridPreciosProductos.Datos = Me.ListaInformePreciosProductos
        End If
    End Sub

    Private Sub chbExcluirSaldosCero_Checked(sender As Object, e As RoutedEventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Shows or hides the minimum and maximum price columns by position. The average price column
    ''' at index 6 is never affected.
    ''' </summary>
    Private Sub chbIncluirPreciosMinMax_Checked(sender As Object, e As RoutedEventArgs)
        If Me.chbIncluirPreciosMinMax.IsChecked Then
            Me.gridPreciosProductos.grid.Columns(5).Visible = True
            Me.gridPreciosProductos.grid.Columns(7).Visible = True
        Else
            Me.gridPreciosProductos.grid.Columns(5).Visible = False
            Me.gridPreciosProductos.grid.Columns(7).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the client field, a selected client restricts the price lists to that
    ''' client's own lists. With no client selected, the full set is restored. Focus then moves to
    ''' the price list field in both cases.
    ''' </summary>
    Private Async Sub txbTercero_SaleControl(sender As Object, e As EventArgs)
        Dim tercero As Cliente = Me.txbTercero.ItemSeleccionado
        If Not IsNothing(tercero) Then
            Await CargarListasCliente(tercero.Identificacion)
        Else
            Me.txbListaPrecios.ListaDatos = Me.ListasdePrecios
        End If
        Me.txbListaPrecios.Enfocar()
    End Sub

    ''' <summary>
    ''' The report is built from the grid itself, so it contains the rows currently shown there,
    ''' including any local filtering from FiltrarLista.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim Reporte = Await ReportHelper.GetReporteFromGrilla(Me.gridPreciosProductos, "Lista de Precios por Cliente")
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(Reporte)
    End Sub

    ''' <summary>
    ''' The lookups load in sequence under a single loading indicator whose text is updated at each
    ''' step. The form attaches to the Observable only after all four loads finish, so refresh
    ''' events cannot overlap the first load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaPreciosProductos()

            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            Await CargarTerceros()
            PeldenixCargando.SetText("Cargando Listas de Precios...", Me)
            Await CargarListasPrecios()
            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()
            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()

            PeldenixCargando.RemoveCargando(Me)
            VelraRo.Observable.Attach(Me)

            Me.txbFecha.ValordelControl = Parametros.FechaTrabajo
            Me.btnImprimir.IsEnabled = False
            Me.btnGenerarExcel.IsEnabled = False
            Me.chbIncluirPreciosMinMax.IsChecked = True
            Me.txbTercero.Enfocar()
            Me.cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Each event reloads only its own lookup. ActualizarTodos reloads only the clients, and any
    ''' other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTodos
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarMarcas()
            Case TiposEventosObservables.ActualizarListasPrecios
                Await CargarListasPrecios()
        End Select
    End Sub

    ''' <summary>
    ''' Fills the client selector. On failure the previous list stays and the error detail is shown.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero())
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.txbTercero.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Replaces ListasdePrecios and shows the full set in the selector, dropping any filtering
    ''' previously applied for a client.
    ''' </summary>
    Private Async Function CargarListasPrecios() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetListaPrecios(, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.ListasdePrecios = respuesta.Item2
            Me.txbListaPrecios.ListaDatos = Me.ListasdePrecios
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Listas de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
End Class
