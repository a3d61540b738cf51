' Shows a product list and, for the product focused in it, a month-by-month running stock balance
' in units and value, along with totals, charts and an Excel export. On load the form sets up both
' grids, then awaits the stock-by-warehouse records and then the product list, keeping the records
' in ListaSaldos. Focusing a product clears SaldosProducto and rebuilds it. The rebuilt list
' starts with an opening row built from summed initial amounts, then has one row per month that
' adds entries to the previous balance and subtracts exits. The total labels and both charts read
' SaldosProducto, while the Excel export reads whatever the balances grid holds.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Charts
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmProductoConsultaSaldo
#Region "Propiedades"
    ''' <summary>
    ''' Set only after the first complete load, so any later Loaded event skips the grid setup and
    ''' both API calls.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' All stock-by-warehouse records returned by CargarSaldos, filtered per product when a product
    ''' is focused; it stays as it was if that call fails.
    ''' </summary>
    Private ListaSaldos As New List(Of ProductoBodega)
    ''' <summary>
    ''' Rows bound to gridSaldos: the opening-balance row first, then one row per month in
    ''' ListaMeses order. CalcularSaldosProducto only appends, so the focus handler must clear this
    ''' list before each rebuild.
    ''' </summary>
    Private SaldosProducto As New List(Of SaldosProductoMensual)
