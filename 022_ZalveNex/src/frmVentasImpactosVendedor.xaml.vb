' Queries per-seller sales for a date range, office, product range, category range and brand, and
' shows the rows in a grid grouped by product, by client, or by client and product. On its first
' load the control builds the grid columns, sets the dates to the working month and loads the
' office, product, category and brand lists in turn behind one loading overlay. It then registers
' as an observer, so later notifications reload only the affected list. The grouping radio buttons
' pick both the query type sent to the API and the grid grouping, and checking one runs the search
' again. Selecting a row opens a movements query for that product and client.
Imports VelraRo
Imports ZalvaBex
Imports DradeNo
Imports AlbeNor
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports BelneLio
Imports MelnoLia

Public Class frmVentasImpactosVendedor
    Implements IObserver
    ''' <summary>
    ''' First day of the month of the working date. FechaHasta below adds one month to that day and
    ''' steps back one day, so it lands on the month's last day; for example, in a 30-day month the
    ''' range is day 1 to day 30.
    ''' </summary>
    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    Private ReadOnly FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    ''' <summary>
    ''' Set to True only at the end of the first Loaded run. If Loaded fires again, the setup is
    ''' skipped, and the product grouping handler uses this flag to avoid searching during setup.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Carga las imágenes del Formulario
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato name must match a property of the rows returned by the sales query. AgruparGrilla
    ''' also refers to Codigo, Nombre, Tercero, NombreCliente, Cantidad and ValorTotal by these
    ''' names.
    ''' </summary>
    Private Sub CrearGrillaVentas()
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codvendedor", .Titulo = "Vend", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Vendedor", .Titulo = "Nombre del Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Nit Cliente", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bod", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NumVentas", .Titulo = "Num", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cant", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "###0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Venta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
            }
        gridVentas.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Clearing the start product also clears the end product, so the range is never left with only
    ''' its end set.
    ''' </summary>
    Private Sub txbProductoDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
            txbProductoHasta.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Verificar si el valor del TextBoxBusq del control Producto tiene un valor a almacenar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txbProductoHasta_SaleControl(sender As Object, e As EventArgs)
        ' An empty end takes the start value, so a single product is searched. An end below the
        ' start is raised to the start, so the range is never inverted.
        If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        ElseIf txbProductoHasta.ValordelControl < txbProductoDesde.ValordelControl Then
            txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
        End If
    End Sub

    Private Sub txbCategoriaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
            txbCategoriaHasta.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Verificar si el valor del TextBoxBusq del control Categoria tiene un valor a almacenar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txbCategoriaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
                txbCategoriaHasta.ValordelControl = txbCategoriaDesde.ValordelControl
            End If
        ElseIf Val(txbCategoriaHasta.ValordelControl) < Val(txbCategoriaDesde.ValordelControl) Then
            txbCategoriaHasta.ValordelControl = txbCategoriaDesde.ValordelControl
        End If
    End Sub

    Private Sub txbMarca_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter in the last filter moves focus to the search button, so the next Enter runs the
        ' search.
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnBuscar)
    End Sub

    Private Sub gridVentas_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridVentas.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Resets the product, category and brand filters and empties the grid. The dates, office and
    ''' grouping choice are left as they are.
    ''' </summary>
    Private Sub Limpiar()
        txbProductoDesde.ValordelControl = Nothing
        txbProductoHasta.ValordelControl = Nothing
        txbCategoriaDesde.ValordelControl = Nothing
        txbCategoriaHasta.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing
        gridVentas.Datos = Nothing
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    Private Sub AgruparGrilla()
        ' Grouping by field name only works once CrearGrillaVentas has set the columns, so nothing
        ' happens before that.
        If gridVentas.Columnas.Count > 0 Then
            ' Old grouping and summaries are cleared first, so switching modes or searching again
            ' does not stack groups or add duplicate summary rows.
            gridVentas.grid.ClearGrouping()
            If rbtAgruparProducto.IsChecked.GetValueOrDefault Then
                gridVentas.grid.GroupBy("Codigo", False)
                gridVentas.grid.Columns("Codigo").Visible = True
                gridVentas.grid.Columns("Nombre").Visible = True
                ' In each mode, the columns for the dimension that is not grouped are hidden, so
                ' product mode shows no client columns and client mode shows no product columns.
                gridVentas.grid.Columns("Tercero").Visible = False
                gridVentas.grid.Columns("NombreCliente").Visible = False
            ElseIf rbtAgruparCliente.IsChecked.GetValueOrDefault Then
                gridVentas.grid.GroupBy("Tercero", False)
                gridVentas.grid.Columns("Tercero").Visible = True
                gridVentas.grid.Columns("NombreCliente").Visible = True
                gridVentas.grid.Columns("Codigo").Visible = False
                gridVentas.grid.Columns("Nombre").Visible = False
            ElseIf rbtAgruparClienteProducto.IsChecked.GetValueOrDefault Then
                ' Two GroupBy calls make nested groups: clients on the outside and products inside
                ' each client. All four identifying columns stay visible.
                gridVentas.grid.GroupBy("Tercero", False)
                gridVentas.grid.GroupBy("Codigo", False)
                gridVentas.grid.Columns("Codigo").Visible = True
                gridVentas.grid.Columns("Nombre").Visible = True
                gridVentas.grid.Columns("Tercero").Visible = True
                gridVentas.grid.Columns("NombreCliente").Visible = True
            End If
            gridVentas.grid.GroupSummary.Clear()
            gridVentas.grid.GroupSummary.Add(New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "ValorTotal", .DisplayFormat = "Venta Total: {0:c2}", .SummaryType = DevExpress.Data.SummaryItemType.Sum})
            gridVentas.grid.GroupSummary.Add(New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "Cantidad", .DisplayFormat = "Cantidad Total: {0:n2}", .SummaryType = DevExpress.Data.SummaryItemType.Sum})
            ' Each group shows summed sale value, summed quantity and a row count. The count has
            ' no FieldName, so it counts every row in the group.
            gridVentas.grid.GroupSummary.Add(New DevExpress.Xpf.Grid.GridSummaryItem With {.DisplayFormat = "Movimientos: {0:n0}", .SummaryType = DevExpress.Data.SummaryItemType.Count})
            gridVentas.ShowGroupColumns = True
            gridVentas.grid.ExpandAllGroups()
        End If
    End Sub

    Private Sub gridVentas_SeleccionaItem(sender As Object, e As EventArgs)
        ' The movements query reads the dates in the date boxes now, which may differ from the
        ' dates of the last search. It uses the row's product and client, with document type "VE".
        ' The client value is converted with CLng, so it must be numeric.
        Dim itemSeleccionado As VentasImpactosVendedor = gridVentas.ItemSeleccionado
        Dim fechaInicial = txbFechaDesde.ValordelControl
        Dim fechaFinal = txbFechaHasta.ValordelControl
        Dim opciones As New OpcionesConsultaMovimientos With {
            .FechaDesde = CDate(fechaInicial), .FechaHasta = CDate(fechaFinal), .Producto = itemSeleccionado.Codigo, .Tercero = CLng(itemSeleccionado.Tercero), .TipoDocumento = "VE"
        }
        PeldenixVentana.Mostrar(New frmConsultaMovimientosVentas With {.OpcionesConsulta = opciones, .DevolverSeleccionado = False}, "Consulta Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Function CargarCategorias() As Task(Of Boolean)
        ' The API call runs on a worker thread, and the code after Await continues on the caller's
        ' context, so setting the lists stays on the UI thread.
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ' Lists are replaced only when the reply has items, so an empty reply keeps the
            ' earlier list.
            If respuesta.Item2.Count > 0 Then
                txbCategoriaDesde.ListaDatos = respuesta.Item2
                txbCategoriaHasta.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True on success and on error alike, so callers can only await it; the result
        ' says nothing about the outcome.
        Return True
    End Function

    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                txbMarca.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Consultar información y cargarlo en la Grilla
    ''' </summary>
    Private Async Sub Buscar()
        Dim oficina As Integer = txbOficina.ValordelControl
        Dim productoDesde As String = txbProductoDesde.ValordelControl
        Dim productoHasta As String = txbProductoHasta.ValordelControl
        Dim categoriaDesde As Integer = 0
        Dim categoriaHasta As Integer = 0
        Dim marca As Integer = 0
        Dim fechaInicial As Date = txbFechaDesde.ValordelControl
        Dim fechaFinal As Date = txbFechaHasta.ValordelControl
        Dim tipoImpacto As String = ""
        Dim omitirConsulta As Boolean

        ' The query type sent to the API comes from the grouping choice. When neither client nor
        ' product is checked, "clienteproducto" is used, even if no button is checked.
        If rbtAgruparCliente.IsChecked.GetValueOrDefault Then
            tipoImpacto = "cliente"
        ElseIf rbtAgruparProducto.IsChecked.GetValueOrDefault Then
            tipoImpacto = "producto"
        Else
            tipoImpacto = "clienteproducto"
        End If

        ' Blank category and brand boxes stay at 0.
        If Not String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then categoriaDesde = txbCategoriaDesde.ValordelControl
        If Not String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then categoriaHasta = txbCategoriaHasta.ValordelControl
        If Not String.IsNullOrWhiteSpace(txbMarca.ValordelControl) Then marca = txbMarca.ValordelControl

        If Not omitirConsulta Then
            PeldenixCargando.SetCargando(Me, "Cargando Ventas de Productos...")
            Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetVentasImpactosVendedor(fechaInicial, fechaFinal, oficina, tipoImpacto, productoDesde, productoHasta, categoriaDesde, categoriaHasta, marca))
            ' The loading overlay is removed before the result is checked, so it goes away on both
            ' success and error.
            PeldenixCargando.RemoveCargando(Me)
            If respuesta.Item1.Resultado = ApiEstado.OK Then
                If respuesta.Item2.Count > 0 Then
                    ' Grouping is applied after the data is set, so the groups are built over the
                    ' new rows.
                    gridVentas.Datos = respuesta.Item2
                    AgruparGrilla()
                Else
                    gridVentas.Datos = Nothing
                End If
            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando Impactos por Vendedor", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaVentas()
            ' The dates are set before the lists load, so they already show the working month
            ' while the overlay is up.
            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            ' Offices load before the login office code is set, so the box has its list when it
            ' gets that value. One overlay covers all four loads, and SetText only changes its
            ' message.
            Await CargarOficinas()
            txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)
            PeldenixCargando.SetText("Cargando Productos...", Me)
            Await CargarProductos()
            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()
            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()
            PeldenixCargando.RemoveCargando(Me)
            ' The observer is attached only after the first loads finish, so a notification cannot
            ' start a second load of a list during setup.
            Observable.Attach(Me)
            chbImpactosVendedor.IsChecked = True
            txbProductoDesde.Enfocar()
            ' Checking product grouping here runs its Checked handler while cargoForm is still
            ' False, so setup does not start a search. cargoForm becomes True right after.
            rbtAgruparProducto.IsChecked = True
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so the notifier does not wait for the reload. Each event reloads only its own
    ''' list, and other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarProductos()
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarMarcas
                Await CargarMarcas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ' Unlike the other lists, the office list is replaced even when the reply is empty.
            txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarProductos() As Task(Of Boolean)
        ' One product list feeds both the start and end boxes, so both sides of the range offer
        ' the same choices.
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                txbProductoDesde.ListaDatos = respuesta.Item2
                txbProductoHasta.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Sub rbtAgruparProducto_Checked(sender As Object, e As RoutedEventArgs)
        ' This is the only grouping handler that checks cargoForm, because it is the button
        ' checked during setup.
        If cargoForm Then
            Buscar()
        End If
    End Sub

    Private Sub rbtAgruparCliente_Checked(sender As Object, e As RoutedEventArgs)
        ' Searches each time this option is checked, and Buscar applies the matching grouping when
        ' rows come back.
        Buscar()
    End Sub

    Private Sub rbtAgruparClienteProducto_Checked(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub
End Class
