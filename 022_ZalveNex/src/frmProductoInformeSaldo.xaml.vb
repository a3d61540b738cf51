' Shows inventory balances per product, office and warehouse up to a cut-off month or a chosen
' date, in a general, per-size or per-lot variant chosen by the menu parameter. On first load the
' form fetches offices, warehouses, categories, brands, products and third parties from the API
' one after another, then builds the grid columns and row formats. A query fills ListaSaldos;
' FiltrarLista narrows it by the balance-type checkboxes into the grid, and CalcularTotal sums the
' rows the grid still shows. An optional horizontal view pivots ListaSaldos into a DataTable with
' a quantity and value column pair per warehouse, nested under office bands. cargoForm holds back
' filtering until loading ends, and catalogs are reloaded when the attached observable raises
' update events.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Editors
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Besides handling its own controls, the form registers as an observer in UserControl_Loaded so
''' that catalog changes made elsewhere reach UpdateFromObservable.
''' </summary>
Public Class frmProductoInformeSaldo
    Implements IObserver
    ''' <summary>
    ''' Start of the report period: January 1 of the working year, fixed when the form is built. It
    ''' is passed to the movement form as the lower date and also serves as the cut-off when month 0
    ''' is chosen.
    ''' </summary>
    Private ReadOnly fechaDesde As New Date(Parametros.FechaTrabajo.Year, 1, 1)
    ''' <summary>
    ''' Cut-off date computed by Consultar from the month or the particular date. The movement form
    ''' opened from a grid row receives it, so it reflects the last query run.
    ''' </summary>
    Private fechaHasta As New Date
    ''' <summary>
    ''' Holds "TALLA" or "LOTE" as set from the menu parameter in UserControl_Loaded, and stays
    ''' Nothing for the general report. It decides the extra grid columns, the API flags and the
    ''' report layout.
    ''' </summary>
    Private TipoSaldo As String
    ''' <summary>
    ''' Starts as True; Transacciones copies it onto the print button only in size mode.
    ''' </summary>
    <PermisoSistema(3468)> Private PermiteImprimirSaldosTallas As Boolean = True
    ''' <summary>
    ''' Starts as True; Transacciones copies it onto the export button only in size mode.
    ''' </summary>
    <PermisoSistema(3470)> Private PermiteExportarSaldosTallas As Boolean = True
    ''' <summary>
    ''' Becomes True only at the end of the first Loaded pass. Until then FiltrarLista does nothing
    ''' and Loaded runs its setup again if raised again.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Every warehouse from the API, unfiltered; FiltrarBodegas picks the ones of the chosen office
    ''' out of it.
    ''' </summary>
    Private ListadoBodegas As New List(Of Bodegas)
    ''' <summary>
    ''' Products in the order the API returned them. Consultar takes the first and last codes from
    ''' it as the default range ends.
    ''' </summary>
    Private ListaProductos As New List(Of Producto)
    ''' <summary>
    ''' The last successful query result, kept whole. The checkbox filter and the horizontal pivot
    ''' both read from it, so changing filters never calls the API again.
    ''' </summary>
    Private ListaSaldos As New List(Of InformeSaldoProductos)
    ''' <summary>
    ''' Product state taken from the Tag of the checked state radio button and sent as is to the
    ''' balance query.
    ''' </summary>
    Private estadoProducto As String

    ''' <summary>
    ''' Applies the print and export permissions only when the menu parameter is "TALLA"; in the
    ''' other modes both buttons keep whatever enabled state the markup gives them.
    ''' </summary>
    Private Sub Transacciones(Menu As Object)
        ' Menu is late-bound (Object), so Parametro is resolved at run time against whatever
        ' object the menu tag holds.
        If Menu.Parametro = "TALLA" Then
            btnImprimir.IsEnabled = PermiteImprimirSaldosTallas
            btnExportar.IsEnabled = PermiteExportarSaldosTallas
        End If
    End Sub

    ''' <summary>
    ''' Shows the horizontal-grid option panel only for the general report; the size and lot
    ''' variants never reveal it here.
    ''' </summary>
    Private Sub OrganizaVista(Menu As Object)
        If Menu.Parametro <> "TALLA" And Menu.Parametro <> "LOTE" Then
            pnlInformeHorizontal.Visibility = Visibility.Visible
        End If
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Adds four row-level format rules to the main grid. A row turns bold and tinted when quantity
    ''' or value is below zero, bold and highlighted when the remission amount is above zero, and
    ''' grey when quantity and value are both exactly zero.
    ''' </summary>
    Private Sub CrearCondicionesGrilla()
        Dim condicionCantidadHeader As New FormatCondition With {.ApplyToRow = True, .FieldName = "Cantidad", .ValueRule = ConditionRule.Less, .Value1 = 0, .Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}}
        Dim condicionValorHeader As New FormatCondition With {.ApplyToRow = True, .FieldName = "Valor", .ValueRule = ConditionRule.Less, .Value1 = 0, .Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}}
        Dim condicionRemisionHeader As New FormatCondition With {.ApplyToRow = True, .FieldName = "Remisionado", .ValueRule = ConditionRule.Greater, .Value1 = 0, .Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.Yellow}}
        Dim condicionCeroGeneral As New FormatCondition With {.ApplyToRow = True, .Format = New Format With {.Background = Brushes.LightGray}}
        ' Combined expression: a row with Cantidad 0 and Valor 5 does not match, because both
        ' fields must be zero.
        condicionCeroGeneral.Expression = "[Cantidad] == 0 AND [Valor] == 0"

        ' The rules are added in this order: quantity, remission, value, then the zero rule.
        gridSaldoProductos.FormatoCondiciones.Add(condicionCantidadHeader)
        gridSaldoProductos.FormatoCondiciones.Add(condicionRemisionHeader)
        gridSaldoProductos.FormatoCondiciones.Add(condicionValorHeader)
        gridSaldoProductos.FormatoCondiciones.Add(condicionCeroGeneral)
    End Sub

    ''' <summary>
    ''' Defines the main grid's columns. It reads TipoSaldo, so it has to run after
    ''' UserControl_Loaded sets that field, or the size and lot columns are left out.
    ''' </summary>
    Private Sub CrearGrillaSaldoProductos()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreOficina", .Titulo = "Nom. Oficina", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreBodega", .Titulo = "Bodega", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "CostoPromedio", .Titulo = "Costo Promedio", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "Remisionado", .Titulo = "Remision", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Transito", .Titulo = "Transito", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomCategoria", .Titulo = "Categoria", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreMarca", .Titulo = "Marca", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "UltimaCompra", .Titulo = "Ult Compra", .TipoDato = TipoDatoGrilla.fecha, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "UltValCompra", .Titulo = "Ult Val. Compra", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "UltValVenta", .Titulo = "Ult Val Venta", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioMinimo", .Titulo = "Precio Minimo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioMedio", .Titulo = "Precio Medio", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "PrecioMaximo", .Titulo = "Precio Maximo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        ' Size mode adds one Talla column; lot mode adds Lote and its expiry date. The general
        ' report adds neither.
        If TipoSaldo = "TALLA" Then
            columnas.Add(New ColumnaGrilla With {.Dato = "Talla", .Titulo = "Talla", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ElseIf TipoSaldo = "LOTE" Then
            columnas.Add(New ColumnaGrilla With {.Dato = "Lote", .Titulo = "Lote", .TipoDato = TipoDatoGrilla.texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            columnas.Add(New ColumnaGrilla With {.Dato = "FechaVence", .Titulo = "Fecha Vence", .TipoDato = TipoDatoGrilla.fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        End If

        gridSaldoProductos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Loads the warehouse picker with only the warehouses of the given office. The picker's
    ''' current choice is cleared first, so a warehouse from the previous office cannot stay
    ''' selected. Office values of zero or below change nothing. ListadoBodegas must already be
    ''' loaded, or every office reports that it has no warehouses.
    ''' </summary>
    Private Sub FiltrarBodegas(oficina As Integer)
        If oficina > 0 Then
            txbBodega.ValordelControl = Nothing
            Dim BodegasFiltradas As List(Of Bodegas) = ListadoBodegas.Where(Function(b) b.Oficina = oficina).ToList
            If BodegasFiltradas.Count > 0 Then
                txbBodega.ListaDatos = BodegasFiltradas
                txbBodega.IsEnabled = True
            Else
                ' With no matching warehouse the picker is disabled and focus goes back to the
                ' office box so the user can choose another office.
                PeldenixMensaje.Mostrar("La Oficina no tiene Bodegas Asignadas", "Error cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
                txbBodega.IsEnabled = False
                txbOficina.Enfocar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only runs the warehouse filter when the office value parses as an integer; an empty or
    ''' non-numeric value leaves the warehouse picker unchanged.
    ''' </summary>
    Private Sub txbOficina_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim nOficina As Integer = 0
        If Integer.TryParse(txbOficina.ValordelControl, nOficina) Then
            FiltrarBodegas(nOficina)
        End If
    End Sub

    ''' <summary>
    ''' The two date options are kept mutually exclusive by hand: checking one enables its input,
    ''' disables the other input and unchecks the other button.
    ''' </summary>
    Private Sub RbtMesCorte_Checked(sender As Object, e As RoutedEventArgs)
        Try
            ' IsChecked is a nullable Boolean; any exception raised while switching is caught and
            ' ignored.
            If rbtMesCorte.IsChecked Then
                txbMesCorte.IsEnabled = True
                txbFecha.IsEnabled = False
                rbtFechaParticular.IsChecked = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RbtFechaParticular_Checked(sender As Object, e As RoutedEventArgs)
        Try
            If rbtFechaParticular.IsChecked Then
                txbFecha.IsEnabled = True
                txbMesCorte.IsEnabled = False
                rbtMesCorte.IsChecked = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pressing Enter in the upper product box with only the lower product set copies the lower
    ''' code into it, so a single product is queried; in either case focus then moves to the search
    ''' button.
    ''' </summary>
    Private Sub txbProductoHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
                    txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
                End If
            End If
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub


    ''' <summary>
    ''' Sums Valor and Cantidad over the rows the grid currently shows after its own filtering, not
    ''' over ListaSaldos. The labels therefore follow both the checkbox filter and any filter the
    ''' user types in the grid. For example, rows with values 1000.5 and 234 display as $1,234.50.
    ''' When the grid returns Nothing the labels keep their previous text.
    ''' </summary>
    Private Sub CalcularTotal()
        Dim lista As List(Of InformeSaldoProductos) = gridSaldoProductos.GetDatosFiltrados(Of InformeSaldoProductos)
        If Not IsNothing(lista) Then
            Dim valor As Decimal = lista.Sum(Function(s) s.Valor)
            Dim cantidad As Decimal = lista.Sum(Function(c) c.Cantidad)
            lbValorTotal.Text = valor.ToString("$#,##0.00")
            lbCantidadTotal.Text = cantidad.ToString("#,##0")
        End If
    End Sub

    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid data from ListaSaldos as the union of the checked balance categories. A
    ''' row is kept if any checked box accepts it, and with no box checked the grid ends up empty.
    ''' It does nothing before loading completes, because the checkbox events can fire while the
    ''' form is still being set up.
    ''' </summary>
    Private Sub FiltrarLista()
        If cargoForm Then
            Dim listaFiltrada As List(Of InformeSaldoProductos) = ListaSaldos.Where(Function(p)
                                                                                        Dim incluye As Boolean = False
                                                                                        If chbSaldosNegativos.Seleccionado Then
                                                                                            ' Negative balances count only when nothing is
                                                                                            ' remitted. A row with Cantidad -3, Valor 0 and
                                                                                            ' Remisionado 0 is kept; the same row with
                                                                                            ' Remisionado 2 is kept only through the remissions
                                                                                            ' box.
                                                                                            If (p.Cantidad < 0 OrElse p.Valor < 0) AndAlso p.Remisionado = 0 Then incluye = True
                                                                                        End If
                                                                                        If chbRemisiones.Seleccionado Then
                                                                                            If p.Remisionado <> 0 Then incluye = True
                                                                                        End If
                                                                                        If chbSaldosCero.Seleccionado Then
                                                                                            ' Zero balances need quantity, value and remission
                                                                                            ' all at zero, which matches the rows the grey
                                                                                            ' format rule marks (that rule ignores remission).
                                                                                            If p.Cantidad = 0 AndAlso p.Valor = 0 AndAlso p.Remisionado = 0 Then incluye = True
                                                                                        End If
                                                                                        If chbSaldosOk.Seleccionado Then
                                                                                            ' Positive balances need both quantity and value
                                                                                            ' above zero. A row with Cantidad 4 and Valor 0
                                                                                            ' falls into none of the four categories and is
                                                                                            ' never shown.
                                                                                            If p.Cantidad > 0 AndAlso p.Valor > 0 AndAlso p.Remisionado = 0 AndAlso p.Remisionado = 0 Then incluye = True
                                                                                        End If
                                                                                        Return incluye
                                                                                    End Function).ToList
            ' Only the main grid is refiltered here; the horizontal grid keeps being built from
            ' the full ListaSaldos.
            gridSaldoProductos.Datos = listaFiltrada
            CalcularTotal()
        End If
    End Sub

    ''' <summary>
    ''' Opens the inventory movement form in a new tab for the clicked row. It reuses fechaDesde and
    ''' the fechaHasta of the last query, and it turns on lot lookup when the menu parameter is
    ''' "LOTE".
    ''' </summary>
    Private Sub gridSaldoProductos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim tituloFormulario As String = "Consulta Movimiento Inventario"
        Dim Menu As Object = Helpers.GetTagPeldenixMenu(Me)
        Dim ProductoSeleccionado As InformeSaldoProductos = gridSaldoProductos.ItemSeleccionado
        Dim NewFormulario As New frmProductoMovimiento With {.FechaDesde = fechaDesde, .FechaHasta = fechaHasta, .consultaLote = Menu.Parametro = "LOTE", .LoteConsulta = ProductoSeleccionado.Lote}
        NewFormulario.ProductoInformeSaldo = ProductoSeleccionado

        ' The new tab gets a random instance code and the current TipoSaldo as its parameter, so
        ' the movement form sees the same report variant.
        Dim menuPeldenix As New PeldenixMenu With {.CodInstanciaActual = New Random().NextDouble().ToString(), .Parametro = TipoSaldo}
        Dim imgPestaña As New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerLista_20x20.png", UriKind.Relative))
        frmPrincipal.AbrirFormularioEnTab(NewFormulario, tituloFormulario, imgPestaña, menuPeldenix)
    End Sub

    Private Sub txbFecha_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Puts the filters back to their start-up state: the login office with its warehouses, no
    ''' product, category or brand, and the working date. It also empties the grid, zeroes the
    ''' totals and hides print and export until the next query. ListaSaldos itself is left as it
    ''' was.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)
        ' The office box was just set from an integer code, so CInt here cannot fail on a
        ' non-numeric value.
        FiltrarBodegas(CInt(txbOficina.ValordelControl))
        txbProductoDesde.ValordelControl = Nothing
        txbProductoHasta.ValordelControl = Nothing
        txbBodega.ValordelControl = Nothing
        txbCategoria.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing
        txbFecha.ValordelControl = Parametros.FechaTrabajo
        gridSaldoProductos.Datos = Nothing
        rbtGeneraGridHorizontal.IsChecked = False
        lbValorTotal.Text = "$0.00"
        lbCantidadTotal.Text = "0"
        btnImprimir.Visibility = Visibility.Collapsed
        btnExportar.Visibility = Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Fetches offices on a worker thread; the assignment after Await runs back on the UI context.
    ''' It returns True whether or not the call succeeds, with failures shown only as a message, so
    ''' callers use the task just to keep the order.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of Oficina)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps the full warehouse list in ListadoBodegas instead of binding it, because the picker
    ''' only ever shows the subset FiltrarBodegas selects. On failure the previous list stays in
    ''' place.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of Bodegas)) = Await Task.Run(Function() ApiFacturacion.GetBodegas(0, 0, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListadoBodegas = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of Categorias)) = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbCategoria.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarMarcas() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of Marcas)) = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbMarca.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' A successful but empty product list is reported as an error, and the pickers keep their old
    ''' data. The list is stored anyway, which leaves Consultar with no default range ends.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of Producto)) = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaProductos = respuesta.Item2
            If ListaProductos.Count > 0 Then
                txbProductoDesde.ListaDatos = ListaProductos
                txbProductoHasta.ListaDatos = ListaProductos
            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim respuesta As (ApiResponse, List(Of Cliente)) = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbProveedor.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Validates the filters, works out the cut-off date, fills in default product range ends and
    ''' calls the balance API. It then refreshes the grids, filters and totals. The office is
    ''' mandatory, and so is a month when the month option is chosen; a missing one is flagged on
    ''' its control and stops the query. The result is always True.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)
        Dim hayError As Boolean = False
        Dim productoDesde As String = Nothing
        Dim productoHasta As String = Nothing
        Dim oficina As Integer = 0
        Dim bodega As Integer = 0
        Dim categoria As Integer = 0
        Dim marca As Integer = 0
        ' Kept as Object because the month selector's value is compared with 0 and converted with
        ' CInt under late binding below.
        Dim mesCorte As Object = txbMesCorte.ValordelControl
        Dim fecha As Object = txbFecha.ValordelControl
        Dim estado As String = estadoProducto
        Dim opcionSaldo As Boolean = False
        Dim proveedor As String = Nothing

        ' TryParse leaves 0 for an empty or non-numeric box. Warehouse, category and brand are
        ' then sent as 0.
        Integer.TryParse(txbOficina.ValordelControl, oficina)
        Integer.TryParse(txbBodega.ValordelControl, bodega)
        Integer.TryParse(txbCategoria.ValordelControl, categoria)
        Integer.TryParse(txbMarca.ValordelControl, marca)
        productoDesde = txbProductoDesde.ValordelControl
        productoHasta = txbProductoHasta.ValordelControl
        proveedor = txbProveedor.ValordelControl

        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.TieneErrorControl = True
            hayError = True
        End If

        If rbtMesCorte.IsChecked Then
            If Not String.IsNullOrWhiteSpace(CStr(mesCorte)) Then
                ' Month 0 sets the cut-off to January 1 of the working year, the same day as
                ' fechaDesde.
                If mesCorte = 0 Then
                    fechaHasta = fechaDesde
                Else
                    ' Any other month gives its last day. Month 2 moves from day 1 of month 2 to
                    ' day 1 of month 3 and steps back one day, landing on the 28th, or the 29th in
                    ' a leap year.
                    fechaHasta = New Date(Parametros.FechaTrabajo.Year, CInt(mesCorte), 1).AddMonths(1).AddDays(-1)
                End If
            Else
                txbMesCorte.TieneErrorControl = True
                hayError = True
            End If
        ElseIf rbtFechaParticular.IsChecked Then
            ' The particular date is taken as typed; with neither option checked fechaHasta keeps
            ' its previous value.
            fechaHasta = CDate(fecha)
        End If

        ' An empty range means all products, from the first to the last code in ListaProductos in
        ' the order the API returned them. With no products loaded the empty end is sent as is.
        If String.IsNullOrWhiteSpace(productoDesde) AndAlso ListaProductos.Count > 0 Then productoDesde = ListaProductos(0).Codigo
        If String.IsNullOrWhiteSpace(productoHasta) AndAlso ListaProductos.Count > 0 Then productoHasta = ListaProductos(ListaProductos.Count - 1).Codigo

        If Not hayError Then
            Dim porTalla As Boolean = False
            Dim porLote As Boolean = False
            Dim mes As Integer = 0
            If TipoSaldo = "TALLA" Then
                porTalla = True
            ElseIf TipoSaldo = "LOTE" Then
                porLote = True
            End If
            ' mes stays 0 when the selector holds 0. Otherwise it is the month of fechaHasta,
            ' whichever option produced that date; the day goes separately as
            ' CByte(fechaHasta.Day).
            If mesCorte > 0 Then mes = fechaHasta.Month

            ' The loading overlay covers only the API call and is removed before any message is
            ' shown.
            PeldenixCargando.SetCargando(Me, "Cargando Saldos de Inventario...")
            ' The warehouse is sent as both ends of a range, so one warehouse or 0 for both. The
            ' size and lot flags come from TipoSaldo.
            Dim respuesta As (ApiResponse, List(Of InformeSaldoProductos)) = Await Task.Run(Function() ApiFacturacion.GetSaldosProductos(productoDesde, productoHasta, porTalla, porLote, bodega, bodega, CByte(fechaHasta.Day), CByte(mes), oficina, 0, categoria, opcionSaldo, Nothing, marca, estado, proveedor, Nothing, Nothing, False))
            PeldenixCargando.RemoveCargando(Me)

            If respuesta.Item1.Resultado = ApiEstado.OK Then
                If respuesta.Item2.Count > 0 Then
                    ' Only a non-empty result replaces ListaSaldos. An empty result clears the
                    ' grid but keeps the old list, which the horizontal view and grouping still
                    ' read.
                    ListaSaldos = respuesta.Item2
                    gridSaldoProductos.Datos = ListaSaldos
                    ' When the horizontal view is active its bands and source are cleared before
                    ' it is rebuilt, because CrearBandasEnGrid only ever adds bands.
                    If rbtGeneraGridHorizontal.IsChecked Then
                        gridDinamicoHorizontal.ItemsSource = Nothing
                        gridDinamicoHorizontal.Bands.Clear()
                        CrearGridHorizontal()
                    End If
                    FiltrarLista()
                Else
                    gridSaldoProductos.Datos = Nothing
                End If
            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Cargando Saldos de Inventario", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
            ' Print and export are revealed after any query that passed validation, including a
            ' failed or empty one.
            btnExportar.Visibility = Visibility.Visible
            btnImprimir.Visibility = Visibility.Visible
        End If
        Return True
    End Function

    ''' <summary>
    ''' Prints exactly the rows the grid shows now, with grouping flags taken from the grouping
    ''' radio buttons. It picks the size, lot or general report builder from TipoSaldo, builds the
    ''' report off the UI thread and opens the preview.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim agruparOficina As Boolean = rbtAgruparXOficina.IsChecked.Value
        Dim agruparBodega As Boolean = rbtAgruparXBodega.IsChecked.Value
        Dim agruparMarca As Boolean = rbtAgruparXMarca.IsChecked.Value
        Dim agruparCategoria As Boolean = rbtAgruparXCategoria.IsChecked.Value
        Dim lista As List(Of InformeSaldoProductos) = gridSaldoProductos.GetDatosFiltrados(Of InformeSaldoProductos)()
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim reporte As Object
        If TipoSaldo = "TALLA" Then
            reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptProductosSaldosTalla(lista, agruparOficina, agruparBodega, agruparMarca, agruparCategoria, Parametros.GetReportSesion()))
        ElseIf TipoSaldo = "LOTE" Then
            reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptProductosSaldosLote(lista, agruparOficina, agruparBodega, agruparMarca, agruparCategoria, Parametros.GetReportSesion()))
        Else
            reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptProductosSaldos(lista, agruparOficina, agruparBodega, agruparMarca, agruparCategoria, Parametros.GetReportSesion()))
        End If
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
    End Sub

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub

    ''' <summary>
    ''' Each state radio button carries its state code in Tag; checking one stores the code and
    ''' reruns the query at once, office validation included.
    ''' </summary>
    Private Async Sub rbtEstadoProducto_Checked(sender As Object, e As RoutedEventArgs)
        estadoProducto = CStr(sender.tag)
        Await Consultar()
    End Sub

    ''' <summary>
    ''' WPF can raise Loaded more than once for the same control, for example when its tab is shown
    ''' again, so setup runs only while cargoForm is still False.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            txbMesCorte.ItemsSource = Parametros.ListaMesesInventario
            Dim Menu As Object = Helpers.GetTagPeldenixMenu(Me)
            If Menu.Parametro = "TALLA" Then
                TipoSaldo = "TALLA"
            ElseIf Menu.Parametro = "LOTE" Then
                TipoSaldo = "LOTE"
            End If

            ' Loading is sequential, each call awaited: offices and warehouses come first so the
            ' login office can be selected and its warehouses filtered right away.
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            PeldenixCargando.SetText("Cargando Bodegas...", Me)
            Await CargarBodegas()
            txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)
            FiltrarBodegas(CInt(txbOficina.ValordelControl))
            PeldenixCargando.SetText("Cargando Categorias...", Me)
            Await CargarCategorias()
            PeldenixCargando.SetText("Cargando Marcas...", Me)
            Await CargarMarcas()
            PeldenixCargando.SetText("Cargando Productos...", Me)
            Await CargarProductos()
            PeldenixCargando.SetText("Cargando Terceros...", Me)
            Await CargarTerceros()
            PeldenixCargando.RemoveCargando(Me)

            ' Registering happens after the catalogs are in, so update events cannot arrive while
            ' the first load is still filling the same controls.
            Observable.Attach(Me)
            ' Columns are built only now, after TipoSaldo is set from the menu.
            CrearGrillaSaldoProductos()
            CrearCondicionesGrilla()
            Transacciones(Menu)
            OrganizaVista(Menu)
            ' Checking the month option fires its handler, which enables the month box and
            ' disables the date box before both get working-period defaults.
            rbtMesCorte.IsChecked = True
            txbMesCorte.ValordelControl = Parametros.FechaTrabajo.Month
            txbFecha.ValordelControl = Parametros.FechaTrabajo
            btnImprimir.Visibility = Visibility.Collapsed
            btnExportar.Visibility = Visibility.Collapsed
            txbBodega.Enfocar()
            ' Set last: from here FiltrarLista reacts to checkbox changes.
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads one catalog per event type; unlisted event types are ignored. After a warehouse
    ''' reload the current office's filter is applied again so the picker shows fresh data, which
    ''' also clears the chosen warehouse.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarProductos()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
                If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
                    ' The office value is passed to an Integer parameter without TryParse and is
                    ' converted implicitly.
                    FiltrarBodegas(txbOficina.ValordelControl)
                End If
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
            Case TiposEventosObservables.ActualizarEmpresas
                Await CargarMarcas()
        End Select
    End Sub

    ''' <summary>
    ''' Exports whichever grid is visible: the pivoted horizontal view or the main grid.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        If rbtGeneraGridHorizontal.IsChecked Then
            Helpers.ExportarExcelGridView(viewGriNew, "", Nothing)
        Else
            gridSaldoProductos.ExportarExcel("", Nothing)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Rebuilds grouping from scratch each time an option changes. Grouping levels follow a fixed
    ''' order (office, warehouse, category, brand) among the checked options, and a value-sum
    ''' summary is shown per group. It does nothing before the first non-empty query, and any grid
    ''' exception is swallowed.
    ''' </summary>
    Private Sub rbtOpcionesAgrupar_Checked(sender As Object, e As RoutedEventArgs)

        If ListaSaldos.Count > 0 Then
            Try
                gridSaldoProductos.grid.ClearGrouping()
                If rbtAgruparXOficina.IsChecked Then gridSaldoProductos.AgregarAgrupamiento("Oficina")
                If rbtAgruparXBodega.IsChecked Then gridSaldoProductos.AgregarAgrupamiento("Bodega")
                If rbtAgruparXCategoria.IsChecked Then gridSaldoProductos.AgregarAgrupamiento("NomCategoria")
                If rbtAgruparXMarca.IsChecked Then gridSaldoProductos.AgregarAgrupamiento("NombreMarca")
                gridSaldoProductos.AgregarSumasGrupoTotal.Clear()
                gridSaldoProductos.AgregarSumasGrupoTotal.Add(New GridSummaryItem With {.FieldName = "Valor", .SummaryType = SummaryItemType.Sum, .DisplayFormat = "Valor Total: {0:c2}", .ShowInColumn = "Valor"})
                gridSaldoProductos.grid.ExpandAllGroups()
                gridSaldoProductos.ShowGroupColumns = True
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Switches between the main grid and the pivoted horizontal grid. Printing and the grouping
    ''' panel exist only for the main grid, so they are disabled or hidden in horizontal mode.
    ''' Turning the mode off discards the horizontal bands and data; turning it on builds them again
    ''' from ListaSaldos.
    ''' </summary>
    Private Sub rbtGeneraGridHorizontal_Checked(sender As Object, e As RoutedEventArgs)
        If rbtGeneraGridHorizontal.IsChecked Then
            gridSaldoProductos.Visibility = Visibility.Collapsed
            gridDinamicoHorizontal.Visibility = Visibility.Visible
            pnlAgrupamiento.Visibility = Visibility.Collapsed
            CrearGridHorizontal()
            btnImprimir.IsEnabled = False
        Else
            gridSaldoProductos.Visibility = Visibility.Visible
            gridDinamicoHorizontal.Visibility = Visibility.Collapsed
            pnlAgrupamiento.Visibility = Visibility.Visible
            gridDinamicoHorizontal.ItemsSource = Nothing
            gridDinamicoHorizontal.Bands.Clear()
            btnImprimir.IsEnabled = True
        End If

    End Sub

    ''' <summary>
    ''' Gives every horizontal-grid column a numeric text editor, then picks a display format from
    ''' the header caption. Captions starting with "Val" ("Valor", "Valor Total") get currency with
    ''' two decimals; those starting with "Cant" get a grouped number with up to eight decimals.
    ''' Product code and name columns keep the editor but no format.
    ''' </summary>
    Private Sub FormatearColumnasMoneda()
        Try
            For Each col As GridColumn In gridDinamicoHorizontal.Columns
                Dim txtEdit As New DevExpress.Xpf.Editors.Settings.TextEditSettings With {.MaskType = MaskType.Numeric, .MaskUseAsDisplayFormat = False}
                col.EditSettings = txtEdit
                If col.HeaderCaption.ToString.StartsWith("Val") Then
                    col.UnboundType = UnboundColumnType.Decimal
                    col.EditSettings.DisplayFormat = "$ #,##0.00"
                ElseIf col.HeaderCaption.ToString.StartsWith("Cant") Then
                    col.UnboundType = UnboundColumnType.Decimal
                    col.EditSettings.DisplayFormat = "#,##0.########"
                End If
            Next
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al aplicar formato: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a header style for a band. A rounded border filled with the given brush wraps a bold
    ''' white label bound to Header. On an exception a message is shown and the partly built style
    ''' is still returned.
    ''' </summary>
    Private Function CrearHeaderStyleBand(color As Brush) As Style
        'Creamos un estilo para el Header de las bands.
        Dim headerStyle As New Style(GetType(BandHeaderControl))
        Try
            headerStyle.Setters.Add(New Setter(BandHeaderControl.BackgroundProperty, color))
            headerStyle.Setters.Add(New Setter(BandHeaderControl.HorizontalContentAlignmentProperty, HorizontalAlignment.Center))
            headerStyle.Setters.Add(New Setter(BandHeaderControl.VerticalContentAlignmentProperty, VerticalAlignment.Center))
            'Creamos un template para el HeaderBand permitiendo darle una mejor presentacion visual.
            Dim templateBand As New ControlTemplate(GetType(BandHeaderControl))
            Dim borderFactory As New FrameworkElementFactory(GetType(Border))
            borderFactory.SetValue(Border.CornerRadiusProperty, New CornerRadius(3))
            borderFactory.SetValue(Border.BackgroundProperty, color)
            borderFactory.SetValue(Border.PaddingProperty, New Thickness(5))
            borderFactory.SetValue(Border.BorderBrushProperty, color)
            borderFactory.SetValue(Border.BorderThicknessProperty, New Thickness(1))
            Dim labelFactory As New FrameworkElementFactory(GetType(Label))
            labelFactory.SetValue(Label.HorizontalAlignmentProperty, HorizontalAlignment.Center)
            labelFactory.SetValue(Label.VerticalAlignmentProperty, VerticalAlignment.Center)
            labelFactory.SetValue(Label.ForegroundProperty, Brushes.White)
            labelFactory.SetValue(Label.FontSizeProperty, 14.0)
            labelFactory.SetValue(Label.FontWeightProperty, FontWeights.Bold)
            labelFactory.SetValue(Label.ContentProperty, New Binding("Header"))
            borderFactory.AppendChild(labelFactory)
            templateBand.VisualTree = borderFactory
            'Aplicamos el template al estilo del header
            headerStyle.Setters.Add(New Setter(BandHeaderControl.TemplateProperty, templateBand))
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al aplicar estilo: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return headerStyle
    End Function

    ''' <summary>
    ''' Fills the horizontal grid's layout and the DataTable rows. The field names it creates,
    ''' Cant{warehouse} and Val{warehouse}, must match the columns CrearGridHorizontal added, or
    ''' rows cannot store the values. Band order is fixed: product data pinned left, warehouse
    ''' balances in the middle, totals pinned right.
    ''' </summary>
    Private Sub CrearBandasEnGrid(table As DataTable)
        Dim CodigoProducto As String = "", row As DataRow
        Dim conteoFilas As Integer = 0
        ' Distinct office and warehouse pairs sorted by office, then warehouse. Sorting keeps all
        ' warehouses of an office next to each other, so the loop below opens each office band
        ' once.
        Dim SaldosFiltrado = (From s In ListaSaldos
                              Select s.Bodega, s.Oficina, s.NombreBodega, s.NombreOficina
                              Order By Oficina Ascending, Bodega Ascending
                              Distinct).ToList
        'Creamos un estilo para el Header de las bands.
        Dim bandParent As New GridControlBand With {.Header = "Datos Producto", .VisibleIndex = 0, .Fixed = FixedStyle.Left, .HorizontalHeaderContentAlignment = HorizontalAlignment.Center}
        Dim mariano As Brush = New BrushConverter().ConvertFromString("#283593")
        bandParent.HeaderStyle = CrearHeaderStyleBand(mariano)
        bandParent.Columns.Add(New GridColumn With {.FieldName = "Codigo", .VisibleIndex = 0, .HeaderToolTip = "Codigo del Producto", .HorizontalHeaderContentAlignment = HorizontalAlignment.Center})
        bandParent.Columns.Add(New GridColumn With {.FieldName = "Nombre", .VisibleIndex = 0, .HeaderToolTip = "Nombre del Producto", .HorizontalHeaderContentAlignment = HorizontalAlignment.Center})

        Dim bandBodegas As New GridControlBand With {.Header = "Saldos Producto", .HorizontalHeaderContentAlignment = HorizontalAlignment.Center, .VisibleIndex = 1}
        Dim rojito As Brush = New BrushConverter().ConvertFromString("#c62828")
        bandBodegas.HeaderStyle = CrearHeaderStyleBand(rojito)

        Dim actOficina As Integer = 0
        Dim bandOficina As New GridControlBand
        For i As Integer = 0 To SaldosFiltrado.Count - 1
            ' A new office band starts whenever the office code differs from the previous pair's.
            ' Offices 1, 1, 2 give two bands, with the first holding two warehouse bands.
            If actOficina <> SaldosFiltrado(i).Oficina Then
                bandOficina = New GridControlBand With {.Header = String.Format("Oficina {0} : {1}", SaldosFiltrado(i).Oficina, SaldosFiltrado(i).NombreOficina), .HorizontalHeaderContentAlignment = HorizontalAlignment.Center}
                bandBodegas.Bands.Add(bandOficina)
            End If

            Dim bandBodega As New GridControlBand With {.Header = String.Format("Bodega {0}", SaldosFiltrado(i).Bodega), .HeaderToolTip = String.Format("Bodega: {0} ", SaldosFiltrado(i).NombreBodega),
                                                        .HorizontalHeaderContentAlignment = HorizontalAlignment.Center}
            bandOficina.Bands.Add(bandBodega)
            actOficina = SaldosFiltrado(i).Oficina
            ' Each warehouse band holds a quantity and a value column whose field names carry the
            ' warehouse code.
            bandBodega.Columns.Add(New GridColumn With {.FieldName = String.Format("Cant{0}", SaldosFiltrado(i).Bodega), .Header = "Cantidad", .HeaderToolTip = String.Format("Cantidad total de la Bodega:  {0} ", SaldosFiltrado(i).NombreBodega), .HorizontalHeaderContentAlignment = HorizontalAlignment.Center})
            bandBodega.Columns.Add(New GridColumn With {.FieldName = String.Format("Val{0}", SaldosFiltrado(i).Bodega), .Header = "Valor", .HeaderToolTip = String.Format("Valor total de la Bodega:  {0}  ", SaldosFiltrado(i).NombreBodega), .HorizontalHeaderContentAlignment = HorizontalAlignment.Center})

        Next i

        Dim bandTotales As New GridControlBand With {.Header = "Totales Producto", .VisibleIndex = 2, .Fixed = FixedStyle.Right, .MaxWidth = 200, .MinWidth = 200, .HorizontalHeaderContentAlignment = HorizontalAlignment.Center}
        Dim verdecito As Brush = New BrushConverter().ConvertFromString("#558b2f")
        bandTotales.HeaderStyle = CrearHeaderStyleBand(verdecito)
        bandTotales.Columns.Add(New GridColumn With {.FieldName = "CantTotal", .VisibleIndex = 2, .HeaderToolTip = "Cantidad total del Producto", .HorizontalHeaderContentAlignment = HorizontalAlignment.Right, .Header = "Cantidad Total"})
        bandTotales.Columns.Add(New GridColumn With {.FieldName = "ValTotal", .VisibleIndex = 2, .HorizontalHeaderContentAlignment = HorizontalAlignment.Right, .HeaderToolTip = "Valor total del Producto", .Header = "Valor Total"})

        'Pasamos los datos
        For Each FilaSaldo In ListaSaldos.OrderBy(Function(x) x.Codigo)
            If CodigoProducto <> FilaSaldo.Codigo Then
                If conteoFilas > 0 Then table.Rows.Add(row)
                row = table.NewRow()
            End If
            conteoFilas = conteoFilas + 1
            CodigoProducto = FilaSaldo.Codigo
            row("Codigo") = FilaSaldo.Codigo
            row("Nombre") = FilaSaldo.Nombre
            ' Product A with warehouse 1 (5 units, 100) and warehouse 2 (3 units, 60) becomes one
            ' row: Cant1 5, Val1 100, Cant2 3, Val2 60, CantTotal 8, ValTotal 160. When several
            ' balance rows share product and warehouse, the warehouse cells hold the last one
            ' while the totals add all of them.
            row(String.Format("Cant{0}", FilaSaldo.Bodega)) = FilaSaldo.Cantidad
            row(String.Format("Val{0}", FilaSaldo.Bodega)) = FilaSaldo.Valor
            ' The totals can be added to directly because NewRow fills them with the column
            ' default of 0.
            row("CantTotal") = row("CantTotal") + FilaSaldo.Cantidad
            row("ValTotal") = row("ValTotal") + FilaSaldo.Valor

        Next
        ' The last product's row is never followed by a code change, so it is added after the
        ' loop.
        If conteoFilas > 0 Then table.Rows.Add(row)
        'Condicionar Bandas para presentación visual.
        Dim estilo As Style = New Style(GetType(LightweightCellEditor))
        Dim color As Brush
        ' Cells of the product code and name columns get a fixed background with black text, and
        ' the totals columns get another, separating them from the per-warehouse cells.
        For Each columnaHija As GridColumn In bandParent.Columns
            color = New BrushConverter().ConvertFromString("#c5cae9")
            estilo.Setters.Add(New Setter(LightweightCellEditor.BackgroundProperty, color))
            estilo.Setters.Add(New Setter(LightweightCellEditor.ForegroundProperty, Brushes.Black))
            columnaHija.CellStyle = estilo
        Next

        For Each columnaHija As GridColumn In bandTotales.Columns
            estilo = New Style(GetType(LightweightCellEditor))
            color = New BrushConverter().ConvertFromString("#a5d6a7")
            estilo.Setters.Add(New Setter(LightweightCellEditor.BackgroundProperty, color))
            estilo.Setters.Add(New Setter(LightweightCellEditor.ForegroundProperty, Brushes.Black))
            columnaHija.CellStyle = estilo
        Next
        gridDinamicoHorizontal.Bands.Add(bandParent)
        gridDinamicoHorizontal.Bands.Add(bandBodegas)
        gridDinamicoHorizontal.Bands.Add(bandTotales)


    End Sub
    ''' <summary>
    ''' Builds the pivot DataTable schema from ListaSaldos. It has code and name, a decimal quantity
    ''' and value pair for each distinct warehouse, and two total columns, all numbers defaulting to
    ''' 0. It then lets CrearBandasEnGrid add the bands and rows, binds the table and applies number
    ''' formats. An empty ListaSaldos leaves the grid untouched, and any exception is silently
    ''' dropped.
    ''' </summary>
    Private Sub CrearGridHorizontal()
        Try
            If ListaSaldos.Count > 0 Then
                Dim table As New DataTable("Saldos")
                Dim bodegas As List(Of Integer) = (From s In ListaSaldos Select s.Bodega).Distinct.ToList
                Dim dataColumn As DataColumn
                'Creamos columnas de datos. Una columna para cada bodega
                dataColumn = New DataColumn With {.ColumnName = "Codigo", .DataType = GetType(String), .Caption = "Codigo Producto"}
                table.Columns.Add(dataColumn)
                dataColumn = New DataColumn With {.ColumnName = "Nombre", .DataType = GetType(String), .Caption = "Descripcion Producto"}
                table.Columns.Add(dataColumn)
                Dim temp As DataColumn

                For i As Integer = 0 To bodegas.Count - 1
                    ' The default of 0 means a product with no balance in some warehouse shows 0
                    ' there instead of an empty cell, and the total sums start from 0.
                    temp = New DataColumn With {.ColumnName = String.Format("Cant{0}", bodegas(i)), .DataType = GetType(System.Decimal), .DefaultValue = 0}
                    table.Columns.Add(temp)
                    temp = New DataColumn With {.ColumnName = String.Format("Val{0}", bodegas(i)), .DataType = GetType(System.Decimal), .DefaultValue = 0}
                    table.Columns.Add(temp)
                Next
                temp = New DataColumn With {.ColumnName = "CantTotal", .DataType = GetType(System.Decimal), .DefaultValue = 0}
                table.Columns.Add(temp)
                temp = New DataColumn With {.ColumnName = "ValTotal", .DataType = GetType(System.Decimal), .DefaultValue = 0}
                table.Columns.Add(temp)

                CrearBandasEnGrid(table)

                gridDinamicoHorizontal.ItemsSource = table
                ' Formats are applied after binding, once the band columns exist in
                ' gridDinamicoHorizontal.Columns.
                FormatearColumnasMoneda()

            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Keeps the total labels in step with filters the user applies directly in the grid.
    ''' </summary>
    Private Sub gridSaldoProductos_CambioFiltro(sender As Object, e As RoutedEventArgs)
        CalcularTotal()
    End Sub
End Class
