' Builds a profitability report screen: the user picks office, date range, customer, seller,
' product type, grouping and whether returns are included, and Consultar fetches the rows from
' ApiFacturacion on a worker thread into ListaInforme. CrearGrillaProductos rebuilds the grid
' columns to match the chosen type and grouping before the rows are bound, and the office-grouping
' radio then adds group totals over the same rows. ListaInforme is the shared state: printing,
' document viewing and drill-down all work from the last successful result. On first load the
' lookup lists are filled one after another, the form attaches to Observable so later refresh
' events reload them, and product type with product grouping become the defaults.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports DevExpress.Printing
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Implements IObserver so UpdateFromObservable can reload the office, seller and customer lookups
''' when other screens change them.
''' </summary>
Public Class frmInformeRentabilidad
    Implements IObserver

    ''' <summary>
    ''' Guards UserControl_Loaded so the one-time setup and lookup loading run only once, even if
    ''' Loaded fires again.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Busy flag for Consultar, holding a Boolean value; while a query is in flight, further calls
    ''' from the search button or the radio handlers return without doing anything.
    ''' </summary>
    Dim ocupado As Object = False
    ''' <summary>
    ''' Last successful query result, starting empty so the Count checks in the grouping handler
    ''' work before any query; replaced by the response list on every OK response.
    ''' </summary>
    Dim ListaInforme As New List(Of InformeRentabilidad)

    ''' <summary>
    ''' Async Sub, so callers fire it and continue. All filter values are read from the controls on
    ''' the UI thread before Task.Run, because the worker thread cannot touch them.
    ''' </summary>
    Private Async Sub Consultar()
        If Not ocupado Then
            ocupado = True

            Dim Oficina As Integer = 0
            Dim FechaDesde, FechaHasta As Date
            Dim Cliente, Vendedor As Long
            Dim TipoProd, TipoDer, AgrupaProd, AgrupaFac, AgrupaCat, IncluirDevoluciones As Boolean

            ' TryParse leaves 0 when the text is blank or not numeric, so an empty customer box
            ' sends Cliente = 0 to the API.
            Integer.TryParse(txbOficina.ValordelControl, Oficina)
            Long.TryParse(txbCliente.ValordelControl, Cliente)
            Long.TryParse(txbVendedor.ValordelControl, Vendedor)
            FechaDesde = txbFechaDesde.ValordelControl
            FechaHasta = txbFechaHasta.ValordelControl
            TipoProd = rbtTipoProducto.IsChecked
            TipoDer = rbtTipoDerivado.IsChecked
            AgrupaProd = rbtAgrupaProducto.IsChecked
            AgrupaFac = rbtAgrupaFactura.IsChecked
            AgrupaCat = rbtAgrupaCategoria.IsChecked
            IncluirDevoluciones = chbIncluirDevoluciones.IsChecked

            ' An inverted range marks both date controls as errored.
            If FechaDesde > FechaHasta Then
                txbFechaDesde.TieneErrorControl = True
                txbFechaHasta.TieneErrorControl = True
            End If
            ' The query runs only when one type radio and one grouping radio are checked; before
            ' the defaults are set in Loaded both tests are false and only the busy flag is
            ' toggled.
            If rbtTipoProducto.IsChecked OrElse rbtTipoDerivado.IsChecked Then
                If rbtAgrupaProducto.IsChecked OrElse rbtAgrupaFactura.IsChecked OrElse rbtAgrupaCategoria.IsChecked Then
                    ' The loading overlay covers just the API call and is removed before the
                    ' response is inspected.
                    PeldenixCargando.SetCargando(Me, "Cargando Informe de Rentabilidad...")
                    Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetInformeRentabilidad(Oficina, FechaDesde, FechaHasta, Cliente, Vendedor, TipoProd, TipoDer, AgrupaProd, AgrupaFac, AgrupaCat, IncluirDevoluciones))
                    PeldenixCargando.RemoveCargando(Me)

                    ' Item1 carries the call status and message, Item2 the report rows.
                    If respuesta.Item1.Resultado = ApiEstado.OK Then
                        ListaInforme = respuesta.Item2
                        If ListaInforme.Count > 0 Then
                            ' Columns are rebuilt before the rows are bound so the column set
                            ' matches the type and grouping the rows were fetched with.
                            CrearGrillaProductos()

                            gridProductos.Datos = ListaInforme
                            ' A new result is shown ungrouped, so the office-grouping selection is
                            ' cleared.
                            rbtAgrupaOficina.IsChecked = False
                            btnExportar.IsEnabled = True
                            btnImprimir.IsEnabled = True
                            btnVerDoc.IsEnabled = True
                        Else
                            ' An empty result clears the grid and disables export, print and view;
                            ' ListaInforme is now empty, so the office-grouping handler also does
                            ' nothing.
                            gridProductos.Datos = Nothing
                            btnExportar.IsEnabled = False
                            btnImprimir.IsEnabled = False
                            btnVerDoc.IsEnabled = False
                        End If
                    Else
                        ' On failure ListaInforme and the grid keep the previous result.
                        PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Informe de Rentabilidad", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                End If
            End If

            ' The busy flag is released only here, after the whole query path.
            ocupado = False
        End If
    End Sub

    ''' <summary>
    ''' The report rows come from ListaInforme, the last query, while the header values (selected
    ''' office, customer and seller objects, dates, grouping, returns) are read from the controls
    ''' now.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim Oficina As Oficina = txbOficina.ItemSeleccionado
        Dim FechaDesde As Date = txbFechaDesde.ValordelControl
        Dim FechaHasta As Date = txbFechaHasta.ValordelControl
        Dim Cliente As Cliente = txbCliente.ItemSeleccionado
        Dim Vendedor As Vendedor = txbVendedor.ItemSeleccionado
        ' The value passed as AgrupaProducto comes from the office-grouping radio.
        Dim AgrupaProducto As Boolean = rbtAgrupaOficina.IsChecked
        Dim TipoConsulta As String = ""
        Dim IncluirDevoluciones As Boolean = False

        ' TipoConsulta stays an empty string when no grouping radio is checked.
        If rbtAgrupaProducto.IsChecked Then : TipoConsulta = "PorProducto"
        ElseIf rbtAgrupaFactura.IsChecked Then : TipoConsulta = "PorFactura"
        ElseIf rbtAgrupaCategoria.IsChecked Then : TipoConsulta = "PorCategoria"
        End If
        If chbIncluirDevoluciones.IsChecked Then : IncluirDevoluciones = True
        Else : IncluirDevoluciones = False
        End If

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The report is built on a worker thread; the preview is opened back on the UI thread
        ' after the overlay is removed.
        Dim rpt = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeRentabilidad(Parametros.GetReportSesion, ListaInforme, Oficina, FechaDesde, FechaHasta, TipoConsulta, IncluirDevoluciones, AgrupaProducto, Cliente, Vendedor))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
    End Sub

    ''' <summary>
    ''' Loads the button icons from the AlbeNor assembly's resources through relative pack URIs;
    ''' called once from UserControl_Loaded.
    ''' </summary>
    Sub CargarImagenesFormulario()
        imgBtnVerDoc.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' The column set is an office prefix (product type only), then the key columns of the chosen
    ''' grouping, then ten fixed measure columns. For example, product type with invoice grouping
    ''' gives 2 + 3 + 10 = 15 columns, and derived type with product grouping gives 3 + 10 = 13.
    ''' </summary>
    Sub CrearGrillaProductos()
        Dim LstColumnas As New ListaColumnaGrilla
        Dim Columna As ColumnaGrilla
        If rbtTipoProducto.IsChecked Then
            ' Each Dato must match an InformeRentabilidad property name exactly; the measure names
            ' are also the field names used by the office group totals.
            Columna = New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
            LstColumnas.Add(Columna)
            Columna = New ColumnaGrilla With {.Dato = "NombreOficina", .Titulo = "Nombre Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
            LstColumnas.Add(Columna)
        End If
        If rbtAgrupaProducto.IsChecked Then
            Columna = New ColumnaGrilla With {.Dato = "CodigoProducto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
            LstColumnas.Add(Columna)
            Columna = New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
            LstColumnas.Add(Columna)
            Columna = New ColumnaGrilla With {.Dato = "NombreProducto", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}
            LstColumnas.Add(Columna)
        ElseIf rbtAgrupaFactura.IsChecked Then
            Columna = New ColumnaGrilla With {.Dato = "Factura", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
            LstColumnas.Add(Columna)
            Columna = New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center}
            LstColumnas.Add(Columna)
            Columna = New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre del Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}
            LstColumnas.Add(Columna)
        ElseIf rbtAgrupaCategoria.IsChecked Then
            Columna = New ColumnaGrilla With {.Dato = "Categoria", .Titulo = "Categoría", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
            LstColumnas.Add(Columna)
            Columna = New ColumnaGrilla With {.Dato = "DescripcionCategoria", .Titulo = "Nombre de Categoría", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}
            LstColumnas.Add(Columna)
        End If
        ' The measure columns are appended in the same order for every type and grouping.
        Columna = New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        LstColumnas.Add(Columna)
        Columna = New ColumnaGrilla With {.Dato = "TCosto", .Titulo = "Costo Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        LstColumnas.Add(Columna)
        Columna = New ColumnaGrilla With {.Dato = "Tventa", .Titulo = "Venta Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        LstColumnas.Add(Columna)
        Columna = New ColumnaGrilla With {.Dato = "Rentabilidad", .Titulo = "Utilidad", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        LstColumnas.Add(Columna)
        Columna = New ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "% Rentab", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        LstColumnas.Add(Columna)
        Columna = New ColumnaGrilla With {.Dato = "PorcUtil", .Titulo = "% Utilidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        LstColumnas.Add(Columna)
        Columna = New ColumnaGrilla With {.Dato = "CostoProm", .Titulo = "Costo Promedio", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        LstColumnas.Add(Columna)
        Columna = New ColumnaGrilla With {.Dato = "VentaProm", .Titulo = "Venta Promedio", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        LstColumnas.Add(Columna)
        ' The participation columns use the text data type but are right-aligned like amounts.
        Columna = New ColumnaGrilla With {.Dato = "PartVenta", .Titulo = "Part. Venta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        LstColumnas.Add(Columna)
        Columna = New ColumnaGrilla With {.Dato = "PartRenta", .Titulo = "Part. Renta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        LstColumnas.Add(Columna)

        ' Assigning the list replaces the grid's whole column set.
        gridProductos.Columnas = LstColumnas
    End Sub

    ''' <summary>
    ''' Runs only when there are rows. Grouping is cleared first so checking the radio again does
    ''' not stack groups; when the radio is not checked, the call ends with the grid ungrouped.
    ''' </summary>
    Private Sub rbtAgrupaOficina_Checked(sender As Object, e As RoutedEventArgs)
        If ListaInforme.Count > 0 Then
            Try
                gridProductos.grid.ClearGrouping()
                If rbtAgrupaOficina.IsChecked Then
                    gridProductos.AgregarAgrupamiento("Oficina")
                    ' Sumatoria por Totales de la Oficina
                    Dim Sumas As New List(Of GridSummaryItem)
                    ' Cost, sales and profit are summed per office, while the two percentage
                    ' columns are averaged over the rows. For example, rows at 10 and 30 show 20,
                    ' whatever their sales.
                    Dim Suma1 As New GridSummaryItem With {.FieldName = "TCosto",
                                                   .SummaryType = SummaryItemType.Sum,
                                                   .DisplayFormat = "Total Costo: {0:N2}",
                                                   .ShowInGroupColumnFooter = "TCosto"}
                    Sumas.Add(Suma1)
                    Dim Suma2 As New GridSummaryItem With {.FieldName = "Tventa",
                                                   .SummaryType = SummaryItemType.Sum,
                                                   .DisplayFormat = "Total Venta: {0:N2}",
                                                   .ShowInGroupColumnFooter = "Tventa"}
                    Sumas.Add(Suma2)
                    Dim Suma3 As New GridSummaryItem With {.FieldName = "Rentabilidad",
                                                   .SummaryType = SummaryItemType.Sum,
                                                   .DisplayFormat = "Total Utilidad: {0:N2}",
                                                   .ShowInGroupColumnFooter = "Rentabilidad"}
                    Sumas.Add(Suma3)
                    Dim Suma4 As New GridSummaryItem With {.FieldName = "Porcentaje",
                                                   .SummaryType = SummaryItemType.Average,
                                                   .DisplayFormat = "Promedio Rent: {0:N2}",
                                                   .ShowInGroupColumnFooter = "Porcentaje"}
                    Sumas.Add(Suma4)
                    Dim Suma5 As New GridSummaryItem With {.FieldName = "PorcUtil",
                                                   .SummaryType = SummaryItemType.Average,
                                                   .DisplayFormat = "Promedio Utilidad: {0:N2}",
                                                   .ShowInGroupColumnFooter = "PorcUtil"}
                    Sumas.Add(Suma5)
                    ' Attaches the totals to the group footers of the grouped grid.
                    gridProductos.AgregarSumasAColumnaConAgrupamiento(Sumas)
                    ' Groups are expanded so the detail rows stay visible under each office.
                    gridProductos.grid.ExpandAllGroups()
                    gridProductos.ShowGroupColumns = True
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Derived type supports only product grouping: invoice and office grouping are unchecked and
    ''' disabled, product grouping is forced, the view-document button is hidden, and the query
    ''' runs. Leaving derived type re-enables the two radios.
    ''' </summary>
    Private Sub RbtTipoDerivado_Checked(sender As Object, e As RoutedEventArgs)
        If rbtTipoDerivado.IsChecked Then
            rbtAgrupaFactura.IsChecked = False
            rbtAgrupaFactura.IsEnabled = False
            rbtAgrupaOficina.IsChecked = False
            rbtAgrupaOficina.IsEnabled = False
            rbtAgrupaProducto.IsChecked = True
            btnVerDoc.Visibility = Visibility.Collapsed

            Consultar()
        Else
            rbtAgrupaFactura.IsEnabled = True
            rbtAgrupaOficina.IsEnabled = True
        End If
    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' Runs the same query path as the radio handlers, subject to the busy flag.
        Consultar()
    End Sub

    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        ' A blank office box is set back to 0 when focus leaves it.
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then txbOficina.ValordelControl = 0
    End Sub

    Private Sub TxbVendedor_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter in the seller box moves focus to the search button; it does not run the query
        ' itself.
        If e.Key = Key.Enter Then Helpers.EnfocarControlAsync(btnBuscar)
    End Sub

    ''' <summary>
    ''' Invoice grouping shows and enables the view-document button and runs the query; any other
    ''' grouping hides and disables it.
    ''' </summary>
    Private Sub RbtAgrupaFactura_Checked(sender As Object, e As RoutedEventArgs)
        If rbtAgrupaFactura.IsChecked Then
            btnVerDoc.IsEnabled = True
            btnVerDoc.Visibility = Visibility.Visible
            Consultar()
        Else
            btnVerDoc.IsEnabled = False
            btnVerDoc.Visibility = Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Drill-down works only for product type. With invoice grouping it opens the selected invoice;
    ''' otherwise it opens the sales movement query for the row's office, product and tercero.
    ''' </summary>
    Private Sub GridProductos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Informe As InformeRentabilidad = gridProductos.ItemSeleccionado
        If Not IsNothing(Informe) Then
            If rbtTipoProducto.IsChecked Then
                If rbtAgrupaFactura.IsChecked Then
                    VerDocumento()
                Else
                    ' The dates come from the date controls now, which may differ from those of
                    ' the query that produced the row.
                    Dim OpcionesConsulta As New OpcionesConsultaMovimientos With {
                            .FechaDesde = txbFechaDesde.ValordelControl,
                            .FechaHasta = txbFechaHasta.ValordelControl,
                            .Oficina = Informe.Oficina,
                            .Producto = Informe.CodigoProducto,
                            .Tercero = Informe.Tercero
                        }
                    Dim Titulo As String
                    ' Ticking returns widens the movement query from "VE" to "VE,DV" and changes
                    ' the window title to match.
                    If chbIncluirDevoluciones.IsChecked Then
                        Titulo = "Consulta Movimientos de Ventas y Devoluciones"
                        OpcionesConsulta.TipoDocumento = "VE,DV"
                    Else
                        Titulo = "Consulta Movimientos de Ventas"
                        OpcionesConsulta.TipoDocumento = "VE"
                    End If
                    PeldenixVentana.Mostrar(New frmConsultaMovimientosVentas With {.OpcionesConsulta = OpcionesConsulta}, Titulo, Me, 0, 0, False, False, 0, SizeToContent.Manual)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Visualiza La Factura
    ''' </summary>
    Private Sub VerDocumento()
        ' The invoice is identified by the selected row's secuencial; nothing happens without a
        ' selected row.
        Dim Informe As InformeRentabilidad = gridProductos.ItemSeleccionado
        If Not IsNothing(Informe) Then
            Dim Frm As New frmDocumentoPrint With {.SecuencialDocumento = Informe.secuencial}
            PeldenixVentana.Mostrar(Frm, "Imprimir Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual)
        End If
    End Sub

    Private Sub BtnVerDoc_Click(sender As Object, e As RoutedEventArgs)
        VerDocumento()
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports the grid's current content to Excel.
        gridProductos.ExportarExcel("", Nothing)
    End Sub

#Region "Actualización - Creación"

    ''' <summary>
    ''' Async Sub reacting to Observable events; each event reloads only its own lookup list and
    ''' leaves ListaInforme and the grid unchanged.
    ''' </summary>
    Public Async Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarVendedores
                Await CargarVendedores()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
        End Select
    End Sub

#End Region

#Region "Carga Combobox y Bindings"

    ''' <summary>
    ''' A non-empty list replaces the office lookup and an empty one leaves the old list; errors
    ''' show a message. It always returns True, so callers await it only for ordering.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                Me.txbOficina.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarTerceros() As Task(Of Boolean)
        ' Fills the customer lookup; an empty list leaves the current one in place.
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then Me.txbCliente.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarVendedores() As Task(Of Boolean)
        ' Fills the seller lookup with the same empty-list and error handling as the other
        ' loaders.
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, Nothing, 0, 0, 0, False))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then Me.txbVendedor.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' One-time setup in a fixed order: icons, default dates, then offices, customers and sellers
    ''' under a single overlay. If the working date is the 17th of a month, the range runs from the
    ''' 1st to the 17th of that month.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesFormulario()
            Me.txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
            Me.txbFechaHasta.ValordelControl = Parametros.FechaTrabajo
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            ' The office code is set only after the office list has loaded, so the value can match
            ' a list item.
            Me.txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            PeldenixCargando.SetText("Cargando Clientes...", Me)
            Await CargarTerceros()

            PeldenixCargando.SetText("Cargando Vendedores...", Me)
            Await CargarVendedores()

            PeldenixCargando.RemoveCargando(Me)

            ' Attaching after the initial loads keeps refresh events from reloading lists while
            ' they are still being filled.
            Observable.Attach(Me)
            Me.rbtTipoProducto.IsChecked = True
            Me.rbtAgrupaProducto.IsChecked = True
            Me.txbOficina.Enfocar()
            ' Set last, so the setup is marked done only once every step before it has run.
            cargoForm = True
        End If
    End Sub

End Class
