' Shows one product's audit data, stock balances and month-by-month sales statistics, with
' optional filtering by office and salesperson. On first load it fetches the office and
' salesperson lists, then fills the product fields, computes balances from
' ProductoActual.ExistenciasBodegas and builds four monthly series from ListadoVentas. All four
' series are kept in ListaSeriesEstadisticas, and the radio buttons choose which of them reach the
' chart, so FiltrarSeriesMostradas only shows something after CrearSeries has run. The caller is
' expected to set ProductoActual and ListadoVentas before the control loads.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports VelraRo.Seguridad.Seguridad
Imports VelraRo.TableToClass
Imports ZalvaBex
Imports ZalvaBex.ApiFacturacion
Imports AlbeNor.PeldenixMensaje
Imports AlbeNor.Parametros
Imports AlbeNor

Public Class frmProductoEstadisticas

    ''' <summary>
    ''' Sales rows for the product; each row carries per-month columns named by prefix plus
    ''' two-digit month code, e.g. month 3 is read from Vent03, Cost03 and Cant03.
    ''' </summary>
    Public Property ListadoVentas As New List(Of ProductoVentas)
    Public Property ProductoActual As Producto

    ''' <summary>
    ''' Set at the end of the first load; it stops later Loaded events from reloading and keeps the
    ''' cost radio handler from filtering before any series exist.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Holds every series built by the last CrearSeries call, while the chart receives only the
    ''' subset chosen by the radio buttons.
    ''' </summary>
    Private ListaSeriesEstadisticas As New List(Of Serie)

    Private Sub CargarImagenesFormulario()
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub SetDatosProducto()
        If Not IsNothing(ProductoActual) Then
            txbProducto.ValordelControl = ProductoActual.Codigo & " - " & ProductoActual.Nombre
            txbUsuarioCrea.ValordelControl = ProductoActual.UsuarioCrea
            txbFechaCrea.ValordelControl = ProductoActual.FechaCrea
            txbUsuarioModifica.ValordelControl = ProductoActual.UsuarioModifica
            txbFechaModifica.ValordelControl = ProductoActual.FechaModifica
            txbPromedioEntradas.ValordelControl = ProductoActual.CostoPromedio
            txbUltValCompra.ValordelControl = ProductoActual.UltimoValorCompra
            ' Only the tax part is rounded before adding the base, e.g. last purchase 1000 at 19%
            ' gives Round(190) + 1000 = 1190.
            If ProductoActual.PorceIva > 0 Then
                txbIvaIncluido.ValordelControl = Math.Round(ProductoActual.UltimoValorCompra * (ProductoActual.PorceIva / 100)) + ProductoActual.UltimoValorCompra
            Else
                txbIvaIncluido.ValordelControl = 0
            End If
        End If
    End Sub

    Sub SetSaldosProducto()
        Dim ipk As Integer = 0
        ' An empty office field leaves ipk at 0, which below means no office filter.
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then ipk = txbOficina.ValordelControl
        ' With no warehouse rows at all, the balance fields keep whatever they showed before
        ' rather than being zeroed.
        If ProductoActual.ExistenciasBodegas.Count > 0 Then
            Dim listadoBodegasFiltrado As New List(Of ProductoBodega)

            If ipk > 0 Then
                listadoBodegasFiltrado = ProductoActual.ExistenciasBodegas.Where(Function(e) e.CodOficina = ipk).ToList
            Else
                listadoBodegasFiltrado = ProductoActual.ExistenciasBodegas
            End If

            If listadoBodegasFiltrado.Count > 0 Then
                ' Converting to a DataTable lets Compute sum columns by name, each sum restricted
                ' to rows of the current product code.
                Dim dt As DataTable = ToDataTable(listadoBodegasFiltrado)
                Dim valorEntradas As Decimal = 0
                Dim valorSalidas As Decimal = 0
                Dim cantBodega As Integer = dt.Compute("Sum(CantidadFinal)", $"CodProducto = {ProductoActual.Codigo}")
                Dim valorBodega As Decimal = dt.Compute("Sum(ValorFinal)", $"CodProducto = {ProductoActual.Codigo}")

                ' For each month the debit column adds to entries and the credit column to exits,
                ' e.g. month 7 reads ValorD07 and ValorC07, so totals span every month in
                ' ListaMeses.
                For Each mes In ListaMeses
                    valorEntradas += dt.Compute($"Sum(ValorD{Format(mes.Codigo, "00")})", $"CodProducto = {ProductoActual.Codigo}")
                    valorSalidas += dt.Compute($"Sum(ValorC{Format(mes.Codigo, "00")})", $"CodProducto = {ProductoActual.Codigo}")
                Next

                txbValorEntradas.ValordelControl = valorEntradas
                txbValorSalidas.ValordelControl = valorSalidas
                txbExistencia.ValordelControl = cantBodega
                txbValorTotal.ValordelControl = valorBodega
                ' Average cost is total value over quantity, e.g. 5000 / 20 = 250; the zero check
                ' avoids dividing by zero.
                If valorBodega <> 0 And cantBodega <> 0 Then
                    txbCostoPromedio.ValordelControl = valorBodega / cantBodega
                Else
                    txbCostoPromedio.ValordelControl = 0
                End If
            Else
                txbValorEntradas.ValordelControl = 0
                txbValorSalidas.ValordelControl = 0
                txbExistencia.ValordelControl = 0
                txbValorTotal.ValordelControl = 0
                txbCostoPromedio.ValordelControl = 0
            End If
        End If
    End Sub

    Private Sub CrearSeries()
        Dim ipk As Integer = 0
        Dim ivnd As Integer = 0
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then ipk = txbOficina.ValordelControl
        If Not String.IsNullOrWhiteSpace(txbVendedor.ValordelControl) Then ivnd = txbVendedor.ValordelControl
        Dim listaFiltrado As New List(Of ProductoVentas)

        ' A value of 0 in office or salesperson disables that filter, giving four combinations
        ' from both filters to none.
        If ipk > 0 And ivnd > 0 Then
            listaFiltrado = ListadoVentas.Where(Function(f) f.Sucursal = ipk And f.Vendedor = ivnd).ToList
        ElseIf ipk > 0 Then
            listaFiltrado = ListadoVentas.Where(Function(f) f.Sucursal = ipk).ToList
        ElseIf ivnd > 0 Then
            listaFiltrado = ListadoVentas.Where(Function(f) f.Vendedor = ivnd).ToList
        Else
            listaFiltrado = ListadoVentas
        End If

        Dim dt As DataTable
        If listaFiltrado.Count > 0 Then
            dt = ToDataTable(listaFiltrado)
            Dim ventas As New List(Of Punto)
            Dim costos As New List(Of Punto)
            Dim cantidades As New List(Of Punto)
            Dim rentabilidad As New List(Of Punto)
            For Each mes In ListaMeses
                ' One point per month, with the month name as argument and the summed column as
                ' value.
                ventas.Add(New Punto With {.Argumento = mes.Nombre, .Valor = dt.Compute($"Sum(Vent{Format(mes.Codigo, "00")})", $"Producto = {ProductoActual.Codigo}")})
                costos.Add(New Punto With {.Argumento = mes.Nombre, .Valor = dt.Compute($"Sum(Cost{Format(mes.Codigo, "00")})", $"Producto = {ProductoActual.Codigo}")})
                cantidades.Add(New Punto With {.Argumento = mes.Nombre, .Valor = dt.Compute($"Sum(Cant{Format(mes.Codigo, "00")})", $"Producto = {ProductoActual.Codigo}")})
                ' Profitability reuses the sale and cost points just added for this month, so it
                ' must be computed after those two adds.
                rentabilidad.Add(New Punto With {.Argumento = mes.Nombre, .Valor = ventas.Last.Valor - costos.Last.Valor})
            Next
            ' Clearing first keeps each series name unique, which FiltrarSeriesMostradas relies on
            ' when it takes the first match by name.
            ListaSeriesEstadisticas.Clear()
            ListaSeriesEstadisticas.Add(New Serie With {.Nombre = "Ventas", .ListadoPuntos = ventas})
            ListaSeriesEstadisticas.Add(New Serie With {.Nombre = "Costos", .ListadoPuntos = costos})
            ListaSeriesEstadisticas.Add(New Serie With {.Nombre = "Cantidad", .ListadoPuntos = cantidades})
            ListaSeriesEstadisticas.Add(New Serie With {.Nombre = "Rentabilidad", .ListadoPuntos = rentabilidad})
            FiltrarSeriesMostradas()
        Else
            ' With no matching sales, both the stored series and the chart are emptied and the
            ' chart is redrawn blank.
            ListaSeriesEstadisticas.Clear()
            ctrGrafico.ListadoSeries.Clear()
            ctrGrafico.CrearSeries()
        End If
    End Sub

    Private Sub FiltrarSeriesMostradas()
        Dim esVentaCosto = rbtVentaCosto.IsChecked
        Dim esVentaCantidad = rbtVentaCantidad.IsChecked
        Dim esRentabilidad = rbtRentabilidad.IsChecked
        ' The chart is cleared before adding, so switching options replaces series instead of
        ' stacking them.
        ctrGrafico.ListadoSeries.Clear()
        ' When no series are stored the chart list is emptied but not redrawn here; CrearSeries
        ' redraws in that case itself.
        If ListaSeriesEstadisticas.Count > 0 Then
            If esVentaCosto Then
                ctrGrafico.ListadoSeries.Add(ListaSeriesEstadisticas.Where(Function(e) e.Nombre = "Ventas").First)
                ctrGrafico.ListadoSeries.Add(ListaSeriesEstadisticas.Where(Function(e) e.Nombre = "Costos").First)
            ElseIf esVentaCantidad Then
                ctrGrafico.ListadoSeries.Add(ListaSeriesEstadisticas.Where(Function(e) e.Nombre = "Cantidad").First)
            ElseIf esRentabilidad Then
                ctrGrafico.ListadoSeries.Add(ListaSeriesEstadisticas.Where(Function(e) e.Nombre = "Rentabilidad").First)
            End If
            ctrGrafico.CrearSeries()
        End If
    End Sub

    ''' <summary>
    ''' The office affects both balances and charts, while the salesperson only filters sales, so
    ''' its handler rebuilds just the series.
    ''' </summary>
    Private Sub txbOficina_SaleControl(sender As Object, e As EventArgs)
        SetSaldosProducto()
        CrearSeries()
    End Sub

    Private Sub txbVendedor_SaleControl(sender As Object, e As EventArgs)
        CrearSeries()
    End Sub

    Private Sub rbtVentaCosto_Checked(sender As Object, e As RoutedEventArgs)
        ' Only this handler checks cargoForm, because the load sets this option before any series
        ' have been built.
        If cargoForm Then
            FiltrarSeriesMostradas()
        End If
    End Sub

    Private Sub rbtVentaCantidad_Checked(sender As Object, e As RoutedEventArgs)
        FiltrarSeriesMostradas()
    End Sub

    Private Sub rbtRentabilidad_Checked(sender As Object, e As RoutedEventArgs)
        FiltrarSeriesMostradas()
    End Sub

    Private Sub txbVendedor_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter moves focus on to the print button as the next step.
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnImprimir)
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Opens a print preview of the chart, owned by the main window.
        ctrGrafico.chartSaldos.ShowPrintPreview(PantallaPrincipal)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Lists load before the data fills because SetSaldosProducto and CrearSeries read the office
    ''' and salesperson values that the loaders set to 0.
    ''' </summary>
    Private Async Sub UserControl_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            rbtVentaCosto.IsChecked = True
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            PeldenixCargando.SetText("Cargando Vendedores...", Me)
            Await CargarVendedores()
            PeldenixCargando.RemoveCargando(Me)
            SetDatosProducto()
            SetSaldosProducto()
            CrearSeries()
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' The API call runs off the UI thread; the result is always True, and on error a message is
    ''' shown and the office list is left unchanged.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim Resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, Nothing, 0, True))
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If Resultado.Item2.Count > 0 Then
                txbOficina.ListaDatos = Resultado.Item2
                ' Selecting 0 leaves every office included in the filters.
                txbOficina.ValordelControl = 0
            End If
        Else
            Mostrar(Resultado.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarVendedores() As Task(Of Boolean)
        ' Same pattern as CargarOficinas for salespeople; a 0 selection keeps all salespeople in
        ' the sales filter.
        Dim Resultado = Await Task.Run(Function() GetVendedores(0, Nothing, 0, 0, 0, True))
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If Resultado.Item2.Count > 0 Then
                txbVendedor.ListaDatos = Resultado.Item2
                txbVendedor.ValordelControl = 0
            End If
        Else
            Mostrar(Resultado.Item1.DetalleTexto, "Error Cargando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

End Class
