' Shows, for an office, how much of each product has been billed, dispatched and left pending, at
' one of three levels of grouping. The Opcion field is the shared state: 1 means by product, 2
' means by product and warehouse, and 3 means by document. It is set from the radio buttons and
' decides the grid columns, the query sent to ApiDespacho, the report layout and which detail form
' a row opens. On first load the form fetches the working year's sales documents and the office
' list, then applies permissions. Each search replaces the grid rows and recomputes the three
' totals.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraPrinting
Imports MelnoLia
Imports AlbeNor
Imports VelraRo
Imports System.Threading.Tasks
Imports BrariNor
Imports ZalvaBex
Public Class frmDespachosConsultaPendientes

    ''' <summary>
    ''' Holds the rows of the last search that returned data, and CalcularTotales reads it. An empty
    ''' search result does not overwrite it.
    ''' </summary>
    Private listaPendites As List(Of DespachoConsultaPendientes)

    ''' <summary>
    ''' These permission flags start as True. Transacciones reads the print, export and ungrouped
    ''' flags, and CargarOficinas passes the all-offices flag to the office query.
    ''' </summary>
    <PermisoSistema(10007)>
    Private PermiteImprimir As Boolean = True

    <PermisoSistema(10008)>
    Private PermiteExportar As Boolean = True

    <PermisoSistema(10009)>
    Private PermiteConsultarTodasOficina As Boolean = True

    <PermisoSistema(10010)>
    Private PermiteConsultarSinAgrupar As Boolean = True
    ''' <summary>
    ''' Set at the end of UserControl_Loaded so the loading sequence runs only once, even if Loaded
    ''' is raised again.
    ''' </summary>
    Private CargForm As Boolean
    ''' <summary>
    ''' Holds the "VE" documents of the working year loaded at startup. It is handed to both detail
    ''' forms, and it stays Nothing if that load failed.
    ''' </summary>
    Private ListaFacturas As List(Of DocumentoInventarioConsulta)
    ''' <summary>
    ''' Starts at 0 until EligeTipoConsulta maps the checked radio button to 1, 2 or 3.
    ''' </summary>
    Private Opcion As Integer
    Private Sub CargarImagenesFormulario()

        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub Transacciones()

        btnImprimir.IsEnabled = PermiteImprimir
        GridDespachosPendientes.MostrarBotonExportar = PermiteExportar

        ' When this flag is off, rbtTodosPendientes is disabled and the query moves to the
        ' grouped option by product (its Checked runs EligeTipoConsulta).
        If Not PermiteConsultarSinAgrupar Then
            rbtTodosPendientes.IsEnabled = False
            rbtPendienteXProd.IsChecked = True
        End If

    End Sub

    ''' <summary>
    ''' Builds the column set for the current Opcion. Product and name always come first and the
    ''' three quantity columns always come last. Opcion 2 adds Bodega, which gives 6 columns. Opcion
    ''' 3 adds third party, document, item, date and Bodega, which gives 11 columns. Opcion 1 gives
    ''' 5.
    ''' </summary>
    Private Sub CargarGrillaListaDespachos()

        Dim lc As New Global.AlbeNor.ListaColumnaGrilla

        ' These are the defaults for the product-based layouts, and they are replaced below only
        ' when Opcion is 3.
        GridDespachosPendientes.Titulo = "Lista Despachos Pendientes | Ordenado por Producto"
        GridDespachosPendientes.ToolTip = "Doble Click para Ver Detalles del Despacho"

        lc.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = 0, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left})
        lc.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Descripción Del Producto", .TipoDato = 0, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        If Opcion = 3 Then
            lc.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Doc. Tercero", .TipoDato = 1, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
            lc.Add(New ColumnaGrilla With {.Dato = "NomTercero", .Titulo = "Nombre Tercero", .TipoDato = 0, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            lc.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = 0, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
            lc.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = 1, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
            lc.Add(New ColumnaGrilla With {.Dato = "FechaFact", .Titulo = "Fecha Doc.", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})

            GridDespachosPendientes.Titulo = "Lista Despachos Pendientes"
            GridDespachosPendientes.ToolTip = "Doble Click para mostrar Despachos del Documento"

        End If
        If Opcion = 3 Or Opcion = 2 Then lc.Add(New ColumnaGrilla With {.Dato = "Bodega", .Titulo = "Bodega", .TipoDato = 1, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        lc.Add(New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Facturado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "CantDesp", .Titulo = "Despachado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lc.Add(New ColumnaGrilla With {.Dato = "CantPend", .Titulo = "Pendiente", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        GridDespachosPendientes.Columnas = lc

    End Sub

    ''' <summary>
    ''' Any option that is neither by product nor by product and warehouse falls through to 3, so
    ''' rbtTodosPendientes selects the per-document query.
    ''' </summary>
    Private Sub EligeTipoConsulta()

        Try
            If rbtPendienteXProd.IsChecked Then
                Opcion = 1
            Else
                If rbtPendienteXProdYBodeg.IsChecked Then
                    Opcion = 2
                Else
                    Opcion = 3
                End If
            End If

            ' The grid and totals are cleared together with the column rebuild, so rows fetched
            ' under one Opcion never appear under another Opcion's columns.
            CargarGrillaListaDespachos()
            GridDespachosPendientes.Datos = Nothing
            lbFacturados.Text = "$0"
            lbDespachados.Text = "$0"
            lbPendientes.Text = "$0"

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds up the three quantities over every row of listaPendites. It is called only right after
    ''' that list is assigned a non-empty result, so it is never null here.
    ''' </summary>
    Private Sub CalcularTotales()

        Dim lbFact As Decimal = 0
        Dim lbDesp As Decimal = 0
        Dim lbPend As Decimal = 0

        lbFact = listaPendites.Sum(Function(p) p.Cantidad)
        lbDesp = listaPendites.Sum(Function(p) p.CantDesp)
        lbPend = listaPendites.Sum(Function(p) p.CantPend)

        ' The "$" is copied as a literal, while the separators follow the current culture. For
        ' example, 1234.5 shows as "$1,234.50" under an English culture.
        lbFacturados.Text = lbFact.ToString("$#,##0.00")
        lbDespachados.Text = lbDesp.ToString("$#,##0.00")
        lbPendientes.Text = lbPend.ToString("$#,##0.00")

    End Sub

    ''' <summary>
    ''' In per-document mode the selected row's Documento opens the dispatch query. In the product
    ''' modes, the selected row's Producto and the office field open the product detail form. Both
    ''' forms receive ListaFacturas.
    ''' </summary>
    Private Sub GridDespachosPendientes_SeleccionaItem(sender As Object, e As EventArgs)

        If Not IsNothing(GridDespachosPendientes.ItemSeleccionado) Then

            Dim dc As DespachoConsultaPendientes = CType(GridDespachosPendientes.ItemSeleccionado, DespachoConsultaPendientes)

            Dim con As String
            ' Read when the row is selected, so it reflects what the office field holds now rather
            ' than the value used for the last search.
            con = txbOficina.ValordelControl

            If Opcion = 3 Then

                PeldenixVentana.Mostrar(New frmDespachoConsultar With {.CodFacturaSelect = dc.Documento, .ListaFacturas = ListaFacturas},
                                     "Consultar Despacho | Despachos del Documento : " & dc.Documento, Me, 550, 900, False, False, 0, SizeToContent.Manual)
            Else
                PeldenixVentana.Mostrar(New frmDespachoVerDetalles With {.Producto = dc.Producto, .IncluyeOficinas = con, .ListaFacturas = ListaFacturas},
                                   "Detalles Documentos por Producto | Documentos Del producto : " & dc.Producto, Me, 540, 900, False, False, 0, SizeToContent.Manual)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter in the office field moves focus to the search button instead of starting the
    ''' search.
    ''' </summary>
    Private Sub txbOficina_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Sub GridDespachosPendientes_PresionaBotonExportar(sender As Object, e As CancelEventArgs)

        GridDespachosPendientes.ExportarExcel("", Nothing)

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Builds a range from January 1 to December 31 of the working date's year. For example, a
    ''' working date of 15 June gives the whole of that year. The call runs off the UI thread, and
    ''' the code after Await assigns to the form.
    ''' </summary>
    Private Async Function CargarFacturas() As Task(Of Boolean)

        Dim fechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        Dim fechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        Dim rta = Await Task.Run(Function() As ValueTuple(Of ApiResponse, List(Of DocumentoInventarioConsulta))
                                     Return ApiFacturacion.GetDocumentosInventarioBusqueda(fechaDesde, fechaHasta, Nothing, "VE", Nothing, Nothing, Nothing, Nothing, Nothing)
                                 End Function)

        If rta.Item1.Resultado = ApiEstado.OK Then
            ListaFacturas = rta.Item2
        Else
            PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto(), "Error Consultando Facturas ", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Returns True even on failure, so the loading sequence continues to the offices.
        Return True

    End Function

    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim rtanew = Await Task.Run(Function() As ValueTuple(Of ApiResponse, List(Of Oficina))
                                        Return BelneLio.ApiGeneral.GetOficinas(0, True, 0, PermiteConsultarTodasOficina)
                                    End Function)

        ' On success the office list becomes the lookup source for txbOficina, which is why
        ' UserControl_Loaded sets the default office only after this call.
        If rtanew.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = rtanew.Item2
        Else
            PeldenixMensaje.Mostrar(rtanew.Item1.DetalleTexto(), "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' An empty office marks the field as an error and stops before any query is made.
    ''' </summary>
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)

        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.TieneErrorControl = True
            Exit Sub
        End If

        ' The office value is converted implicitly to Integer here.
        Dim oficin As Integer = txbOficina.ValordelControl
        Dim conOrdenes As Boolean = chbConsultaConOrdenes.IsChecked.Value

        PeldenixCargando.SetCargando(Me, "Cargando Lista de Despachos...")

        ' The current Opcion is sent along with the office and the orders flag, so the rows match
        ' the columns built for that Opcion.
        Dim trsp = Await Task.Run(Function() As ValueTuple(Of ApiResponse, List(Of DespachoConsultaPendientes))
                                      Return ApiDespacho.GetconsultaDespachosPendientes(Opcion, oficin, conOrdenes)
                                  End Function)

        PeldenixCargando.RemoveCargando(Me)

        If trsp.Item1.Resultado = ApiEstado.OK Then
            ' A successful but empty result clears the grid and shows "$0" in the totals instead
            ' of calling CalcularTotales.
            If trsp.Item2.Count > 0 Then
                listaPendites = trsp.Item2
                GridDespachosPendientes.Datos = listaPendites
                CalcularTotales()
            Else
                GridDespachosPendientes.Datos = Nothing
                lbFacturados.Text = "$0"
                lbDespachados.Text = "$0"
                lbPendientes.Text = "$0"
            End If
        Else
            PeldenixMensaje.Mostrar(trsp.Item1.DetalleTexto(), "Error Consultando Despachos ", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    ''' <summary>
    ''' Prints whatever the grid currently holds. Because EligeTipoConsulta clears Datos whenever
    ''' Opcion changes, the rows passed here were always fetched with the same Opcion given to the
    ''' report.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(GridDespachosPendientes.Datos) Then Exit Sub

        Dim listaRpt As List(Of DespachoConsultaPendientes)
        listaRpt = GridDespachosPendientes.Datos


        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

        Dim xtr = Await Task.Run(Function() As DevExpress.XtraReports.UI.XtraReport
                                     Return ReportControllerDespacho.GetRptListaPendientes(Parametros.GetReportSesion(), listaRpt, Opcion)
                                 End Function)

        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(xtr, Nothing, True)

    End Sub

    ''' <summary>
    ''' The order matters. The facturas and offices load first, then the default office is set and
    ''' rbtTodosPendientes is checked. Transacciones runs last so that, without the ungrouped
    ''' permission, it can override that choice and switch to by-product.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If CargForm Then
            Exit Sub
        End If

        CargarImagenesFormulario()

        PeldenixCargando.SetCargando(Me, "Cargando Lista Facturas...")
        Await CargarFacturas()

        PeldenixCargando.SetText("Cargando Oficinas...", Me)
        Await CargarOficinas()

        PeldenixCargando.RemoveCargando(Me)
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        ' The orders checkbox is disabled here, so searches send whatever value it holds at this
        ' point.
        chbConsultaConOrdenes.IsEnabled = False
        rbtTodosPendientes.IsChecked = True
        Transacciones()
        CargForm = True

    End Sub

End Class
