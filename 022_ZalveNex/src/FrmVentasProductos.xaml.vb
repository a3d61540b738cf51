' Shows a product-sales report for a range of months in the working year, in a grid the user can
' group, export, print and drill into. The menu parameter read on Loaded sets the mode.
' "categoria" builds one fixed column layout and hides the product, category, brand and grouping
' filters. Other modes rebuild the columns on every search, and "mes" adds a sales and quantity
' pair for each month. Loaded fills the pickers from the API, then Buscar checks the filters,
' calls GetVentasProductos off the UI thread and binds the rows. It keeps the rows and the month
' slice for printing, and attaches as an observer so the pickers reload when master data changes.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia.ReportControllerFacturacion
Imports AlbeNor

Public Class frmVentasProductos
    Implements IObserver

    ''' <summary>
    ''' Mode string taken from the menu tag on Loaded; the code compares it against "categoria",
    ''' "vendedor" and "mes" to choose columns, filters and report.
    ''' </summary>
    Private TipoMenu As String
    ''' <summary>
    ''' Set at the end of the first Loaded so later Loaded events, which WPF raises again whenever
    ''' the control re-enters the visual tree, skip the whole setup.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Month slice chosen by the last CrearGrillaVentas in "mes" mode; btnImprimir_Click hands it
    ''' to the report, so it must match the columns currently shown. It stays an empty list in the
    ''' other modes.
    ''' </summary>
    Private ListaMonths As New List(Of CodigoNombreTipo)
    ''' <summary>
    ''' Rows from the last successful search; Nothing until the first one, then replaced on every OK
    ''' response, including an empty list.
    ''' </summary>
    Private ListaVentasProductos As List(Of VentasProductos)