#End Region
#Region "Funciones"
    Private Sub CargarImagenesFormulario()
        'Titulo
        ImgBtnGraficar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Graficar_32x32.png", UriKind.Relative))
        ImgBtnExcel.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub
    ''' <summary>
    ''' Column Dato values bind to the Codigo and Nombre properties of the products that
    ''' CargarProductos assigns to the grid.
    ''' </summary>
    Private Sub CrearGrillaProductos()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto,
                                               .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto,
                                               .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        gridProductos.Columnas = Columnas
    End Sub
    ''' <summary>
    ''' Each Dato is a SaldosProductoMensual property name; the Producto column is defined but
    ''' hidden.
    ''' </summary>
    Private Sub CrearGrillaSaldos()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center,
                              .AutoAncho = True, .Visible = False})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Mes", .Titulo = "Mes", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center,
                              .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "UnidadEntra", .Titulo = "Uni. Entra", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center,
                              .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "UnidadSale", .Titulo = "Uni. Sale", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center,
                              .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "ValorEntra", .Titulo = "Valor Entra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center,
                              .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "ValorSale", .Titulo = "Valor Sale", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center,
                              .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "SaldoUnidad", .Titulo = "Saldo Unidades", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center,
                              .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "SaldoValor", .Titulo = "Saldo Valores", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center,
                              .Alineacion = HorizontalAlignment.Right})

        gridSaldos.Columnas = Columnas
    End Sub
    ''' <summary>
    ''' When the product has no stock records, the grid and labels are reset and Excel export is
    ''' disabled. Otherwise each record of the product, across every warehouse, is summed into one
    ''' balance.
    ''' </summary>
    Private Sub CalcularSaldosProducto(producto As Producto)
        Dim Saldos As List(Of ProductoBodega) = ListaSaldos.Where(Function(s) s.CodProducto = producto.Codigo).ToList

        If Saldos.Count > 0 Then
            ' A DataTable lets the month column be picked by name at run time through Compute
            ' expressions, which typed LINQ sums could not do without a case per month.
            Dim tabla As DataTable = TableToClass.ToDataTable(Of ProductoBodega)(Saldos)

            ' The opening row sums the initial quantity and value of all the product's warehouse
            ' records; its entry and exit fields are not set.
            Dim SaldoMensual As New SaldosProductoMensual With {.Mes = "Saldo Inicial",
                                                                 .Producto = Saldos.First.CodProducto,
                                                                 .SaldoUnidad = Saldos.Sum(Function(p) p.CantidadInicial),
                                                                 .SaldoValor = Saldos.Sum(Function(p) p.ValorInicial)}

            SaldosProducto.Add(SaldoMensual)

            ' Running balance carried from one month's row into the next.
            Dim UnidadSaldo As Decimal = SaldoMensual.SaldoUnidad
            Dim ValorSaldo As Decimal = SaldoMensual.SaldoValor

            For Each mes In AlbeNor.Parametros.ListaMeses
                SaldoMensual = New SaldosProductoMensual
                SaldoMensual.Mes = mes.Nombre
                SaldoMensual.Producto = Saldos.First.CodProducto
                ' The column name is built from the month code padded to two digits, so code 3
                ' gives Sum(CantD03). D columns feed entries and C columns feed exits, for both
                ' quantity and value. Single quotes in the code are doubled so the filter
                ' expression stays valid, for example A'1 becomes 'A''1'.
                SaldoMensual.UnidadEntra = tabla.Compute($"Sum(CantD{Format(mes.Codigo, "00")})",
                                                         $"CodProducto = '{Replace(producto.Codigo, "'", "''")}'")
                SaldoMensual.UnidadSale = tabla.Compute($"Sum(CantC{Format(mes.Codigo, "00")})",
                                                        $"CodProducto = '{Replace(producto.Codigo, "'", "''")}'")
                SaldoMensual.ValorEntra = tabla.Compute($"Sum(ValorD{Format(mes.Codigo, "00")})",
                                                        $"CodProducto = '{Replace(producto.Codigo, "'", "''")}'")
                SaldoMensual.ValorSale = tabla.Compute($"Sum(ValorC{Format(mes.Codigo, "00")})",
                                                       $"CodProducto = '{Replace(producto.Codigo, "'", "''")}'")
                With SaldoMensual
                    ' Example: a previous balance of 10 units with 5 in and 3 out gives 12, which
                    ' becomes the starting balance for the next month.
                    .SaldoUnidad = (UnidadSaldo + .UnidadEntra) - .UnidadSale
                    .SaldoValor = (ValorSaldo + .ValorEntra) - .ValorSale
                End With
                SaldosProducto.Add(SaldoMensual)
                UnidadSaldo = SaldoMensual.SaldoUnidad
                ValorSaldo = SaldoMensual.SaldoValor
            Next
            gridSaldos.Datos = SaldosProducto

            ' Must follow the loop, because the totals read the finished SaldosProducto rows.
            CalcularTotales()

            btnExcel.IsEnabled = True
        Else
            Limpiar()
            btnExcel.IsEnabled = False
        End If

    End Sub
    ''' <summary>
    ''' Resets the grid and all eight total labels to zero text, in the same formats CalcularTotales
    ''' uses.
    ''' </summary>
    Private Sub Limpiar()
        gridSaldos.Datos = Nothing
        lbSaldoAnteriorCantidad.Text = "0"
        lbSaldoAnteriorValor.Text = "$0.00"
        lbEntradasCantidad.Text = "0"
        lbEntradasValor.Text = "$0.00"
        lbSalidasCantidad.Text = "0"
        lbSalidasValor.Text = "$0.00"
        lbSaldoFinalCantidad.Text = "0"
        lbSaldoFinalValor.Text = "$0.00"
    End Sub
    ''' <summary>
    ''' The opening balance comes from the first row and the final balance from the last; entries
    ''' and exits are summed over every row. Example: opening 10, entries 5 and 2, exits 3 give
    ''' Entradas 7 and a final balance of 14. Quantities are shown as plain numbers and values with
    ''' the $#,##0.00 format. With no rows the labels are left unchanged.
    ''' </summary>
    Private Sub CalcularTotales()
        If SaldosProducto.Count > 0 Then
            Dim SaldoAnteriorUnidad As Decimal = SaldosProducto.First.SaldoUnidad
            Dim SaldoAnteriorValor As Decimal = SaldosProducto.First.SaldoValor
            Dim EntradaUnidad As Decimal = SaldosProducto.Sum(Function(e) e.UnidadEntra)
            Dim EntradaValor As Decimal = SaldosProducto.Sum(Function(e) e.ValorEntra)
            Dim SalidaUnidad As Decimal = SaldosProducto.Sum(Function(s) s.UnidadSale)
            Dim SalidaValor As Decimal = SaldosProducto.Sum(Function(e) e.ValorSale)
            Dim SaldoFinalUnidad As Decimal = SaldosProducto.Last.SaldoUnidad
            Dim SaldoFinalValor As Decimal = SaldosProducto.Last.SaldoValor

            lbSaldoAnteriorCantidad.Text = SaldoAnteriorUnidad
            lbSaldoAnteriorValor.Text = SaldoAnteriorValor.ToString("$#,##0.00")
            lbEntradasCantidad.Text = EntradaUnidad
            lbEntradasValor.Text = EntradaValor.ToString("$#,##0.00")
            lbSalidasCantidad.Text = SalidaUnidad
            lbSalidasValor.Text = SalidaValor.ToString("$#,##0.00")
            lbSaldoFinalCantidad.Text = SaldoFinalUnidad
            lbSaldoFinalValor.Text = SaldoFinalValor.ToString("$#,##0.00")
        End If
    End Sub
#End Region
#Region "Sub"
    ''' <summary>
    ''' Clearing before recalculating stops the previous product's rows from being appended to by
    ''' the new ones.
    ''' </summary>
    Private Sub gridProductos_EnfocaItem(sender As Object, e As EventArgs)
        Dim Prod As Producto = gridProductos.ItemSeleccionado

        SaldosProducto.Clear()
        gridSaldos.Datos = Nothing
        CalcularSaldosProducto(Prod)
    End Sub
    ''' <summary>
    ''' Opens the button's context menu on a normal click and anchors it to the button.
    ''' </summary>
    Private Sub btnGraficar_Click(sender As Object, e As RoutedEventArgs)
        btnGraficar.ContextMenu.IsOpen = True
        btnGraficar.ContextMenu.PlacementTarget = btnGraficar
    End Sub
    ''' <summary>
    ''' A single series of the value balance per row, with the opening row included as the first
    ''' point.
    ''' </summary>
    Private Sub btnGraficarSaldos_Click(sender As Object, e As RoutedEventArgs)
        Dim PuntosSaldos As New List(Of Punto)

        For Each p In SaldosProducto
            PuntosSaldos.Add(New Punto With {.Argumento = p.Mes, .Valor = p.SaldoValor})
        Next
        Dim SerieSaldos As New Serie With {.Nombre = "Saldos", .ListadoPuntos = PuntosSaldos}

        Dim listadoSeries As New List(Of Serie) From {SerieSaldos}
        Dim graf As New PeldenixGrafico With {.ListadoSeries = listadoSeries}

        PeldenixVentana.Mostrar(graf, "Grafico de Saldos de Productos", Me, 0, 0, False, False, 0D, SizeToContent.Manual)
    End Sub
    ''' <summary>
    ''' Two series of unit entries and exits per row; the opening row is included with its movement
    ''' fields unset.
    ''' </summary>
    Private Sub btnGraficarMovimientos_Click(sender As Object, e As RoutedEventArgs)
        Dim PuntosEntradas As New List(Of Punto)
        Dim PuntosSalidas As New List(Of Punto)
        For Each p In SaldosProducto
            PuntosEntradas.Add(New Punto With {.Argumento = p.Mes, .Valor = p.UnidadEntra})
            PuntosSalidas.Add(New Punto With {.Argumento = p.Mes, .Valor = p.UnidadSale})
        Next
        Dim SerieEntradas As New Serie With {.Nombre = "Entradas", .ListadoPuntos = PuntosEntradas}
        Dim SerieSalidas As New Serie With {.Nombre = "Salidas", .ListadoPuntos = PuntosSalidas}

        Dim listadoSeries As New List(Of Serie) From {SerieEntradas, SerieSalidas}
        Dim graf As New PeldenixGrafico With {.ListadoSeries = listadoSeries}

        PeldenixVentana.Mostrar(graf, "Grafico de Entradas y Salidas", Me, 0, 0, False, False, 0D, SizeToContent.Manual)
    End Sub
    ''' <summary>
    ''' Exports the rows currently bound to gridSaldos.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As RoutedEventArgs)
        gridSaldos.ExportarExcel("", Nothing)
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region
#Region "Async Sub"
    ''' <summary>
    ''' The grids are configured before any data arrives. Balances load before products, so
    ''' ListaSaldos is filled by the time a product can be focused. The loading overlay text changes
    ''' between the two steps and is removed at the end.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        CargarImagenesFormulario()
        CrearGrillaProductos()
        CrearGrillaSaldos()
        PeldenixCargando.SetCargando(Me, "Cargando Saldos...")
        Await CargarSaldos()

        PeldenixCargando.SetText("Cargando Productos...", Me)
        Await CargarProductos()

        PeldenixCargando.RemoveCargando(Me)
        cargoForm = True
    End Sub
#End Region
#Region "Task"
    ''' <summary>
    ''' Fetches the product list on a worker thread. The grid is filled only on an OK result with at
    ''' least one row; otherwise a message is shown. It returns True in every case, so the caller
    ''' cannot tell whether the load failed.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim Respuesta = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            If Respuesta.Item2.Count > 0 Then
                gridProductos.Datos = Respuesta.Item2
            Else
                PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto(), "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto(), "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' On failure ListaSaldos keeps its previous contents, which is an empty list on first load, so
    ''' every product would then show the cleared state.
    ''' </summary>
    Private Async Function CargarSaldos() As Task(Of Boolean)
        Dim Respuesta = Await Task.Run(Function() ApiFacturacion.GetProductoBodega(Nothing, 0, 0, False))
        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaSaldos = Respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto(), "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
#End Region
End Class
