' A WPF screen that lists product sales and returns by invoice for one office, a date range and
' optional product, category and brand filters, and shows the rows in a grid. When the control
' loads, it builds the grid columns, sets the dates to the working month and fills the office,
' product, category and brand pick lists one after another. It then registers as an observer so
' that later refresh events reload those lists. Buscar reads the filters and calls the sales query
' on a worker thread. Selecting a grid row fetches the full document and opens a preview of its
' invoice report.
Imports System.ComponentModel
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Implements IObserver so that UpdateFromObservable can reload the pick lists when Observable
''' raises refresh events; the control attaches only once, at the end of its first load.
''' </summary>
Public Class frmVentasProductosFactura
    Implements IObserver

#Region " Atributos "

    '-- Variables Globales para los Datos

    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' First day of the working month, plus one month, minus one day, gives the last day of that
    ''' month: for example day 30 for a 30-day month and day 29 for February in a leap year. Both
    ''' dates are set when the control is built, so they follow Parametros.FechaTrabajo as it is at
    ''' that moment.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)

    ''' <summary>
    ''' WPF raises Loaded each time the control re-enters the visual tree; this flag lets the setup
    ''' in UserControl_Loaded, including Observable.Attach, finish only once. It becomes True only
    ''' after every await in that setup.
    ''' </summary>
    Private CargoForm As Boolean

#End Region

