' Lets a user assign fixed prices per price list to each presentation of a product, and view or
' delete a product's price history per list. On load the form builds its grids and fills the
' category and brand lookups; if Producto is set, it also preloads that product and shows the
' history grid. Focusing a product loads its presentations, then the calculated prices into
' PreciosCalculados, then builds the price grid's columns. The columns are named to match the
' table, so typed prices land in the table that BtnGuardar_Click reads. Deleting from the history
' grid reloads that history, and observer events refresh the lookups.
Imports System.Windows
Imports DevExpress.Xpf.Bars
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmListaPrecioFijaProductos
    Implements IObserver
    ''' <summary>
    ''' When non-blank, this product is preloaded on load, the history grid is shown, Limpiar does
    ''' nothing, and focusing a price row loads history. It is also passed as the product filter to
    ''' every search.
    ''' </summary>
    Public Property Producto As String
    ''' <summary>
    ''' Replaced by each successful search that returns rows. An empty result keeps the previous
    ''' list and grid.
    ''' </summary>
    Dim ListaProductos As New List(Of Producto)

    ''' <summary>
    ''' Defaults to True. ValidarTransaccion copies it to btnGuardar.IsEnabled, so this value
    ''' decides whether saving is possible.
    ''' </summary>
    <PermisoSistema(PermisosEnum.AsignacionPrecioFijoXListaPrecio)> Dim PuedeAsignarPrecio As Boolean = True
    ''' <summary>
    ''' Guards UserControl_Loaded so the grids, the Eliminar menu button and the observer
    ''' registration are each set up once, even if Loaded is raised again.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Presentations of the focused product. Three places use it: the price table columns, the
    ''' price grid columns and the save loop. All three must agree on the same "presenta" &amp;
    ''' CodigoPresentacion names.
    ''' </summary>
    Dim ListaPresentaciones As New List(Of Presentacion)

    ''' <summary>
    ''' One row per price list number, with columns NumeroLista, Nombre, Producto and one
    ''' "presenta&lt;code&gt;" column per presentation. All columns are untyped. It is Nothing after
    ''' Limpiar, which makes saving a no-op.
    ''' </summary>
    Dim PreciosCalculados As DataTable

    ''' <summary>
    ''' Adds a single Eliminar action to the history grid's menu, which deletes the selected
    ''' historic price.
    ''' </summary>
    Private Sub CrearBotonesGrillas()
        Dim btnEliminar As New BarButtonItem
        btnEliminar.Content = "Eliminar"
        btnEliminar.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler btnEliminar.ItemClick, AddressOf MenuQuitarListaPrecio_ItemClick
        gridHistorico.AccionesMenu.Add(btnEliminar)
    End Sub

    Private Sub MenuQuitarListaPrecio_ItemClick(sender As Object, e As ItemClickEventArgs)
        ' QuitarPrecioProducto returns at once when nothing is selected, so no check is needed
        ' here.
        Dim item As PrecioProducto = gridHistorico.ItemSeleccionado
        QuitarPrecioProducto(item)
    End Sub

    Private Sub ValidarTransaccion()
        btnGuardar.IsEnabled = PuedeAsignarPrecio
    End Sub
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Dato values bind to the Codigo and Nombre properties of the Producto items returned by the
    ''' search.
    ''' </summary>
    Private Sub CrearGrillaListaProductos()
        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})

        gridListaProductos.Columnas = Columnas
    End Sub

    Private Sub CrearGrillaListaPrecios()
        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "NumeroLista", .Titulo = "Numero Lista", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Lista", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})

        ' One editable currency column per presentation. Its Dato must equal the DataTable column
        ' name built in CargarListaPreciosPresentaciones, or the typed prices would not reach
        ' PreciosCalculados.
        For Each Item In ListaPresentaciones
            Columnas.Add(New ColumnaGrilla With {.Dato = "presenta" & Item.CodigoPresentacion, .Titulo = Item.Descripcion, .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right, .Editable = True})
        Next

        gridListaPrecios.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Columns bind to PrecioProducto properties; rows arrive already sorted newest FechaInicio
    ''' first.
    ''' </summary>
    Private Sub CrearGrillaListaPreciosHistorico()
        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {.Dato = "FechaInicio", .Titulo = "Fecha Inicio", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorMinimo", .Titulo = "Valor Minimo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorMedio", .Titulo = "Valor Medio", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorMaximo", .Titulo = "Valor Maximo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "FechaRegistro", .Titulo = "Fecha Reg.", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})

        gridHistorico.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Always returns True. A failure is only reported in a message box, and the previous lookup
    ''' data stays in place.
    ''' </summary>
    Private Async Function CargarCategorias() As Task(Of Boolean)
        With Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
            If .Item1.Resultado = ApiEstado.OK Then
                Me.txbCategoria.ListaDatos = .Item2
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "Error cargando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
        Return True
    End Function

    Private Async Function CargarMarcas() As Task(Of Boolean)
        With Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
            If .Item1.Resultado = ApiEstado.OK Then
                Me.txbMarca.ListaDatos = .Item2
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "Error cargando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Shows its own loading overlay and removes it before checking the result. On failure
    ''' ListaPresentaciones keeps its current contents.
    ''' </summary>
    Private Async Function CargarPresentaciones(codigoProducto As String) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Lista de Presentaciones...")
        With Await Task.Run(Function() ApiFacturacion.GetPresentaciones(Nothing, Nothing, codigoProducto))
            PeldenixCargando.RemoveCargando(Me)
            If .Item1.Resultado = ApiEstado.OK Then
                Me.ListaPresentaciones = .Item2
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "Error cargando Lista de Presentaciones", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the table from scratch on each product focus, so columns always follow the current
    ''' presentations.
    ''' </summary>
    Private Async Function CargarListaPreciosPresentaciones() As Task(Of Boolean)
        PreciosCalculados = New DataTable
        PreciosCalculados.Columns.Add("NumeroLista")
        PreciosCalculados.Columns.Add("Nombre")
        PreciosCalculados.Columns.Add("Producto")
        For Each item In ListaPresentaciones
            PreciosCalculados.Columns.Add("presenta" & item.CodigoPresentacion)
        Next

        If PreciosCalculados.Columns.Count > 0 Then

            ' Calls the API once per presentation, in sequence, showing and removing the loading
            ' overlay around each call.
            For Each Item In Me.ListaPresentaciones
                PeldenixCargando.SetCargando(Me, "Cargando Listado de Precios...")
                With Await Task.Run(Function() ApiFacturacion.GetPreciosPresentacionCalculados(Item.Producto, Item.CodigoPresentacion))
                    PeldenixCargando.RemoveCargando(Me)
                    If .Item1.Resultado = ApiEstado.OK Then
                        Dim Resultado As List(Of PrecioCalculado) = .Item2
                        For Each PrecioItem In Resultado
                            ' Merges results by list number across presentations. For example,
                            ' with presentations 1 and 2 both priced on list 5, the first pass
                            ' creates the row for list 5 and fills presenta1. The second pass
                            ' finds that row and fills presenta2.
                            Dim row() = PreciosCalculados.Select("NumeroLista = " & PrecioItem.NumeroLista)
                            Dim currentRow As DataRow
                            If row.Count > 0 Then
                                currentRow = row(0)
                            Else
                                currentRow = PreciosCalculados.NewRow
                            End If
                            currentRow("NumeroLista") = PrecioItem.NumeroLista
                            currentRow("Nombre") = PrecioItem.Nombre
                            currentRow("Producto") = Item.Producto
                            ' The calculated medium value is what the grid shows and what the user
                            ' edits as the new fixed price.
                            currentRow("presenta" & Item.CodigoPresentacion) = PrecioItem.ValMedio
                            ' Only rows created in this pass are added; rows found by Select are
                            ' already in the table.
                            If row.Count = 0 Then
                                PreciosCalculados.Rows.Add(currentRow)
                            End If
                        Next
                    Else
                        PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "Error cargando Lista de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                End With
            Next

        End If

        Me.gridListaPrecios.Datos = Nothing
        Me.gridListaPrecios.Datos = PreciosCalculados

        Return True
    End Function

    ''' <summary>
    ''' Order matters: presentations must load before the table is built from them. The price grid
    ''' columns are then rebuilt from the same presentation list.
    ''' </summary>
    Private Async Sub GridListaProductos_EnfocaItem(sender As Object, e As EventArgs)
        Dim item = gridListaProductos.ItemSeleccionado
        If Not IsNothing(item) Then
            Dim codigoProducto = item.Codigo
            Await CargarPresentaciones(codigoProducto)
            Await CargarListaPreciosPresentaciones()
            CrearGrillaListaPrecios()
        End If
    End Sub

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' Zero is sent for an empty category or brand filter.
        Dim Categoria As Integer = 0
        Dim Marca As Integer = 0

        If Not txbCategoria.ValordelControl = Nothing Then Categoria = txbCategoria.ValordelControl
        If Not txbMarca.ValordelControl = Nothing Then Marca = txbMarca.ValordelControl

        PeldenixCargando.SetCargando(Me, "Cargando Lista de Productos...")
        With Await Task.Run(Function() ApiFacturacion.GetProductos(Producto, Nothing, Nothing, Nothing, 0, Categoria, Marca, 0, Nothing, Nothing, Nothing))
            PeldenixCargando.RemoveCargando(Me)
            If .Item1.Resultado = ApiEstado.OK Then
                Me.ListaProductos = .Item2
                ' With no matching products, the grid keeps its previous rows and the save button
                ' is left as it was.
                If Me.ListaProductos.Count > 0 Then
                    gridListaProductos.Datos = Me.ListaProductos
                    ValidarTransaccion()
                End If
            Else
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "Error cargando Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving the brand field moves focus to the search button so Enter can start the search.
    ''' </summary>
    Private Sub TxbMarca_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnBuscar)
    End Sub

    ''' <summary>
    ''' Does nothing when the form was opened for a specific product. Setting btnGuardar to False is
    ''' followed by ValidarTransaccion, so the button ends up matching PuedeAsignarPrecio.
    ''' </summary>
    Private Sub Limpiar()
        If String.IsNullOrWhiteSpace(Producto) Then
            txbCategoria.ValordelControl = Nothing
            txbMarca.ValordelControl = Nothing
            txbFechaAplica.ValordelControl = Date.Now
            gridListaProductos.Datos = Nothing
            gridListaPrecios.Datos = Nothing
            PreciosCalculados = Nothing
            btnGuardar.IsEnabled = False
            ValidarTransaccion()
        End If
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' History is only loaded in single-product mode. It uses the form's Producto rather than the
    ''' row's Producto column. Any error reading the row or converting NumeroLista is caught,
    ''' leaving the history grid unchanged.
    ''' </summary>
    Private Sub gridListaPrecios_EnfocaItem(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(Producto) Then
            Try
                Dim dataRowView As DataRowView = Me.gridListaPrecios.ItemSeleccionado
                If Not IsNothing(dataRowView) Then
                    ' The title shows which list's history is being displayed, e.g. "Historico de
                    ' Precios Lista: 5 - <list name>".
                    gridHistorico.Titulo = $"Historico de Precios Lista: {dataRowView("NumeroLista")} - {dataRowView("Nombre")}"
                    CargarListaPrecioHistorio(Producto, CInt(dataRowView("NumeroLista")))
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub gridHistorico_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item As PrecioProducto = gridHistorico.ItemSeleccionado
        If Not IsNothing(item) Then
        End If
    End Sub

    ''' <summary>
    ''' Collects every positive price cell of every list row into one batch and saves it with the
    ''' date from txbFechaAplica.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim NuevosPrecios As New List(Of NuevosPreciosFijosProductos)
        If String.IsNullOrWhiteSpace(CStr(txbFechaAplica.ValordelControl)) Then
            PeldenixMensaje.Mostrar("La fecha de aplica es obligatoria", "ERROR")
            txbFechaAplica.TieneErrorControl = True
            Exit Sub
        End If

        ' No table exists before a product is focused or after Limpiar, so there is nothing to
        ' save.
        If IsNothing(PreciosCalculados) Then Exit Sub
        For Each dr In PreciosCalculados.Rows
            For Each Item In Me.ListaPresentaciones
                ' Blank (DBNull), zero or negative cells are skipped. For example, list 3 with
                ' presenta2 = "1500" yields one entry where minimum, medium and maximum are all
                ' 1500 and FechaInicio is the chosen date.
                If Not IsDBNull(dr("presenta" & Item.CodigoPresentacion)) AndAlso dr("presenta" & Item.CodigoPresentacion) > 0 Then
                    NuevosPrecios.Add(New NuevosPreciosFijosProductos With {.Lista = dr("NumeroLista"),
                                                                             .Producto = dr("Producto"),
                                                                             .Presenta = Item.CodigoPresentacion,
                                                                             .PrecioMinimoNuevo = dr("presenta" & Item.CodigoPresentacion),
                                                                             .PrecioMedioNuevo = dr("presenta" & Item.CodigoPresentacion),
                                                                             .PrecioMaximoNuevo = dr("presenta" & Item.CodigoPresentacion),
                                                                             .FechaInicio = CDate(txbFechaAplica.ValordelControl)})
                End If
            Next
        Next

        ' When no cell qualifies, nothing is sent and no message is shown.
        If NuevosPrecios.Count > 0 Then
            PeldenixCargando.SetCargando(Me, "Guardando...")
            With Await Task.Run(Function() ApiFacturacion.GuardarPreciosFijosProductosPorListaPrecio(NuevosPrecios))
                PeldenixCargando.RemoveCargando(Me)
                If .Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                    ' After a successful save, focus returns to the first list row of the price
                    ' grid.
                    gridListaPrecios.EnfocarPrimerItem()
                Else
                    PeldenixMensaje.Mostrar(.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Fetches every price record of the product on the given list and shows them newest
    ''' FechaInicio first. On error the grid is cleared before the message appears.
    ''' </summary>
    Private Async Sub CargarListaPrecioHistorio(codigoProducto As String, lista As Integer)
        PeldenixCargando.SetCargando(Me, "Cargando Historico Precios...")
        With Await Task.Run(Function() ApiFacturacion.GetListasPreciosProductos(lista, codigoProducto, 0, Nothing))
            PeldenixCargando.RemoveCargando(Me)
            If .Item1.Resultado = ApiEstado.OK Then
                Dim Resultado As List(Of PrecioProducto) = .Item2
                gridHistorico.Datos = Resultado.OrderByDescending(Function(l) l.FechaInicio).ToList
            Else
                gridHistorico.Datos = Nothing
                PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "Error cargando Historico Precios", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Grids and the menu button are built before any data arrives. Categories and then brands load
    ''' under one overlay whose text changes between the two steps.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaListaProductos()
            CrearGrillaListaPreciosHistorico()
            CrearBotonesGrillas()

            PeldenixCargando.SetCargando(Me, "Cargando Categorias...")
            Await CargarCategorias()

            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()

            PeldenixCargando.RemoveCargando(Me)

            txbFechaAplica.ValordelControl = Date.Now
            txbCategoria.Enfocar()

            If Not String.IsNullOrWhiteSpace(Producto) Then
                PeldenixCargando.SetCargando(Me, "Cargando...")
                ' Preloads the single product with no category or brand filter.
                With Await Task.Run(Function() ApiFacturacion.GetProductos(Producto, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
                    PeldenixCargando.RemoveCargando(Me)
                    Me.ListaProductos = .Item2
                    If Me.ListaProductos.Count > 0 Then
                        gridListaProductos.Datos = Me.ListaProductos
                        Helpers.EnfocarControlAsync(btnBuscar)
                        ValidarTransaccion()
                    End If
                End With
                ' Resizes layout rows 1 and 4 and shows the history grid, which only appears in
                ' single-product mode.
                pnlControles.RowDefinitions(1).Height = GridLength.Auto
                gridHistorico.Visibility = Windows.Visibility.Visible
                pnlControles.RowDefinitions(4).Height = New GridLength(1, GridUnitType.Star)
            End If
            ' Registers the form so UpdateFromObservable receives lookup refresh events.
            Observable.Attach(Me)
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation first. After a successful delete, the history for the same product and
    ''' list is reloaded so the removed row disappears.
    ''' </summary>
    Private Async Sub QuitarPrecioProducto(precioActual As PrecioProducto)
        If IsNothing(precioActual) Then Exit Sub
        If PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el item seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            With Await Task.Run(Function() ApiFacturacion.EliminarPrecioProducto(precioActual))

                If .Item1.Resultado = ApiEstado.OK Then
                    CargarListaPrecioHistorio(precioActual.Producto, precioActual.Lista)
                Else
                    PeldenixMensaje.Mostrar(.Item1.DetalleTexto, "Error eliminando precio", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the lookup whose data changed; any other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarMarcas()
        End Select
    End Sub

End Class
