' Lets the user pick an office, a date range and optional warehouse, product, category and size
' filters, query inventory balances, then inspect, print or export the stock movements of each
' product. On load, UserControl_Loaded builds the grid columns, then loads offices, warehouses,
' products, categories and, in size mode, sizes from the services in that order, since the
' warehouse filter needs both the office and the warehouse list. Consultar fills
' ListaProductosInventario, which feeds the product grid. Focusing a product row copies its
' ListaMovimientos into the movement grid. The print and export actions read
' ListaProductosInventario or the selected rows, and observer events reload the lookup lists while
' the form stays open.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports VelraRo.Seguridad
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmProductoMovimiento
    Implements IObserver
    ''' <summary>
    ''' When set before the form loads, its office, warehouse, product and (in size mode) size
    ''' become the filters and Consultar runs at once; when Nothing, the load picks the current
    ''' working month as the range.
    ''' </summary>
    Public Property ProductoInformeSaldo As InformeSaldoProductos
    ''' <summary>
    ''' Start of the date range put into the date box on load and by Limpiar; the load overwrites it
    ''' with the first day of the working month when ProductoInformeSaldo is Nothing.
    ''' </summary>
    Public Property FechaDesde As Date
    ''' <summary>
    ''' End of the date range; the load overwrites it with the last day of the working month when
    ''' ProductoInformeSaldo is Nothing.
    ''' </summary>
    Public Property FechaHasta As Date
    ''' <summary>
    ''' True when the menu tag parameter is "TALLA"; the load reassigns it from the tag, so a value
    ''' set beforehand does not survive. It adds the size column, hides the grouping panel, loads
    ''' sizes and is passed to the balance query.
    ''' </summary>
    Public Property consultaTalla As Boolean
    ''' <summary>
    ''' Adds the lot column to the product grid and is passed to the balance query together with
    ''' LoteConsulta.
    ''' </summary>
    Public Property consultaLote As Boolean
    Public Property TallaConsulta As String = ""
    Public Property LoteConsulta As String = ""

    ''' <summary>
    ''' Set at the end of the first UserControl_Loaded run so later Loaded events, which WPF raises
    ''' each time the control re-enters the visual tree, skip the whole setup.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Every warehouse returned by the service, across all offices; FiltrarBodegas narrows it to
    ''' one office for the two warehouse boxes.
    ''' </summary>
    Private ListadoBodegas As New List(Of Bodegas)
    ''' <summary>
    ''' Product catalogue in the order the service returns it; its first and last codes become the
    ''' default product range when printing everything.
    ''' </summary>
    Private ListaProductos As New List(Of Producto)
    ''' <summary>
    ''' Result of the last successful query; the product grid, "export all" and "print all" read it,
    ''' so it must stay in step with what the grid shows.
    ''' </summary>
    Private ListaProductosInventario As New List(Of BalanceInventario)

    ''' <summary>
    ''' Loads the toolbar icons as relative pack URIs from the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        imgBtnVerDocumento.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Rebuilds the product grid columns from scratch, so calling it again after the checkbox
    ''' changes swaps which columns are visible.
    ''' </summary>
    Private Sub CrearGrillaProductos()
        Dim Cols = New ListaColumnaGrilla

        ' Unchecked box gives visualesCantidad True and visualesValores False, so the money
        ' columns (previous, in, out, adjustments and final balance) show and the quantity in/out
        ' columns hide; checking the box flips both sets. Final quantity and movement count are
        ' always visible.
        Dim visualesCantidad As Boolean = IIf(chxFiltrarCantidades.IsChecked.Value, False, True)
        Dim visualesValores As Boolean = IIf(visualesCantidad, False, True)


        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Codigo",
                    .Titulo = "Producto",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Nombre",
                    .Titulo = "Nombre Producto",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .AutoAncho = True
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Bodega",
                    .Titulo = "Bodega",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        ' Size and lot columns sit between the warehouse and the balance columns only in the
        ' matching query modes, because only then does the service split rows by size or lot.
        If consultaTalla Then
            Cols.Add(New ColumnaGrilla With {
                    .Dato = "Talla",
                    .Titulo = "Talla",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        End If
        If consultaLote Then
            Cols.Add(New ColumnaGrilla With {
                    .Dato = "Lote",
                    .Titulo = "Lote",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        End If
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantidadAnterior",
                    .Titulo = "Cant Anterior",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValorAnterior",
                    .Titulo = "Saldo Anterior",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Visible = visualesCantidad
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValorEntra",
                    .Titulo = "Valor Entra",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Visible = visualesCantidad
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "AjusteEntra",
                    .Titulo = "Ajuste Entra",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Visible = visualesCantidad
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValorSale",
                    .Titulo = "Valor Sale",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Visible = visualesCantidad
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "AjusteSale",
                    .Titulo = "Ajuste Sale",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Visible = visualesCantidad
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValorFinal",
                    .Titulo = "Saldo Final",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Visible = visualesCantidad
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantidadEntra",
                    .Titulo = "Cant Entra",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .Visible = visualesValores
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantidadSale",
                    .Titulo = "Cant Sale",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .Visible = visualesValores
                    })

        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantidadFinal",
                    .Titulo = "Cant Final",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })

        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantidadMovimientos",
                    .Titulo = "# Mov",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })

        ' Assigning the new column list replaces the old one; rows are then sorted by warehouse so
        ' each warehouse's products group together.
        gridProductos.Columnas = Cols
        gridProductos.grid.SortBy("Bodega")
    End Sub

    ''' <summary>
    ''' Sets the screen layout of the movement grid; the Excel export handlers call it again after
    ''' exporting with a different column list, to restore this layout.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        Dim Cols = New ListaColumnaGrilla
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Tipo",
                    .Titulo = "Tipo",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "DocumentoNombre",
                    .Titulo = "Documento",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "TerceroNombre",
                    .Titulo = "Tercero",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .AutoAncho = True
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "DC",
                    .Titulo = "DC",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "FechaDoc",
                    .Titulo = "Fecha",
                    .TipoDato = TipoDatoGrilla.Fecha,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Bodega",
                    .Titulo = "Bodega",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantEntra",
                    .Titulo = "Cantidad Entra",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantSale",
                    .Titulo = "Cantidad Sale",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        ' Money columns get a fixed width of 120 so large amounts are not truncated.
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValEntra",
                    .Titulo = "Valor Entra",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Ancho = 120
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValSale",
                    .Titulo = "Valor Sale",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Ancho = 120
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Ajuste",
                    .Titulo = "Ajuste",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantidadFinal",
                    .Titulo = "Saldo Cantidad",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValorFinal",
                    .Titulo = "Saldo Valor",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right,
                    .Ancho = 120
                    })

        gridMovimientos.Columnas = Cols

    End Sub

    ''' <summary>
    ''' Adds footer sums under the value and quantity in/out columns of the movement grid; they are
    ''' recomputed over whatever movement list is currently bound.
    ''' </summary>
    Private Sub AgregarTotalesGrid()
        Dim Sumas As New List(Of GridSummaryItem)
        Dim totalValorEntra As New GridSummaryItem With {
                .FieldName = "ValEntra",
                .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}",
                .ShowInColumn = "ValEntra"
                }
        Dim totalValorSale As New GridSummaryItem With {
                .FieldName = "ValSale",
                .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}",
                .ShowInColumn = "ValSale"
                }
        ' Quantities use "#,##0.####": for example 1234.5 shows with a thousands separator and
        ' only the decimals present, with up to four digits after the decimal point.
        Dim totalCantEntra As New GridSummaryItem With {
                .FieldName = "CantEntra",
                .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                .DisplayFormat = "#,##0.####",
                .ShowInColumn = "CantEntra"
                }
        Dim totalCantSale As New GridSummaryItem With {
                .FieldName = "CantSale",
                .SummaryType = DevExpress.Data.SummaryItemType.Sum,
                .DisplayFormat = "#,##0.####",
                .ShowInColumn = "CantSale"
                }

        Sumas.Add(totalValorEntra)
        Sumas.Add(totalValorSale)
        Sumas.Add(totalCantEntra)
        Sumas.Add(totalCantSale)
        gridMovimientos.AgregarSumasTotalesAgrid(Sumas)
    End Sub

    ''' <summary>
    ''' Clears both warehouse selections first, so a warehouse code from another office can never
    ''' stay selected after the office changes.
    ''' </summary>
    Private Sub FiltrarBodegas(oficina As Integer)
        txbBodegaDesde.ValordelControl = Nothing
        txbBodegaHasta.ValordelControl = Nothing

        ' Filters ListadoBodegas by office code; before CargarBodegas has run, the list is empty
        ' and the error branch is taken.
        Dim listaBodegas = ListadoBodegas.Where(Function(b) b.Oficina = oficina).ToList()
        ' Both warehouse boxes receive the same filtered list, so the "from" and "to" range is
        ' drawn from one office.
        If listaBodegas.Count > 0 Then
            txbBodegaDesde.ListaDatos = listaBodegas
            txbBodegaHasta.ListaDatos = listaBodegas
            txbBodegaDesde.IsEnabled = True
            txbBodegaHasta.IsEnabled = True
        Else
            ' With no warehouses for the office, the boxes are disabled and focus returns to the
            ' office box so the user picks another one.
            PeldenixMensaje.Mostrar("La Oficina no tiene Bodegas Asignadas", "Error cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
            txbBodegaDesde.IsEnabled = False
            txbBodegaHasta.IsEnabled = False
            txbOficina.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the office box; an empty box keeps the current warehouse lists, and
    ''' the text is converted to Integer for FiltrarBodegas.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            FiltrarBodegas(txbOficina.ValordelControl)
        End If
    End Sub

    ''' <summary>
    ''' Leaving the "to" warehouse box empty after choosing a "from" warehouse copies it, turning
    ''' the range into that single warehouse.
    ''' </summary>
    Private Sub TxbBodegaHasta_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbBodegaDesde.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbBodegaHasta.ValordelControl) Then
                txbBodegaHasta.ValordelControl = txbBodegaDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same single-value range for products: an empty "to" product becomes the "from" product.
    ''' </summary>
    Private Sub TxbProductoHasta_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Enter in the "to" category box, copies the "from" category when "to" is empty, then jumps
    ''' to Search when the size box is hidden, since category is then the last filter.
    ''' </summary>
    Private Sub TxbCategoriaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If Not String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
                If String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
                    txbCategoriaHasta.ValordelControl = txbCategoriaDesde.ValordelControl
                End If
            End If
            If txbTalla.Visibility = Visibility.Collapsed Then
                Helpers.EnfocarControlAsync(btnBuscar)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Resets the filters to the login office and the FechaDesde/FechaHasta range, empties the
    ''' grids and disables the actions that need results; the size filter is left as is.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        ' Called right after setting the office so the warehouse lists match it; this also clears
        ' any warehouse selections.
        FiltrarBodegas(Parametros.OficinaIngreso.Codigo)
        txbFechaInicio.ValordelControl = FechaDesde
        txbFechaFin.ValordelControl = FechaHasta
        txbBodegaDesde.ValordelControl = ""
        txbBodegaHasta.ValordelControl = ""
        txbProductoDesde.ValordelControl = ""
        txbProductoHasta.ValordelControl = ""
        txbCategoriaDesde.ValordelControl = ""
        txbCategoriaHasta.ValordelControl = ""
        gridProductos.Datos = Nothing
        gridMovimientos.Datos = Nothing
        btnVerDocumento.IsEnabled = False
        btnImprimir.IsEnabled = False
        btnExportar.IsEnabled = False
        rbtBodega.IsChecked = True
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Shows the movements already held in the focused BalanceInventario; no service call is made.
    ''' A focused row with one movement or fewer hides the per-product print and export buttons.
    ''' </summary>
    Private Sub ConsultarMovimientosEnfocado()
        Dim producto = DirectCast(gridProductos.ItemSeleccionado, BalanceInventario)
        If Not IsNothing(producto) Then

            gridMovimientos.Datos = producto.ListaMovimientos
            gridMovimientos.Titulo = "Movimientos del Producto " + producto.Codigo
            ' The per-product print and export buttons show only with more than one movement; a
            ' single entry is not treated as something to print or export.
            btnImprimeSeleccionado.Visibility = If(producto.ListaMovimientos.Count > 1, Visibility.Visible, Visibility.Collapsed)
            btnExportaSeleccionado.Visibility = If(producto.ListaMovimientos.Count > 1, Visibility.Visible, Visibility.Collapsed)
        Else
            btnImprimeSeleccionado.Visibility = Visibility.Collapsed
            btnExportaSeleccionado.Visibility = Visibility.Collapsed
        End If
    End Sub

    Private Sub GridProductos_EnfocaItem(sender As Object, e As EventArgs)
        ConsultarMovimientosEnfocado()
    End Sub

    ''' <summary>
    ''' Print choices live in the button's context menu; placing it on the button and opening it
    ''' makes a left click show the menu.
    ''' </summary>
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        btnImprimir.ContextMenu.PlacementTarget = btnImprimir
        btnImprimir.ContextMenu.IsOpen = True
    End Sub

    ''' <summary>
    ''' Opens the print window for the selected movement, identified by its document sequence and
    ''' the database it came from; nothing happens without a selection.
    ''' </summary>
    Private Sub VerReporteDocumentos()
        Dim movimiento = DirectCast(gridMovimientos.ItemSeleccionado, MovimientosVentas)
        If Not IsNothing(movimiento) Then
            PeldenixVentana.Mostrar(New frmDocumentoPrint With {
                                  .SecuencialDocumento = movimiento.DocSecuencial,
                                  .BaseDatosDocumentos = movimiento.BD
                                  }, "Imprimir Documento", Me)
        End If
    End Sub

    Private Sub BtnVerDocumento_Click(sender As Object, e As RoutedEventArgs)
        VerReporteDocumentos()
    End Sub

    ''' <summary>
    ''' Rows of type "SA" have no document to open, so Ver Documento is disabled for them; the
    ''' button handler relies on this and does not check the type itself.
    ''' </summary>
    Private Sub gridMovimientos_EnfocaItem(sender As Object, e As EventArgs)
        Dim movimiento = DirectCast(gridMovimientos.ItemSeleccionado, MovimientosVentas)
        If Not IsNothing(movimiento) Then
            btnVerDocumento.IsEnabled = If(movimiento.Tipo = "SA", False, True)
        End If
    End Sub

    ''' <summary>
    ''' Double-select (item selection) on a movement opens its document directly, with the same "SA"
    ''' exclusion as the focus handler.
    ''' </summary>
    Private Sub gridMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim movimiento = DirectCast(gridMovimientos.ItemSeleccionado, MovimientosVentas)
        If Not IsNothing(movimiento) Then
            If movimiento.Tipo <> "SA" Then VerReporteDocumentos()
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Enter in the size box, the last filter in size mode, jumps to the Search button.
    ''' </summary>
    Private Sub txbTalla_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    ''' <summary>
    ''' Export choices live in the button's context menu, opened the same way as the print menu.
    ''' </summary>
    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        btnExportar.ContextMenu.PlacementTarget = btnExportar
        btnExportar.ContextMenu.IsOpen = True
    End Sub

    ''' <summary>
    ''' Export column set: unlike the screen layout it starts with product code and name, because an
    ''' export may mix movements of many products, and it writes the in/out quantities as text.
    ''' </summary>
    Private Function ListaColumnasExcel() As ListaColumnaGrilla
        Dim Cols = New ListaColumnaGrilla
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Producto",
                    .Titulo = "Producto",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ProductoDescripcion",
                    .Titulo = "Nombre Producto"
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Tipo",
                    .Titulo = "Tipo",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "DocumentoNombre",
                    .Titulo = "Documento",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .AutoAncho = True
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "DC",
                    .Titulo = "DC",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "FechaDoc",
                    .Titulo = "Fecha",
                    .TipoDato = TipoDatoGrilla.Fecha,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Bodega",
                    .Titulo = "Bodega",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantEntra",
                    .Titulo = "Cantidad Entra",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantSale",
                    .Titulo = "Cantidad Sale",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValEntra",
                    .Titulo = "Valor Entra",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValSale",
                    .Titulo = "Valor Sale",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "Ajuste",
                    .Titulo = "Ajuste",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "CantidadFinal",
                    .Titulo = "Saldo Cantidad",
                    .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center
                    })
        Cols.Add(New ColumnaGrilla With {
                    .Dato = "ValorFinal",
                    .Titulo = "Saldo Valor",
                    .TipoDato = TipoDatoGrilla.Moneda,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Right
                    })

        Return Cols
    End Function

    ''' <summary>
    ''' Exports the focused product's movements with the export columns, then restores the screen
    ''' columns and refocuses the first product row; with one movement or fewer it shows an error
    ''' instead.
    ''' </summary>
    Private Sub btnExportaSeleccionado_Click(sender As Object, e As RoutedEventArgs)
        Dim producto = DirectCast(gridProductos.ItemSeleccionado, BalanceInventario)
        If Not IsNothing(producto) Then
            If producto.ListaMovimientos.Count > 1 Then
                Dim Cols = ListaColumnasExcel()
                gridMovimientos.ExportarPlantillaExcel(Cols, producto.ListaMovimientos)
                CrearGrillaMovimientos()
                gridProductos.EnfocarPrimerItem()

            Else
                PeldenixMensaje.Mostrar("No hay Movimientos para Exportar a Excel", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flattens the movements of every product from the last query into one list, dropping "SA"
    ''' rows. If the query returned no products nothing happens; if only "SA" rows remain an error
    ''' is shown.
    ''' </summary>
    Private Sub btnExportarTodos_Click(sender As Object, e As RoutedEventArgs)
        If ListaProductosInventario.Count > 0 Then
            Dim ListaAExportar As New List(Of MovimientosVentas)
            For Each producto In ListaProductosInventario
                For Each movimiento In producto.ListaMovimientos
                    If movimiento.Tipo <> "SA" Then ListaAExportar.Add(movimiento)
                Next
            Next
            If ListaAExportar.Count > 0 Then
                Dim Cols = ListaColumnasExcel()
                gridMovimientos.ExportarPlantillaExcel(Cols, ListaAExportar)
                ' The export used a different column list on gridMovimientos, so the screen layout
                ' is rebuilt and the first product refocused.
                CrearGrillaMovimientos()
                gridProductos.EnfocarPrimerItem()
            Else
                PeldenixMensaje.Mostrar("No hay Movimientos para Exportar a excel", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Setup order matters: columns are created before any data is bound, offices and warehouses
    ''' load before FiltrarBodegas runs, and products and categories before the filters can be used.
    ''' Each await runs the service call off the UI thread and resumes on it, so controls are
    ''' updated safely.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        Dim tagMenu = Helpers.GetTagPeldenixMenu(Me)
        ' The menu entry that opened the form decides size mode; any value other than "TALLA"
        ' gives the normal mode.
        consultaTalla = IIf(tagMenu.Parametro = "TALLA", True, False)

        CargarImagenesFormulario()
        CrearGrillaProductos()
        CrearGrillaMovimientos()
        AgregarTotalesGrid()

        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        PeldenixCargando.SetText("Cargando Bodegas...", Me)
        Await CargarBodegas()

        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        FiltrarBodegas(txbOficina.ValordelControl)

        PeldenixCargando.SetText("Cargando Productos...", Me)
        Await CargarProductos()
        PeldenixCargando.SetText("Cargando Categorias...", Me)
        Await CargarCategorias()
        PeldenixCargando.RemoveCargando(Me)

        ' In size mode the grouping choice is hidden and sizes are loaded; otherwise the size box
        ' is hidden and the quantity/value checkbox appears instead.
        If consultaTalla Then
            panelAgrupar.Visibility = Visibility.Collapsed
            Await CargarTallas()
        Else
            txbTalla.Visibility = Visibility.Collapsed
            chxFiltrarCantidades.Visibility = Visibility.Visible
        End If

        If IsNothing(ProductoInformeSaldo) Then
            ' Builds the working month's range: for a working date on day 17 of a 30-day month,
            ' FechaDesde is day 1 and FechaHasta is day 1 of the next month minus one day, which
            ' is day 30.
            FechaDesde = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
            FechaHasta = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
        Else
            ' A caller-supplied balance row narrows the filters to its office, warehouse and
            ' product, each range set to a single value; the caller's FechaDesde and FechaHasta
            ' are used unchanged.
            txbOficina.ValordelControl = ProductoInformeSaldo.Oficina
            FiltrarBodegas(ProductoInformeSaldo.Oficina)
            txbBodegaDesde.ValordelControl = ProductoInformeSaldo.Bodega
            txbBodegaHasta.ValordelControl = ProductoInformeSaldo.Bodega
            txbProductoDesde.ValordelControl = ProductoInformeSaldo.Codigo
            txbProductoHasta.ValordelControl = ProductoInformeSaldo.Codigo
            If consultaTalla Then
                txbTalla.ValordelControl = ProductoInformeSaldo.Talla
            End If
        End If


        txbFechaInicio.ValordelControl = FechaDesde
        txbFechaFin.ValordelControl = FechaHasta
        rbtBodega.IsChecked = True
        txbOficina.Enfocar()
        ' Only a caller-supplied product triggers an automatic query; otherwise the user presses
        ' Search.
        If Not IsNothing(ProductoInformeSaldo) Then Await Consultar()
        ' Registers for change notifications only after the first load completes, so a reload
        ' event cannot run in the middle of setup; cargoForm is set last to block repeated setup.
        Observable.Attach(Me)
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Reloads the lookup list named by the event. After a warehouse reload the current office is
    ''' filtered again, which also clears the selected warehouses.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarProductos
                Await CargarProductos()
            Case TiposEventosObservables.ActualizarBodegas
                Await CargarBodegas()
                If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
                    FiltrarBodegas(txbOficina.ValordelControl)
                End If
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarCategorias
                Await CargarCategorias()
        End Select
    End Sub

#Region "Procesos Asincronos"

    ''' <summary>
    ''' Loads active offices into the office box. It always returns True, so callers await it only
    ''' for ordering; a failure shows the service message and leaves the previous list.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True))
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Replaces ListadoBodegas only when the call succeeds and returns at least one warehouse, so
    ''' an empty reply keeps the previous list.
    ''' </summary>
    Private Async Function CargarBodegas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetBodegas)
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            If respuesta.Item2.Count > 0 Then
                ListadoBodegas = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Cargando Bodegas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True

    End Function

    ''' <summary>
    ''' Unlike the other loaders, ListaProductos is replaced even by an empty success reply; the
    ''' product boxes are filled only when the list has entries.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetProductos)

        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaProductos = respuesta.Item2
            If ListaProductos.Count > 0 Then
                txbProductoDesde.ListaDatos = respuesta.Item2
                txbProductoHasta.ListaDatos = respuesta.Item2

            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "No Existen Productos", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarCategorias() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetCategorias)
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            If respuesta.Item2.Count > 0 Then
                txbCategoriaDesde.ListaDatos = respuesta.Item2
                txbCategoriaHasta.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads sizes under its own loading overlay, since it runs after the main overlay from the
    ''' load sequence is removed.
    ''' </summary>
    Private Async Function CargarTallas() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Tallas...")
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetProductoTalla(, True))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            If respuesta.Item2.Count > 0 Then
                txbTalla.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Tallas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads and validates the filters, calls the balance service off the UI thread and binds the
    ''' result. It returns False only for an inverted date range; every other path, including the
    ''' filter errors, returns True.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)
        Dim errorFiltros As Boolean = False
        Dim oficina As Integer
        Dim fechaInicio As Date
        Dim fechaFin As Date
        Dim bodegaDesde As Integer
        Dim bodegaHasta As Integer
        Dim productoDesde As String
        Dim productoHasta As String
        Dim categoriaDesde As Integer
        Dim categoriaHasta As Integer
        Dim talla As String

        fechaInicio = txbFechaInicio.ValordelControl
        fechaFin = txbFechaFin.ValordelControl
        productoDesde = txbProductoDesde.ValordelControl
        productoHasta = txbProductoHasta.ValordelControl

        ' An inverted range stops the query before any other filter is read, after showing both
        ' dates.
        If fechaInicio > fechaFin Then
            PeldenixMensaje.Mostrar($"Error Cargando Saldos de Inventario {vbCrLf}Fecha Inicio: {fechaInicio} es mayo a Fecha fin: {fechaFin}",
                                     "Consultando Movimiento Productos",
                                     MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If

        ' Empty or non-numeric office, warehouse and category boxes parse to 0, which the service
        ' call receives as the value for that filter.
        Int32.TryParse(txbOficina.ValordelControl, oficina)
        Int32.TryParse(txbBodegaDesde.ValordelControl, bodegaDesde)
        Int32.TryParse(txbBodegaHasta.ValordelControl, bodegaHasta)
        Int32.TryParse(txbCategoriaDesde.ValordelControl, categoriaDesde)
        Int32.TryParse(txbCategoriaHasta.ValordelControl, categoriaHasta)
        talla = txbTalla.ValordelControl

        ' A "to" value without a "from" value marks the "from" box as in error; all three ranges
        ' are checked so every offending box is flagged at once.
        If Not String.IsNullOrWhiteSpace(txbBodegaHasta.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbBodegaDesde.ValordelControl) Then
                errorFiltros = True
                txbBodegaDesde.TieneErrorControl = True
            End If
        End If
        If Not String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                errorFiltros = True
                txbProductoDesde.TieneErrorControl = True
            End If
        End If

        If Not String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
            If String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
                errorFiltros = True
                txbCategoriaDesde.TieneErrorControl = True
            End If
        End If


        ' With flagged filters nothing is queried and the previous results stay on screen.
        If errorFiltros Then Return True

        PeldenixCargando.SetCargando(Me, "Cargando Consulta de Inventario...")
        ' The service receives the month numbers of both dates as well as the full dates, plus the
        ' size and lot mode flags and their values.
        Dim Respuesta = Await Task.Run(Function() ApiFacturacion.GetBalanceInventario(oficina, fechaInicio.Month, fechaFin.Month,
                                                                            bodegaDesde, bodegaHasta, productoDesde,
                                                                            productoHasta, categoriaDesde, categoriaHasta,
                                                                            0, 0, fechaInicio, fechaFin, True,
                                                                            consultaTalla, talla, consultaLote,
                                                                            LoteConsulta))
        PeldenixCargando.RemoveCargando(Me)
        If Respuesta.Item1.Resultado = ApiEstado.Ok Then

            ' The new result replaces ListaProductosInventario even when empty, so "export all"
            ' and "print all" always work on the last successful query.
            ListaProductosInventario = Respuesta.Item2
            If ListaProductosInventario.Count > 0 Then
                gridProductos.Datos = ListaProductosInventario
                ' Print and export are enabled only if at least one product has movements in the
                ' range; "print all" in the menu follows the same rule.
                If ListaProductosInventario.Any(Function(p) p.CantidadMovimientos > 0) Then
                    btnImprimir.IsEnabled = True
                    btnExportar.IsEnabled = True
                    btnImprimirTodos.Visibility = Visibility.Visible
                Else
                    btnImprimir.IsEnabled = False
                    btnExportar.IsEnabled = False
                    btnImprimirTodos.Visibility = Visibility.Collapsed
                End If

            Else
                ' An empty result clears both grids; the print and export buttons keep their
                ' previous state.
                gridProductos.Datos = Nothing
                gridMovimientos.Datos = Nothing
            End If

        Else
            ' On a service error the grids and ListaProductosInventario keep the previous query's
            ' data.
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error Cargando Saldos de Inventario", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Async Sub is required for an event handler; Consultar's return value is not used here.
    ''' </summary>
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub

    ''' <summary>
    ''' Prints the focused product alone by wrapping it in a one-item list; the radio button chooses
    ''' grouping by product rather than by warehouse, and the dates are sent as short date strings.
    ''' </summary>
    Private Async Sub BtnImprimeSeleccionado_Click(sender As Object, e As RoutedEventArgs)
        Dim fechaInicio As Date = txbFechaInicio.ValordelControl
        Dim fechaFin As Date = txbFechaFin.ValordelControl
        Dim reporteProducto As Boolean = rbtProducto.IsChecked.Value
        Dim movProducto = DirectCast(gridProductos.ItemSeleccionado, BalanceInventario)
        Dim listaInventarios = New List(Of BalanceInventario) From {movProducto}

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptConsultaMovimientoInventario(Parametros.GetReportSesion,
                                                                                                               listaInventarios,
                                                                                                               fechaInicio.ToShortDateString,
                                                                                                               fechaFin.ToShortDateString, reporteProducto))
        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(reporte)
    End Sub

    ''' <summary>
    ''' Prints every product from the last query. When the product boxes are empty, the range
    ''' defaults to the first and last codes of ListaProductos in the order the service returned
    ''' them, and stays empty if that list is empty.
    ''' </summary>
    Private Async Sub BtnImprimirTodos_Click(sender As Object, e As RoutedEventArgs)
        Dim fechaInicio As Date = txbFechaInicio.ValordelControl
        Dim fechaFin As Date = txbFechaFin.ValordelControl
        Dim reporteProducto As Boolean = rbtProducto.IsChecked.Value
        Dim productoDesde As String = ""
        Dim productoHasta As String = ""
        If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
            productoDesde = txbProductoDesde.ValordelControl
        ElseIf ListaProductos.Count > 0 Then
            productoDesde = ListaProductos.First.Codigo
        End If
        If Not String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            productoHasta = txbProductoHasta.ValordelControl
        ElseIf ListaProductos.Count > 0 Then
            productoHasta = ListaProductos.Last.Codigo
        End If

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptConsultaMovimientoInventario(Parametros.GetReportSesion,
                                                                                                               ListaProductosInventario,
                                                                                                               fechaInicio.ToShortDateString,
                                                                                                               fechaFin.ToShortDateString,
                                                                                                               reporteProducto,
                                                                                                               productoDesde,
                                                                                                               productoHasta))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte)
    End Sub

    ''' <summary>
    ''' Rebuilding the product columns applies the new quantity/value visibility; the bound rows are
    ''' unchanged.
    ''' </summary>
    Private Sub chxFiltrarCantidades_Clicked(sender As Object, e As RoutedEventArgs)
        CrearGrillaProductos()
    End Sub


End Class
