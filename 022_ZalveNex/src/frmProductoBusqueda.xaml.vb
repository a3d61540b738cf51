' Runs a WPF product lookup window. On load it builds the column layouts for a product grid and a
' warehouse stock grid, fetches the office's product list once if none was supplied, and hosts
' that list in a PeldenixBusqueda search control whose grid events it wires up. Focusing a product
' waits half a second, then loads that product's per-warehouse stock and its price and date
' details. Three check indicators filter the list by the sign of Cantidad. The window closes
' through PeldenixVentana.Cerrar with a chosen warehouse row, a product code wrapped in
' ProductosExistenciaBodega, or Nothing on cancel.
Imports System.Threading.Tasks
Imports System.Windows
Imports VelraRo
Imports AlbeNor

Public Class frmProductoBusqueda

    ''' <summary>
    ''' Stays Nothing until UserControl_Loaded assigns it. CrearCondicionesGrilla and every grid
    ''' handler dereference it, so they rely on Loaded having run first.
    ''' </summary>
    Public busquedaProductos As PeldenixBusqueda
    ''' <summary>
    ''' A caller can fill this before the window loads to skip the fetch. FiltrarLista always
    ''' filters this full list rather than the grid's current rows, so successive filters do not
    ''' narrow each other.
    ''' </summary>
    Public ListadoProductos As List(Of ZalvaBex.BusquedaProductosOficina) = New List(Of ZalvaBex.BusquedaProductosOficina)
    Private Listacolumnas As ListaColumnaGrilla = New ListaColumnaGrilla
    ''' <summary>
    ''' Holds the time of the latest product focus. Overlapping BusquedaProductos_EnfocaItem calls
    ''' share it to tell whether they are still the newest.
    ''' </summary>
    Private fechaInicio As DateTime

    Private Sub CrearCondicionesGrilla()

        ' Both rules test Cantidad, the Existencia column. Rows equal to 0 get bold text on gray,
        ' rows below 0 get bold text on coral, and positive rows keep the default look.
        Dim CondFormatOrange = New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "Cantidad", .Value1 = 0, .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal}
        CondFormatOrange.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = System.Windows.FontWeights.Bold, .Background = System.Windows.Media.Brushes.LightGray}

        Dim CondFormatRed = New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .FieldName = "Cantidad", .Value1 = 0, .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Less}
        CondFormatRed.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = System.Windows.FontWeights.Bold, .Background = System.Windows.Media.Brushes.LightCoral}

        ' The grid only exists after Loaded creates busquedaProductos, which is why Loaded calls
        ' this near its end.
        busquedaProductos.gridDatos.FormatoCondiciones.Add(CondFormatOrange)
        busquedaProductos.gridDatos.FormatoCondiciones.Add(CondFormatRed)

    End Sub

    ''' <summary>
    ''' Appends to the Listacolumnas field without clearing it, so a second call would duplicate
    ''' every column. Loaded passes the list to the search control as its Columnas.
    ''' </summary>
    Private Sub CrearGrillaProductos()

        Listacolumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Listacolumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Listacolumnas.Add(New ColumnaGrilla With {.Dato = "NombreMarca", .Titulo = "Marca", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Listacolumnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Existencia", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Listacolumnas.Add(New ColumnaGrilla With {.Dato = "PrecioMaximo", .Titulo = "Precio Ref", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Listacolumnas.Add(New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Listacolumnas.Add(New ColumnaGrilla With {.Dato = "CodigosdeBarras", .Titulo = "Codigo de Barras", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})


    End Sub


    Private Sub CrearGrillaBodegas()
        Dim columnasBodegas As New ListaColumnaGrilla

        columnasBodegas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Ofi", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnasBodegas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bod", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnasBodegas.Add(New ColumnaGrilla With {.Dato = "NomBodega", .Titulo = "Nombre Bodega", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnasBodegas.Add(New ColumnaGrilla With {.Dato = "SaldoFinal", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnasBodegas.Add(New ColumnaGrilla With {.Dato = "Remisionado", .Titulo = "Remisión", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' These two columns depend on the inventory parameter, but gridBodegas_EnfocaItem still
        ' fills the location text boxes either way.
        columnasBodegas.Add(New ColumnaGrilla With {.Dato = "Ubicacion", .Titulo = "Ubicación Principal", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Visible = Parametros.ParametrosInventario.MostrarUbicacionProducto})
        columnasBodegas.Add(New ColumnaGrilla With {.Dato = "UbicacionEsp", .Titulo = "Ubicación Específica", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Visible = Parametros.ParametrosInventario.MostrarUbicacionProducto})

        gridBodegas.Columnas = columnasBodegas

        gridBodegas.grid.SortBy("Oficina")
        gridBodegas.grid.SortBy("Bodega")

    End Sub

    Private Sub BusquedaProductos_CambioFiltro(sender As Object, e As EventArgs)
        ' When the filter hides every product, the warehouse grid is cleared so it does not keep
        ' showing stock for a product that is no longer listed. Otherwise the grid is left as it
        ' is.
        If busquedaProductos.gridDatos.DatosVisibles.Count = 0 Then
            gridBodegas.Datos = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A focused warehouse row takes precedence over the product. It closes the window only if its
    ''' Oficina matches the login office; if not, a message is shown and the window stays open. With
    ''' no warehouse row, the product code is returned in a ProductosExistenciaBodega with only
    ''' Producto set. With neither selected, nothing happens.
    ''' </summary>
    Private Sub VerificarBodegaSeleccionada()
        Dim ProductoSeleccionado = CType(busquedaProductos.gridDatos.ItemSeleccionado, ZalvaBex.BusquedaProductosOficina)

        Dim itemBodegaSeleccionado = CType(gridBodegas.ItemSeleccionado, ZalvaBex.ProductosExistenciaBodega)

        If Not IsNothing(itemBodegaSeleccionado) Then
            If itemBodegaSeleccionado.Oficina = Parametros.OficinaIngreso.Codigo Then
                PeldenixVentana.Cerrar(itemBodegaSeleccionado, Me)
            Else
                PeldenixMensaje.Mostrar("La Bodega no pertenece a la Oficina Actual")
            End If
        ElseIf Not IsNothing(ProductoSeleccionado) Then
            Dim producto As New ZalvaBex.ProductosExistenciaBodega With {.Producto = ProductoSeleccionado.Codigo}
            PeldenixVentana.Cerrar(producto, Me)
        End If

    End Sub


    ''' <summary>
    ''' Selecting in the product grid ignores any warehouse row and returns only the product code.
    ''' Loaded sets CerrarAlSeleccionarItem to False on the search control, leaving the closing to
    ''' this handler.
    ''' </summary>
    Private Sub BusquedaProductos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim ProductoSeleccionado = CType(busquedaProductos.gridDatos.ItemSeleccionado, ZalvaBex.BusquedaProductosOficina)

        If Not IsNothing(ProductoSeleccionado) Then
            Dim producto As New ZalvaBex.ProductosExistenciaBodega With {.Producto = ProductoSeleccionado.Codigo}
            PeldenixVentana.Cerrar(producto, Me)
        End If
    End Sub

    ''' <summary>
    ''' If no warehouse row is focused, the four detail boxes keep their previous values.
    ''' </summary>
    Private Sub gridBodegas_EnfocaItem(sender As Object, e As EventArgs)
        Dim DatosBodegas As ZalvaBex.ProductosExistenciaBodega

        DatosBodegas = CType(gridBodegas.ItemSeleccionado, ZalvaBex.ProductosExistenciaBodega)

        If Not IsNothing(DatosBodegas) Then
            txbCantSalidas.ValordelControl = DatosBodegas.CantidadSalidas
            txbCantEntradas.ValordelControl = DatosBodegas.CantidadEntradas
            txbUbicacionPrincipal.ValordelControl = DatosBodegas.Ubicacion
            txbUbicacionEspecifica.ValordelControl = DatosBodegas.UbicacionEsp
        End If
    End Sub

    Private Sub GridBodegas_SeleccionaItem(sender As Object, e As EventArgs)
        VerificarBodegaSeleccionada()
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        VerificarBodegaSeleccionada()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' A product passes when it matches any checked indicator. For example, with only "sin
    ''' existencia" checked, Cantidad 0 passes while 5 and -2 do not. The three tests (&gt;0, =0,
    ''' &lt;0) cover every value, so with all checked the whole list shows, and with none checked
    ''' the grid is empty.
    ''' </summary>
    Private Sub FiltrarLista()
        Dim listaFiltrada As List(Of ZalvaBex.BusquedaProductosOficina)

        listaFiltrada = ListadoProductos.Where(Function(p)
                                                   Dim Resultado As Boolean = False

                                                   If chbProductoConExistencia.Seleccionado Then
                                                       If p.Cantidad > 0 Then
                                                           Resultado = True
                                                       End If
                                                   End If

                                                   If chbProductoSinExistencia.Seleccionado Then
                                                       If p.Cantidad = 0 Then
                                                           Resultado = True
                                                       End If
                                                   End If

                                                   If chbProductoNegativo.Seleccionado Then
                                                       If p.Cantidad < 0 Then
                                                           Resultado = True
                                                       End If
                                                   End If

                                                   Return Resultado
                                               End Function).ToList

        busquedaProductos.gridDatos.Datos = listaFiltrada

    End Sub

    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Debounces focus changes. Each call stamps fechaInicio and then waits 500 ms off the UI
    ''' thread. If another focus arrives during the wait, the stamp is newer and this call does
    ''' nothing. For focuses at t=0 and t=300, the first call resumes near t=500, sees about 200 ms
    ''' elapsed and skips; the second resumes near t=800, sees about 500 ms and loads. The 490
    ''' threshold allows for timer slack.
    ''' </summary>
    Private Async Sub BusquedaProductos_EnfocaItem(sender As Object, e As EventArgs)
        fechaInicio = DateTime.Now
        Await Task.Run(Sub() System.Threading.Thread.Sleep(500))

        If (DateTime.Now - fechaInicio).TotalMilliseconds > 490 Then

            Dim ProductoSeleccionado = CType(busquedaProductos.gridDatos.ItemSeleccionado, ZalvaBex.BusquedaProductosOficina)

            If Not IsNothing(ProductoSeleccionado) Then
                ' If the focus moved while the warehouse stock was loading, the price and date
                ' boxes are also left alone, so they always match the warehouse grid.
                If Not Await CargarBodegas(ProductoSeleccionado.Codigo) Then Return
                txbUltCompra.ValordelControl = ProductoSeleccionado.UltCompra
                txbUltVenta.ValordelControl = ProductoSeleccionado.UltVenta
                txbPrecioMinimo.ValordelControl = ProductoSeleccionado.ValorMinimo
                txbPrecioMedio.ValordelControl = ProductoSeleccionado.ValorMedio
                txbPrecioMaximo.ValordelControl = ProductoSeleccionado.ValorMaximo

            End If

        End If

    End Sub

    ''' <summary>
    ''' The order matters: columns are built before the search control that receives Listacolumnas,
    ''' and the fetch is awaited so Datos gets the loaded list. Handlers and format rules are
    ''' attached only once the control exists.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        CrearGrillaProductos()
        CrearGrillaBodegas()

        ' Fetches only when the caller did not supply products beforehand.
        If ListadoProductos.Count = 0 Then
            Await CargarProductosyExistencias()
        End If

        busquedaProductos = New PeldenixBusqueda With {.Columnas = Listacolumnas, .Datos = ListadoProductos}

        pnlProductos.Content = busquedaProductos

        AddHandler busquedaProductos.gridDatos.EnfocaItem, AddressOf BusquedaProductos_EnfocaItem
        AddHandler busquedaProductos.gridDatos.SeleccionaItem, AddressOf BusquedaProductos_SeleccionaItem
        AddHandler busquedaProductos.gridDatos.CambioFiltro, AddressOf BusquedaProductos_CambioFiltro

        CrearCondicionesGrilla()

        ' All three indicators start checked. Together they accept every Cantidad, so the first
        ' view shows the full list.
        chbProductoConExistencia.Seleccionado = True
        chbProductoSinExistencia.Seleccionado = True
        chbProductoNegativo.Seleccionado = True


        busquedaProductos.gridDatos.MostrarTotalFilas = True

        busquedaProductos.CerrarAlSeleccionarItem = False
    End Sub

    ''' <summary>
    ''' The overlay is removed before the result is checked, so it goes away on both paths. On
    ''' failure, ListadoProductos is left unchanged (empty when called from Loaded) and an error box
    ''' is shown. It returns True in both cases, and Loaded ignores the value.
    ''' </summary>
    Private Async Function CargarProductosyExistencias() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Existencias...")

        Dim Resultado = Await Task.Run(Function() ZalvaBex.ApiFacturacion.BusquedaProductos(Parametros.OficinaIngreso.Codigo, Parametros.FechaTrabajo, 0))

        PeldenixCargando.RemoveCargando(Me)
        If Resultado.Item1.Resultado = ApiEstado.OK Then
            ListadoProductos = Resultado.Item2

        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error cargando Productos y Existencias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


        Return True
    End Function

    ''' <summary>
    ''' Returns False only when a different product, or none, is focused once the API call finishes;
    ''' the stale result is then dropped. On an API failure it returns True and the grid keeps its
    ''' previous rows.
    ''' </summary>
    Private Async Function CargarBodegas(codProducto As String) As Task(Of Boolean)

        Dim Resultado = Await Task.Run(Function() ZalvaBex.ApiFacturacion.ConsultaProductosExistenciaBodega(codProducto))

        ' Results for a product that is no longer focused are discarded.
        Dim ProductoActual = CType(busquedaProductos.gridDatos.ItemSeleccionado, ZalvaBex.BusquedaProductosOficina)
        If IsNothing(ProductoActual) OrElse ProductoActual.Codigo <> codProducto Then Return False

        If Resultado.Item1.Resultado = ApiEstado.OK Then
            ' An empty result clears the grid rather than binding an empty list.
            If Resultado.Item2.Count > 0 Then
                gridBodegas.Datos = Resultado.Item2
            Else
                gridBodegas.Datos = Nothing
            End If
        End If


        Return True
    End Function

End Class