#Region " Metodos Generales "

    '19/02/2021
    Private Sub CargarImagenesFormulario()

        '-- Imagenes de Botones de Barra Herramientas

        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Defines the result grid: Dato names the field read from each row, Titulo is the header text,
    ''' and TipoDato and the alignments control how the value is shown. Called once from the first
    ''' Loaded.
    ''' </summary>
    Private Sub CrearGrillaVentas()

        Dim ColumnasDetalle As New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                .Dato = "Vendedor",
                .Titulo = "Vend",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "NitVendedor",
                .Titulo = "Nit Vendedor",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "NomVendedor",
                .Titulo = "Nombre del Vendedor",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            },
            New ColumnaGrilla With {
                .Dato = "Producto",
                .Titulo = "Producto",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "NombreProducto",
                .Titulo = "Descripcion Producto",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Cliente",
                .Titulo = "Cliente",
                .TipoDato = TipoDatoGrilla.Numero,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "NombreTercero",
                .Titulo = "Nombre del Cliente",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Direccion",
                .Titulo = "Direccion Cliente",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Municipio",
                .Titulo = "Municipio",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Fecha",
                .Titulo = "Fecha",
                .TipoDato = TipoDatoGrilla.Fecha,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Hora",
                .Titulo = "Hora",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Oficina",
                .Titulo = "Ofi",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Bodega",
                .Titulo = "Bod",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Comprobante",
                .Titulo = "Comprobante",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Factura",
                .Titulo = "Factura",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "PrecioVenta",
                .Titulo = "Precio",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "Descuento",
                .Titulo = "Descto",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "ValorUnidad",
                .Titulo = "Val Unidad",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "CantPres",
                .Titulo = "Cant",
                .TipoDato = TipoDatoGrilla.Booleano,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Presenta",
                .Titulo = "Presenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "UnidPres",
                .Titulo = "Unid Pres",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Cantidad",
                .Titulo = "Cant Total",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "ValorTotal",
                .Titulo = "Val Total",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "Promocion",
                .Titulo = "Promocion",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "PorcPromo",
                .Titulo = "%Promo",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Costo",
                .Titulo = "Costo",
                .TipoDato = TipoDatoGrilla.Moneda,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Right
            },
            New ColumnaGrilla With {
                .Dato = "TipoDoc",
                .Titulo = "Tipo",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            }
        }

        gridVentas.Columnas = ColumnasDetalle

    End Sub

    ''' <summary>
    ''' Handles the grid's own export button by passing the export straight to the grid's Excel
    ''' export.
    ''' </summary>
    Private Sub gridVentas_PresionaBotonExportar(sender As Object, e As CancelEventArgs)

        gridVentas.ExportarExcel("", Nothing)

    End Sub

    ''' <summary>
    ''' Resets only the product, category and brand filters and empties the grid; the office, dates
    ''' and Ventas/Devoluciones choices stay as they are for the next search.
    ''' </summary>
    Private Sub Limpiar()

        txbProductoDesde.ValordelControl = Nothing
        txbProductoHasta.ValordelControl = Nothing
        txbCategoriaDesde.ValordelControl = Nothing
        txbCategoriaHasta.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing

        '-- Limpiar Grillas
        gridVentas.Datos = Nothing

    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        Limpiar()

    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)

        Buscar()

    End Sub

    ''' <summary>
    ''' Enter in the last filter moves focus to the search button instead of searching at once, so
    ''' the user still confirms with the button.
    ''' </summary>
    Private Sub txbMarca_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then

            Helpers.EnfocarControlAsync(btnBuscar)

        End If

    End Sub

    ''' <summary>
    ''' Clearing the lower product bound also clears the upper one, so a range never has only an
    ''' upper bound.
    ''' </summary>
    Private Sub txbProductoDesde_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
            txbProductoHasta.ValordelControl = Nothing
        End If

    End Sub

    ''' <summary>
    ''' An empty upper bound copies the lower one to search a single product. An upper bound below
    ''' the lower is raised to match it. This check compares the values as they are, while the
    ''' category check uses Val.
    ''' </summary>
    Private Sub txbProductoHasta_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbProductoHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbProductoDesde.ValordelControl) Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        Else
            If txbProductoHasta.ValordelControl < txbProductoDesde.ValordelControl Then
                txbProductoHasta.ValordelControl = txbProductoDesde.ValordelControl
            End If
        End If

    End Sub

    Private Sub txbCategoriaDesde_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
            txbCategoriaHasta.ValordelControl = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The same range rule as for products, but compared numerically through Val: with a lower
    ''' bound of "9" and an upper of "10", Val gives 10 ≥ 9, so the upper bound is kept.
    ''' </summary>
    Private Sub txbCategoriaHasta_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
                txbCategoriaHasta.ValordelControl = txbCategoriaDesde.ValordelControl
            End If
        Else
            If Val(txbCategoriaHasta.ValordelControl) < Val(txbCategoriaDesde.ValordelControl) Then
                txbCategoriaHasta.ValordelControl = txbCategoriaDesde.ValordelControl
            End If
        End If

    End Sub

    ''' <summary>
    ''' This handler and chbDevoluciones_Unchecked keep at least one type checked. If Ventas is
    ''' unchecked while Devoluciones is already off, Devoluciones is turned back on, so the query
    ''' always asks for sales, returns or both.
    ''' </summary>
    Private Sub chbVentas_Unchecked(sender As Object, e As RoutedEventArgs)

        If Not chbDevoluciones.IsChecked Then
            chbDevoluciones.IsChecked = True
        End If

    End Sub

    Private Sub chbDevoluciones_Unchecked(sender As Object, e As RoutedEventArgs)

        If Not chbVentas.IsChecked Then
            chbVentas.IsChecked = True
        End If

    End Sub

    ''' <summary>
    ''' Closes the screen through the shared window helper.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    ''' <summary>
    ''' Fills both category range controls from one API call. An empty result leaves any earlier
    ''' list in place, and an error is only shown to the user. The function returns True in every
    ''' case, so callers await it only for ordering.
    ''' </summary>
    Private Async Function CargarCategorias() As Task(Of Boolean)

        ' Task.Run keeps the API call off the UI thread. Await resumes on the UI thread, so the
        ' ListaDatos assignments below run where WPF controls may be changed.
        Dim ResultadoAPI = Await Task.Run(Function() ApiFacturacion.GetCategorias(Nothing, Nothing))

        '-- Validar la COnsulta
        If ResultadoAPI.Item1.Resultado = ApiEstado.Ok Then
            If ResultadoAPI.Item2.Count > 0 Then
                txbCategoriaDesde.ListaDatos = ResultadoAPI.Item2
                txbCategoriaHasta.ListaDatos = ResultadoAPI.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ResultadoAPI.Item1.DetalleTexto, "Error consultando Categorias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same pattern as CargarCategorias, for the single brand control.
    ''' </summary>
    Private Async Function CargarMarcas() As Task(Of Boolean)

        Dim ResultadoAPI = Await Task.Run(Function() ApiFacturacion.GetMarcas(Nothing, Nothing))

        '-- Validar la COnsulta
        If ResultadoAPI.Item1.Resultado = ApiEstado.Ok Then
            If ResultadoAPI.Item2.Count > 0 Then
                txbMarca.ListaDatos = ResultadoAPI.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ResultadoAPI.Item1.DetalleTexto, "Error consultando Marcas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Only the office is required. Empty category and brand filters are sent as 0, and the product
    ''' bounds are sent as the raw control text.
    ''' </summary>
    Private Async Sub Buscar()

        Dim ProductoDesde As String = txbProductoDesde.ValordelControl
        Dim ProductoHasta As String = txbProductoHasta.ValordelControl

        '-- Buscar los Datos
        Dim _FechaDesde As Date = CDate(txbFechaDesde.ValordelControl)
        Dim _FechaHasta As Date = CDate(txbFechaHasta.ValordelControl)

        ' Thanks to the Unchecked handlers, at least one of these two flags is normally True.
        Dim AgregaVentas As Boolean = chbVentas.IsChecked
        Dim AgregaDevoluciones As Boolean = chbDevoluciones.IsChecked.GetValueOrDefault()

        Dim OficinaID = 0
        Dim CategoriaDesdeID = 0
        Dim CategoriaHastaID = 0
        Dim MarcaID = 0

        '-- Hay Errores 
        Dim MostrarError As Boolean = False

        '-- Validar Oficinas
        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            OficinaID = CInt(txbOficina.ValordelControl)
        Else
            ' Marks the office control in error and lets the other filters still be read before
            ' the method returns.
            txbOficina.TieneErrorControl = True
            MostrarError = True
        End If

        '-- Validar Categorias
        If Not String.IsNullOrWhiteSpace(txbCategoriaDesde.ValordelControl) Then
            CategoriaDesdeID = CInt(txbCategoriaDesde.ValordelControl)
        End If

        If Not String.IsNullOrWhiteSpace(txbCategoriaHasta.ValordelControl) Then
            CategoriaHastaID = CInt(txbCategoriaHasta.ValordelControl)
        End If

        '-- Validar Marca
        If Not String.IsNullOrWhiteSpace(txbMarca.ValordelControl) Then
            MarcaID = CInt(txbMarca.ValordelControl)
        End If

        '-- Mostrar Error
        If MostrarError Then
            ' Returns before the loading indicator is set, so there is no indicator to remove on
            ' this path.
            Return
        End If

        '-- Hay que Cargar los datos
        PeldenixCargando.SetCargando(Me, "Cargando Ventas de Productos...")

        ' The lambda captures only the locals read above, not the controls, because it runs on a
        ' pool thread where WPF controls must not be touched.
        Dim ResultadoAPI = Await Task.Run(Function() ApiFacturacion.GetVentasProductosFactura(OficinaID, _FechaDesde, _FechaHasta, AgregaVentas, AgregaDevoluciones, ProductoDesde, ProductoHasta, CategoriaDesdeID, CategoriaHastaID, MarcaID))

        ' The indicator is removed before the result is checked, so it goes away on success and on
        ' error alike.
        PeldenixCargando.RemoveCargando(Me)

        If ResultadoAPI.Item1.Resultado = ApiEstado.Ok Then
            If ResultadoAPI.Item2.Count > 0 Then
                ' A successful but empty result clears the grid instead of leaving old rows. On an
                ' API error the previous rows stay in place.
                gridVentas.Datos = ResultadoAPI.Item2
            Else
                gridVentas.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ResultadoAPI.Item1.DetalleTexto, "Error cargando Ventas de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    ''' <summary>
    ''' Only a non-null selection is handled. The grid row lacks the full document, so it is fetched
    ''' by Secuencial before the report is built. Each of the two steps shows its own loading
    ''' message.
    ''' </summary>
    Private Async Sub gridVentas_SeleccionaItem(sender As Object, e As EventArgs)

        Dim DocumentoSeleccionado As VentasProductosFactura = gridVentas.ItemSeleccionado
        If Not IsNothing(DocumentoSeleccionado) Then
            '-- Hay que agarrar el encabezado del pedido para generar al Reporte
            PeldenixCargando.SetCargando(Me, "Consultando Documento...")

            ' Only the row's Secuencial identifies the document; the other arguments are passed as
            ' empty string, 0 and Nothing.
            Dim ResultadoApiDocumento = Await Task.Run(Function() ApiFacturacion.GetDocumentoPorSecuencial(DocumentoSeleccionado.Secuencial, "", 0, Nothing))

            '-- Validar Resultado
            PeldenixCargando.RemoveCargando(Me)
            If ResultadoApiDocumento.Item1.Resultado = ApiEstado.Ok Then
                PeldenixCargando.SetCargando(Me, "Generando Reporte...")

                ' The report is built on a pool thread. The document returned by the first call
                ' and the session report settings are passed in, and the last argument is False.
                Dim RptDocumento As XtraReport = Await Task.Run(Function() ReportControllerFacturacion.GetRptFacturaDeVentas(ResultadoApiDocumento.Item2, Parametros.GetReportSesion, False))

                PeldenixCargando.RemoveCargando(Me)

                ' The preview title is built from the row's Factura value.
                Call PeldenixRptVisualizar.PrevisualizarReporte(RptDocumento, "Documento " & DocumentoSeleccionado.Factura, True)
            Else
                ' No report is built when the document query fails; the loading indicator was
                ' already removed above.
                PeldenixMensaje.Mostrar(ResultadoApiDocumento.Item1.DetalleTexto, "Error Generando Reporte", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If

    End Sub

#End Region

#Region " Implementacion Interface IObserver "

    ''' <summary>
    ''' First-load sequence: images, grid columns and default dates, then the lookups in turn under
    ''' one loading indicator whose text changes with SetText. Offices load first because the
    ''' default office can only be chosen after the list exists.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not CargoForm Then
            CargarImagenesFormulario()

            '-- Crear las Grillas
            CrearGrillaVentas()

            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta

            '-- Cargar las Oficinas de la Empresa
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")

            Await CargarOficinas()

            ' The default office is the login office's code, given as text to match the control's
            ' value.
            txbOficina.ValordelControl = CStr(Parametros.OficinaIngreso.Codigo)

            PeldenixCargando.SetText("Cargando Productos...", Me)

            Await CargarProductos()

            PeldenixCargando.SetText("Cargando Categorias...", Me)

            Await CargarCategorias()

            PeldenixCargando.SetText("Cargando Marcas...", Me)

            Await CargarMarcas()

            PeldenixCargando.RemoveCargando(Me)
            ' Registered only after the initial lists are filled, so refresh events arrive for a
            ' control whose lists already exist.
            Observable.Attach(Me)

            ' Sales are checked by default, which meets the rule that at least one type is
            ' selected.
            chbVentas.IsChecked = True
            txbProductoDesde.Enfocar()

            CargoForm = True
        End If

    End Sub

    ''' <summary>
    ''' Maps each refresh event to the loader for its list and ignores every other event type. It is
    ''' Async Sub because the interface method is a Sub. These reloads show no loading indicator.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await Me.CargarOficinas
            Case TiposEventosObservables.ActualizarProductos
                Await Me.CargarProductos
            Case TiposEventosObservables.ActualizarCategorias
                Await Me.CargarCategorias
            Case TiposEventosObservables.ActualizarMarcas
                Await Me.CargarMarcas
        End Select

    End Sub

#End Region

#Region "Metodos de Apoyo"

    ''' <summary>
    ''' Unlike the other loaders, a successful call assigns the office list even when it is empty.
    ''' The call's arguments are passed exactly as they appear.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim ResultadoAPI = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))

        '-- Validar la Consulta
        If ResultadoAPI.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = ResultadoAPI.Item2
        Else
            PeldenixMensaje.Mostrar(ResultadoAPI.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Fills both product range controls from one call with every filter left empty or 0. As with
    ''' categories, an empty result keeps the earlier list, and the function always returns True.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)

        Dim ResultadoAPI = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))

        '-- Validar la Consulta
        If ResultadoAPI.Item1.Resultado = ApiEstado.Ok Then
            If ResultadoAPI.Item2.Count > 0 Then
                txbProductoDesde.ListaDatos = ResultadoAPI.Item2
                txbProductoHasta.ListaDatos = ResultadoAPI.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(ResultadoAPI.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

#End Region

End Class