#Region "Funciones"

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Metodo que permite configurar la grilla para este formulario
    ''' </summary>
    Private Sub CrearGrillaVentas()
        ' Column order matters: chbTotalesVendedor_Checked and chbIncluirIva_Checked address the
        ' categoria layout by position, so inserting a column ahead of them shifts those indices.
        Dim Columnas As New ListaColumnaGrilla
        Dim Visible As Boolean = False

        ' Seller columns appear only for accumulated sales or the categoria mode, and the same
        ' flag also shows or hides the numeric category column added below.
        If chbVentasAcumuladas.IsChecked = True OrElse TipoMenu = "categoria" Then
            Visible = True
            Columnas.Add(New ColumnaGrilla With {.Dato = "Codvendedor", .Titulo = "Vend", .TipoDato = TipoDatoGrilla.Numero,
            .AlineacionHeader = HorizontalAlignment.Center, .Visible = Visible})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Vendedor", .Titulo = "Vendedor", .TipoDato = TipoDatoGrilla.Texto,
            .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        End If
        ' Product code and name are left out in categoria mode, where rows are per seller and
        ' category rather than per product.
        If Not TipoMenu = "categoria" Then
            Columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        End If
        Columnas.Add(New ColumnaGrilla With {.Dato = "Categoria", .Titulo = "Categ", .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center, .Visible = Visible})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreCategoria", .Titulo = "Nombre Categoria", .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center})
        If TipoMenu = "mes" Then
            Dim MesInicial = cbxMesDesde.ValordelControl
            Dim MesFinal = cbxMesHasta.ValordelControl
            ' Takes the months from Desde to Hasta out of ListaMeses by position; for example,
            ' Desde 3 and Hasta 5 gives GetRange(2, 3), the third to fifth entries. The month
            ' handlers keep Hasta at or above Desde; a negative count would make GetRange throw.
            ListaMonths = Parametros.ListaMeses.GetRange(MesInicial - 1, (MesFinal - MesInicial) + 1)
            For Each Mes In ListaMonths
                ' Each month adds a value column bound to Venta plus the month code and a quantity
                ' column bound to Cantidad plus the code, so three months add six columns; the row
                ' type must expose properties with those names.
                Columnas.Add(New ColumnaGrilla With {.Dato = $"Venta{Mes.Codigo}", .Titulo = $"Venta {Mes.Nombre}", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
                Columnas.Add(New ColumnaGrilla With {.Dato = $"Cantidad{Mes.Codigo}", .Titulo = $"Cant {Mes.Nombre}", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "###0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            Next
        End If
        If TipoMenu = "categoria" Then
            Columnas.Add(New ColumnaGrilla With {.Dato = "ValorVenta", .Titulo = "Valor Venta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "DevValor", .Titulo = "Dev. Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "DevIva", .Titulo = "Dev. Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            ' The two calculation-base columns start hidden; chbTotalesVendedor_Checked and
            ' chbIncluirIva_Checked decide which one is shown.
            Columnas.Add(New ColumnaGrilla With {.Dato = "BaseCalculo", .Titulo = "Base Calculo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Visible = False})
            Columnas.Add(New ColumnaGrilla With {.Dato = "BaseCalculoSinIva", .Titulo = "Base Calculo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Visible = False})
        Else
            Columnas.Add(New ColumnaGrilla With {.Dato = "Ventatotal", .Titulo = "Venta Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "CantidadTotal", .Titulo = "Cant Total", .TipoDato = TipoDatoGrilla.Moneda, .FormatoDato = "###0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        End If
        gridVentas.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Metodo que permite exportar los Movimientos a Excel
    ''' </summary>
    Private Sub gridVentas_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        ' Exports whatever the grid currently shows, with its grouping, to an Excel file.
        gridVentas.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Metodo que permite Limpiar el formulario
    ''' </summary>
    Private Sub Limpiar()
        ' Clears the filters and the loaded grid but not the months or the office, so a following
        ' search reuses them.
        txbProductoDesde.ValordelControl = Nothing
        txbProductoHasta.ValordelControl = Nothing
        txbCategoriaDesde.ValordelControl = Nothing
        txbCategoriaHasta.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing
        rbtAgruparProducto.IsChecked = False
        rbtAgruparVendedor.IsChecked = False
        rbtAgruparCategoria.IsChecked = False
        gridVentas.Datos = Nothing
        gridVentas.grid.ClearGrouping()

        ' Printing stays off until Buscar loads rows again.
        btnImprimir.IsEnabled = False

    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub chbVentasAcumuladas_Checked(sender As Object, e As RoutedEventArgs)
        ' Grouping by product or seller is offered only for accumulated sales; when that is turned
        ' off, both options are also cleared so no stale grouping is printed.
        If chbVentasAcumuladas.IsChecked Then
            rbtAgruparProducto.IsEnabled = True
            rbtAgruparVendedor.IsEnabled = True
        Else
            rbtAgruparProducto.IsEnabled = False
            rbtAgruparVendedor.IsEnabled = False
            rbtAgruparProducto.IsChecked = False
            rbtAgruparVendedor.IsChecked = False
        End If
    End Sub

    Private Sub cbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim mesDesdeValue = cbxMesDesde.ValordelControl
        Dim mesHastaValue = cbxMesHasta.ValordelControl
        ' An empty start month falls back to the first month and stops, leaving the end month as
        ' it is.
        If IsNothing(cbxMesDesde.ValordelControl) Then
            cbxMesDesde.ValordelControl = 1
            Exit Sub
        End If
        ' If the end month is now earlier, it is moved forward to the start; for example, Desde 7
        ' with Hasta 3 sets Hasta to 7.
        If mesHastaValue < mesDesdeValue Then
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
            Exit Sub
        End If
    End Sub

    Private Sub cbxMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim mesDesdeValue = cbxMesDesde.SelectedValue
        Dim mesHastaValue = cbxMesHasta.SelectedValue
        ' An empty end month falls back to 12, the last month.
        If IsNothing(cbxMesHasta.ValordelControl) Then
            cbxMesHasta.ValordelControl = 12
            Exit Sub
        End If
        ' The opposite correction: Desde 9 with Hasta 4 pulls Desde back to 4, so the range always
        ' runs forward.
        If mesHastaValue < mesDesdeValue Then
            cbxMesDesde.SelectedItem = cbxMesHasta.SelectedItem
            Exit Sub
        End If
    End Sub

    Private Sub txbMarca_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter on the last filter moves focus to the search button.
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    ''' <summary>
    ''' Metodo que permite agrupar los registros
    ''' </summary>
    Private Sub AgruparGrilla()
        ' Grouping runs only once a column layout exists; the previous grouping is cleared first
        ' so only one of the three groupings is ever active.
        If gridVentas.Columnas.Count > 0 Then
            gridVentas.grid.ClearGrouping()
            If rbtAgruparProducto.IsChecked Then
                gridVentas.grid.GroupBy("Codigo", False)
            ElseIf rbtAgruparVendedor.IsChecked Then
                gridVentas.grid.GroupBy("Codvendedor", False)
            ElseIf rbtAgruparCategoria.IsChecked Then
                gridVentas.grid.GroupBy("NombreCategoria", False)
            End If
        End If

        ' Group summaries are rebuilt every time: sums of the total value and quantity columns of
        ' the non-categoria layouts and a row count per group.
        gridVentas.grid.GroupSummary.Clear()
        gridVentas.grid.GroupSummary.Add(New GridSummaryItem With {.FieldName = "Ventatotal", .DisplayFormat = "Venta Total: {0:c2}", .SummaryType = SummaryItemType.Sum})
        gridVentas.grid.GroupSummary.Add(New GridSummaryItem With {.FieldName = "CantidadTotal", .DisplayFormat = "Cantidad Total: {0:n2}", .SummaryType = SummaryItemType.Sum})
        gridVentas.grid.GroupSummary.Add(New GridSummaryItem With {.DisplayFormat = "Movimientos: {0:n0}", .SummaryType = SummaryItemType.Count})
        gridVentas.grid.ExpandAllGroups()
    End Sub

    ''' <summar>
    ''' Validar que la Referencia Hasta no sea menor que la desde
    ''' </summar>
    Private Sub txbProductoHasta_SaleControl(sender As Object, e As EventArgs)
        ' An empty end product is filled from the start product, so a single product can be
        ' searched by entering only Desde.
        If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        Else
            ' Codes are compared as text here, so "B10" counts as less than "B9" and would be
            ' replaced by the start code.
            If txbProductoHasta.ValordelControl < txbProductoDesde.ValordelControl Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summar>
    ''' Validar que la Categoria Hasta no sea menor que la desde
    ''' </summar>
    Private Sub txbCategoriaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
                txbCategoriaHasta.ValordelControl = txbCategoriaDesde.ValordelControl
            End If
        Else
            ' Categories are compared as numbers through Val, so "10" stays above "9"; text that
            ' is not a number counts as 0.
            If Val(txbCategoriaHasta.ValordelControl) < Val(txbCategoriaDesde.ValordelControl) Then
                txbCategoriaHasta.ValordelControl = txbCategoriaDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Metodo que permite abrir la consulta de movimientos de ventas del producto seleccionado
    ''' </summary>
    Private Sub gridVentas_SeleccionaItem(sender As Object, e As EventArgs)
        Dim VentasProducto As VentasProductos = gridVentas.ItemSeleccionado
        Dim mesDesdeValue = cbxMesDesde.ValordelControl
        Dim mesHastaValue = cbxMesHasta.ValordelControl

        ' Drill-down is for product rows only; categoria rows have no product code.
        If TipoMenu <> "categoria" Then

            ' The movement query runs from day 1 of the start month to the last day of the end
            ' month in the working-date year; for example, months 2 to 4 give 1 February to the
            ' day count of April that Helpers.DiasMes returns.
            Dim OpcionesMovimientos As New OpcionesConsultaMovimientos With {.FechaDesde = New Date(Parametros.FechaTrabajo.Year, mesDesdeValue, 1), .FechaHasta = New Date(Parametros.FechaTrabajo.Year, mesHastaValue, Helpers.DiasMes(mesHastaValue, Parametros.FechaTrabajo.Year)), .Producto = VentasProducto.Codigo, .TipoDocumento = "VE"}
            PeldenixVentana.Mostrar(New frmConsultaMovimientosVentas With {.OpcionesConsulta = OpcionesMovimientos, .DevolverSeleccionado = False}, "Consulta Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        End If
    End Sub

    ''' <summary>
    ''' Metodo que permite Salir del formulario
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub chbTotalesVendedor_Checked(sender As Object, e As RoutedEventArgs)
        If chbTotalesVendedor.IsChecked Then
            ' Positions 2 and 3 are the numeric category and its name in the categoria layout;
            ' seller totals drop them and show the calculation base without VAT.
            gridVentas.grid.Columns(2).Visible = False
            gridVentas.grid.Columns(3).Visible = False
            gridVentas.grid.Columns.Item("BaseCalculo").Visible = False
            gridVentas.grid.Columns.Item("BaseCalculoSinIva").Visible = True
            chbTotalesVendedor.Content = "Calcular Ventas por Vendedor y Categoria"
            chbIncluirIva.IsEnabled = True
        Else
            ' Leaving seller totals also resets the VAT option, since it only chooses between the
            ' two base columns, and hides both of them.
            chbIncluirIva.IsEnabled = False
            chbIncluirIva.IsChecked = False
            gridVentas.grid.Columns(2).Visible = True
            gridVentas.grid.Columns(3).Visible = True
            gridVentas.grid.Columns.Item("BaseCalculo").Visible = False
            gridVentas.grid.Columns.Item("BaseCalculoSinIva").Visible = False
            chbTotalesVendedor.Content = "Ventas Totales por Vendedor para Comisiones"
        End If
        ' The search runs again because the seller-totals flag is sent to GetVentasProductos and
        ' changes the rows returned.
        Buscar()
    End Sub

    Private Sub cbxMesHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Only in categoria mode does Enter on the end month jump to search, as the later filters
        ' are hidden there.
        If TipoMenu = "categoria" Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Sub chbIncluirIva_Checked(sender As Object, e As RoutedEventArgs)
        If chbIncluirIva.IsChecked Then
            ' Position 8 is the base with VAT and 9 the base without it; exactly one of them is
            ' visible at a time.
            gridVentas.grid.Columns(8).Visible = True
            gridVentas.grid.Columns(9).Visible = False
        Else
            gridVentas.grid.Columns(9).Visible = True
            gridVentas.grid.Columns(8).Visible = False
        End If
    End Sub
#End Region

#Region "Async"

    ''' <summary>
    ''' Metodo asyncronico que permite cargar las Categorias 
    ''' </summary>
    Public Async Function CargarCategorias() As Task(Of Boolean)
        ' The API call runs on a worker thread so the UI stays responsive; the tuple holds the
        ' status and the list.
        Dim tplResultadoConsultaCategorias = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        Dim ListaCategorias = tplResultadoConsultaCategorias.Item2

        If tplResultadoConsultaCategorias.Item1.Resultado = ApiEstado.OK Then
            ' An empty list leaves the pickers as they were; an error only shows a message, and
            ' the function returns True either way.
            If ListaCategorias.Count > 0 Then
                txbCategoriaDesde.ListaDatos = ListaCategorias
                txbCategoriaHasta.ListaDatos = ListaCategorias
            End If
        Else
            PeldenixMensaje.Mostrar(tplResultadoConsultaCategorias.Item1.DetalleTexto, "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Metodo asyncronico que permite cargar las Marcas 
    ''' </summary>
    Public Async Function CargarMarcas() As Task(Of Boolean)
        ' Same pattern as CargarCategorias, for the brand picker.
        Dim tplResultadoConsultaMarcas = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        Dim ListaMarcas = tplResultadoConsultaMarcas.Item2

        If tplResultadoConsultaMarcas.Item1.Resultado = ApiEstado.OK Then
            If ListaMarcas.Count > 0 Then
                txbMarca.ListaDatos = ListaMarcas
            End If
        Else
            PeldenixMensaje.Mostrar(tplResultadoConsultaMarcas.Item1.DetalleTexto, "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Metodo asyncronico que permite cargar las ventas
    ''' </summary>
    Private Async Sub Buscar()
        Dim hayError As Boolean
        ' All control values are read here on the UI thread because the lambda passed to Task.Run
        ' cannot touch WPF controls.
        Dim oficina = CInt(txbOficina.ValordelControl)
        Dim productoDesde = txbProductoDesde.ValordelControl
        Dim productoHasta = txbProductoHasta.ValordelControl
        Dim Acumuladas As Boolean? = chbVentasAcumuladas.IsChecked
        Dim VentasVendedor As Boolean? = chbTotalesVendedor.IsChecked
        Dim IncluyeDevolucion As Boolean? = chbIncluyeDevolucionVentas.IsChecked
        Dim IncluyeVentasFacturas As Boolean? = chbIncluyeVentas.IsChecked
        Dim mesDesde = 0
        Dim mesHasta = 0
        ' Category bounds and brand default to 0 when left blank; months have no default and block
        ' the search.
        Dim categoriaDesde = 0
        Dim categoriaHasta = 0
        Dim Marca = 0

        ''los meses son obligatorios
        If IsNothing(cbxMesDesde.ValordelControl) Then
            cbxMesDesde.TieneErrorControl = True
            hayError = True
        Else
            mesDesde = cbxMesDesde.ValordelControl
        End If
        If IsNothing(cbxMesHasta.ValordelControl) Then
            cbxMesHasta.TieneErrorControl = True
            hayError = True
        Else
            mesHasta = cbxMesHasta.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
            categoriaDesde = txbCategoriaDesde.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
            categoriaHasta = txbCategoriaHasta.ValordelControl
        End If
        If Not String.IsNullOrWhiteSpace(txbMarca.ValordelControl) Then
            Marca = txbMarca.ValordelControl
        End If

        ' Nothing is sent while a month is missing; the error flag on the combo marks which one.
        If hayError Then
            Exit Sub
        End If
        PeldenixCargando.SetCargando(Me, "Cargando Ventas de Productos...")

        ' The mode, month range, office, product and category bounds, brand and the four check
        ' boxes all go to the server, which does the filtering and totals.
        Dim tplReslVentasCargar = Await Task.Run(Function() ApiFacturacion.GetVentasProductos(TipoMenu, mesDesde, mesHasta, oficina, Acumuladas, VentasVendedor, productoDesde, productoHasta, categoriaDesde, categoriaHasta, Marca, IncluyeDevolucion, IncluyeVentasFacturas))
        PeldenixCargando.RemoveCargando(Me)

        If tplReslVentasCargar.Item1.Resultado = ApiEstado.OK Then
            ListaVentasProductos = tplReslVentasCargar.Item2
            If ListaVentasProductos.Count > 0 Then
                ' Non-categoria layouts are rebuilt before binding because the month range and
                ' accumulated flag change the columns; the categoria layout was built once in
                ' Loaded.
                If Not TipoMenu = "categoria" Then
                    CrearGrillaVentas()
                End If
                gridVentas.Datos = ListaVentasProductos
                btnImprimir.IsEnabled = True
                ' Grouping choices are unchecked after new rows are loaded so the printed grouping
                ' starts from none.
                rbtAgruparProducto.IsChecked = False
                rbtAgruparVendedor.IsChecked = False
                rbtAgruparCategoria.IsChecked = False
            Else
                ' An empty result clears the grid.
                gridVentas.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(tplReslVentasCargar.Item1.DetalleTexto, "Error cargando Ventas de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Needs a completed search; before the first OK response the list is Nothing.
        If ListaVentasProductos.Count > 0 Then
            Dim MesDesde As CodigoNombreTipo = cbxMesDesde.SelectedItem
            Dim MesHasta As CodigoNombreTipo = cbxMesHasta.SelectedItem
            Dim TotalesVendedor As Boolean? = chbTotalesVendedor.IsChecked
            If TipoMenu = "categoria" Then
                PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
                ' The categoria report gets the rows, the seller-totals flag and the selected
                ' month items, built on a worker thread while the loading overlay is up.
                Dim rptPrevisualizar = Await Task.Run(Function() GetRptVentasProductosVendedorCategoria(Parametros.GetReportSesion(), ListaVentasProductos, TotalesVendedor, MesDesde, MesHasta))

                PeldenixCargando.RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(rptPrevisualizar, Nothing, True)
            Else
                ' The grouping choice is passed as a word; it stays empty when none of the three
                ' options is checked.
                Dim categoriaNombre = ""
                If rbtAgruparProducto.IsChecked Then
                    categoriaNombre = "producto"
                ElseIf rbtAgruparVendedor.IsChecked Then
                    categoriaNombre = "vendedor"
                ElseIf rbtAgruparCategoria.IsChecked Then
                    categoriaNombre = "categoria"
                End If
                PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
                ' The month slice from the last grid build goes with the rows so the report prints
                ' the same month columns.
                Dim rptPrevisualizar = Await Task.Run(Function() GetRptVentasProductos(Parametros.GetReportSesion(), TipoMenu, ListaVentasProductos, categoriaNombre, ListaMonths, MesDesde, MesHasta))

                PeldenixCargando.RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(rptPrevisualizar, Nothing, True)
            End If
        End If


    End Sub



    ''' <summary>
    ''' Evento Loaded del formulario
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Exit Sub
        End If

        CargarImagenesFormulario()

        Dim objTagPeldenixMenu = Helpers.GetTagPeldenixMenu(Me)
        ' The menu parameter must be read before anything below, since every branch of the setup
        ' depends on it.
        TipoMenu = objTagPeldenixMenu.Parametro

        cbxMesDesde.ItemsSource = Parametros.ListaMeses
        cbxMesHasta.ItemsSource = Parametros.ListaMeses

        ''cargar combos secundarios
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        ' The office must be set only after this await, because CargarOficinas resets the office
        ' picker to 0 when it loads.
        Await CargarOficinas()
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

        ' Product, category and brand pickers are filled only outside categoria mode, where they
        ' are hidden; in those modes accumulated sales start checked and the seller-totals and VAT
        ' options are hidden.
        If Not TipoMenu = "categoria" Then
            PeldenixCargando.SetText("Cargando Productos...", Me)
            Await CargarProductos()

            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()

            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()
            chbVentasAcumuladas.IsChecked = True
            chbTotalesVendedor.Visibility = Visibility.Collapsed
            chbIncluirIva.Visibility = Visibility.Collapsed
        End If

        PeldenixCargando.RemoveCargando(Me)

        ' Seller mode forces accumulated sales so the seller columns are always present, and hides
        ' the returns option.
        If TipoMenu = "vendedor" Then
            chbVentasAcumuladas.IsChecked = True
            chbVentasAcumuladas.IsEnabled = False
            chbIncluyeDevolucionVentas.Visibility = Visibility.Collapsed
        ElseIf TipoMenu = "categoria" Then
            ' The categoria column layout is built once here; Buscar does not rebuild it.
            CrearGrillaVentas()
            txbProductoDesde.Visibility = Visibility.Collapsed
            txbProductoHasta.Visibility = Visibility.Collapsed
            txbCategoriaDesde.Visibility = Visibility.Collapsed
            txbCategoriaHasta.Visibility = Visibility.Collapsed
            txbMarca.Visibility = Visibility.Collapsed
            chbVentasAcumuladas.Visibility = Visibility.Collapsed
            rbtAgruparCategoria.Visibility = Visibility.Collapsed
            rbtAgruparProducto.Visibility = Visibility.Collapsed
            rbtAgruparVendedor.Visibility = Visibility.Collapsed
            chbIncluyeDevolucionVentas.Visibility = Visibility.Collapsed

        End If

        ' The observer is attached only after the first load, so refresh events arrive once the
        ' pickers exist.
        Observable.Attach(Me)
        cbxMesDesde.Enfocar()
        cargoForm = True
    End Sub
#End Region

    ''' <summary>
    '''Procesar los observables 
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                ' Product, category and brand reloads are skipped in categoria mode, whose pickers
                ' are hidden; offices reload in every mode.
                If Not TipoMenu = "categoria" Then
                    Await CargarProductos()
                End If

            Case TiposEventosObservables.ActualizarCategorias
                If Not TipoMenu = "categoria" Then
                    Await CargarCategorias()
                End If

            Case TiposEventosObservables.ActualizarMarcas
                If Not TipoMenu = "categoria" Then
                    Await CargarMarcas()
                End If

            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()

        End Select

    End Sub

#Region "Controles"
    Public Async Function CargarOficinas() As Task(Of Boolean)
        ' The office list replaces the picker's data on each call, both at load and on each office
        ' refresh event.
        Dim tplResultadoConsultaOficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))

        If tplResultadoConsultaOficinas.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = tplResultadoConsultaOficinas.Item2
            ' This also runs on ActualizarOficinas, which puts the selected office back to 0.
            txbOficina.ValordelControl = 0
        Else
            PeldenixMensaje.Mostrar(tplResultadoConsultaOficinas.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function


    Public Async Function CargarProductos() As Task(Of Boolean)
        ' All filters are passed empty or zero to get the full product list for both product
        ' pickers.
        Dim tplResultadoConsultaProductos = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        Dim ListaProductos = tplResultadoConsultaProductos.Item2

        If tplResultadoConsultaProductos.Item1.Resultado = ApiEstado.OK Then
            ' As with categories, an empty list keeps the previous data; failures show a message
            ' and still return True.
            If ListaProductos.Count > 0 Then
                txbProductoDesde.ListaDatos = ListaProductos
                txbProductoHasta.ListaDatos = ListaProductos
            End If
        Else
            PeldenixMensaje.Mostrar(tplResultadoConsultaProductos.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
#End Region

End Class
