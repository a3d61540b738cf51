' A WPF user control that lists individualized products for one office, filtered by status and
' product, and lets the user print them, export them or open a row's movements. On first load it
' fills the office and product pickers from the API, then attaches to the observable so that later
' parameter or product-list events reload those pickers. Buscar queries the API with the chosen
' office, status and product, keeps the returned rows and the filters it used, and enables
' printing and export only when rows came back. Printing builds the report from those stored rows
' on a worker thread, and selecting a grid row opens a movements query for that product, warehouse
' and office.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmProductoIndividualizadoInforme
    Implements IObserver

#Region "Atributos"

    ''' <summary>
    ''' Set at the end of UserControl_Loaded so that later Loaded events skip the setup; without it
    ''' the images, columns and picker loads would run again and Observable.Attach would be called
    ''' again for the same instance.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Rows from the last successful search, still Nothing before any search. Printing reads them,
    ''' and the grid is bound to them when they are not empty.
    ''' </summary>
    Private ListaProductosInd As List(Of ProductoIndividualizadoInforme)
    ''' <summary>
    ''' Status and product filters of the last successful search, used for the printed report labels.
    ''' </summary>
    Private EstadoBusqueda As String = "Todas"
    Private ProductoBusqueda As String = ""

#End Region

#Region "Inicialización"

    Private Sub CargarImagenesFormulario()

        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each Dato names a ProductoIndividualizadoInforme property for its column, matching the
    ''' Codigo, Bodega and CodOficina properties read from the selected item when a row is picked.
    ''' </summary>
    Private Sub CrearGrillaProductos()

        gridProductos.Columnas = New ListaColumnaGrilla() From {
            New ColumnaGrilla With {
                .Dato = "Secuencial",
                .Titulo = "Sec",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Codigo",
                .Titulo = "Codigo",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Referencia",
                .Titulo = "Referencia",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Nombre",
                .Titulo = "Nombre del Producto",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            },
            New ColumnaGrilla With {
                .Dato = "CodOficina",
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
                .Dato = "Estado",
                .Titulo = "Est",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "FechaEntra",
                .Titulo = "Fecha Entra",
                .TipoDato = TipoDatoGrilla.Fecha,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "FechaSale",
                .Titulo = "Fecha Sale",
                .TipoDato = TipoDatoGrilla.Fecha,
                .AlineacionHeader = HorizontalAlignment.Center
            },
            New ColumnaGrilla With {
                .Dato = "Datos",
                .Titulo = "Datos",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
            }
        }

    End Sub

#End Region

#Region "Eventos"

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports whatever the grid currently holds. The button is enabled only after a search has
        ' returned rows.
        gridProductos.ExportarExcel("", Nothing)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' An office box left blank reverts to the session's login office, so the CInt conversion in
    ''' Buscar and in printing always gets a code.
    ''' </summary>
    Private Sub txbOficina_SaleControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If

    End Sub

    Private Sub txbProducto_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then

            ' Enter only moves focus to the search button and does not start the search.
            Helpers.EnfocarControlAsync(btnBuscar)

        End If

    End Sub

    Private Sub gridProductos_SeleccionaItem(sender As Object, e As EventArgs)

        Dim proditem = CType(gridProductos.ItemSeleccionado, ProductoIndividualizadoInforme)

        ' The movements query always spans the whole calendar year of the working date: a working
        ' date in year Y gives January 1 to December 31 of Y.
        Dim fechadesde = New Date(Parametros.FechaTrabajo.Year, 1, 1)
        Dim fechahasta = New Date(Parametros.FechaTrabajo.Year, 12, 31)

        ' CType of Nothing yields Nothing, so when no item is selected no window opens.
        If Not IsNothing(proditem) Then

            Dim opciones As New OpcionesConsultaMovimientos With {
                .FechaDesde = fechadesde,
                .FechaHasta = fechahasta,
                .Producto = proditem.Codigo,
                .Bodega = proditem.Bodega,
                .Oficina = proditem.CodOficina,
                .TipoDocumento = ""
            }

            Dim frmConsultaMovimiento As New frmConsultaMovimientosVentas With {
                    .OpcionesConsulta = opciones,
                    .DevolverSeleccionado = False
                }

            PeldenixVentana.Mostrar(frmConsultaMovimiento, "Consulta Movimientos", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        End If

    End Sub

#End Region

#Region "Visualización Informe"

    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)

        Dim oficina As Integer = 0
        Dim producto As String = ""
        Dim estado As String = ""

        oficina = CInt(txbOficina.ValordelControl)
        producto = ProductoBusqueda

        If EstadoBusqueda = "Vigentes" Then
            estado = "Vigentes"
        ElseIf EstadoBusqueda = "Ingresados" Then
            estado = "Ingresados"
        ElseIf EstadoBusqueda = "Facturados" Then
            estado = "Facturados"
        ElseIf EstadoBusqueda = "EnTransito" Then
            estado = "En Transito"
        ElseIf EstadoBusqueda = "VigenteEnTransito" Then
            estado = "Vigentes y En Transito"
        Else
            estado = "TODOS"
        End If

        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        PeldenixCargando.SetCargando(Me, "Cargando Reporte...")

        ' The report is built from ListaProductosInd, the rows of the last successful search, not
        ' from a new query with the current filters. estado and producto come from the filters of
        ' that same search.
        rpt = Await Task.Run(Function() ReportControllerFacturacion.GetRptInformeProductoIndividualizado(Parametros.GetReportSesion(), ListaProductosInd, estado, producto))

        ' The loading overlay is removed only after the preview call returns.
        PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)

        PeldenixCargando.RemoveCargando(Me)

    End Sub

#End Region

#Region "Carga de Datos"

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If CargoForm = True Then Return

        CargarImagenesFormulario()

        CrearGrillaProductos()

        'obtener la lista de oficinas y productos
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")

        ' Offices are loaded before products, one after the other, and the overlay text is changed
        ' in between.
        Await CargarOficinas()

        PeldenixCargando.SetText("Cargando Productos...", Me)

        Await CargarProductos()

        PeldenixCargando.RemoveCargando(Me)

        ' Attached only after both pickers are filled, so observable events cannot reload a picker
        ' during the first load.
        Observable.Attach(Me)

        rbtTodos.IsChecked = True
        ' Print and export stay disabled until a search returns at least one row.
        btnImprimir.IsEnabled = False
        btnExportar.IsEnabled = False

        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbOficina.Enfocar()

        CargoForm = True

    End Sub

    ''' <summary>
    ''' Reloads only the picker that the event concerns. As an Async Sub, it returns to the
    ''' observable at the first Await, before the reload finishes.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento

            Case TiposEventosObservables.Parametros

                Await CargarOficinas()

            Case TiposEventosObservables.ActualizarProductos

                Await CargarProductos()

        End Select

    End Sub

    ''' <summary>
    ''' The API call runs on a worker thread, and the picker is assigned after the Await. The
    ''' function returns True even on failure, which only shows a message and keeps the previous
    ''' office list.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim ofinfo = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, True))

        If ofinfo.Item1.Resultado = ApiEstado.OK Then

            txbOficina.ListaDatos = ofinfo.Item2

        Else

            PeldenixMensaje.Mostrar(ofinfo.Item1.DetalleTexto(), "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True

    End Function

    Private Async Function CargarProductos() As Task(Of Boolean)

        Dim prodinfo = Await Task.Run(Function() ApiFacturacion.GetProductos(Nothing, True, "P", Nothing, 0, 0, 0, 1, True, Nothing, Nothing))

        If prodinfo.Item1.Resultado = ApiEstado.OK Then

            ' An OK result with an empty list leaves the previous product list in place instead of
            ' clearing it.
            If prodinfo.Item2.Count > 0 Then

                txbProducto.ListaDatos = prodinfo.Item2

            End If

        Else

            PeldenixMensaje.Mostrar(prodinfo.Item1.DetalleTexto(), "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True

    End Function

#End Region

#Region "Funciones Temporales"

    ''' <summary>
    ''' Reads the filters, runs the query off the UI thread, and on success replaces the stored rows
    ''' and filters that printing and the grid use.
    ''' </summary>
    Private Async Sub Buscar()

        Dim oficina As Integer = 0
        ' "Todas" stays as the status when no other status option is checked, which is the case
        ' when rbtTodos is selected.
        Dim estado As String = "Todas"
        Dim producto As String = ""

        oficina = CInt(txbOficina.ValordelControl)
        producto = txbProducto.ValordelControl

        If rbtVigentes.IsChecked Then
            estado = "Vigentes"
        ElseIf rbtIngresados.IsChecked Then
            estado = "Ingresados"
        ElseIf rbtFacturados.IsChecked Then
            estado = "Facturados"
        ElseIf rbtEnTransito.IsChecked Then
            estado = "EnTransito"
        ElseIf rbtVigentesEnTransito.IsChecked Then
            estado = "VigenteEnTransito"
        End If

        PeldenixCargando.SetCargando(Me, "Consultando...")

        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetInformeProductoIndividualizado(oficina, estado, producto))

        ' The overlay is removed before the result is checked, so an error message is never
        ' covered by it.
        PeldenixCargando.RemoveCargando(Me)

        ' When the query fails, the earlier rows, filters and button states are kept, so printing
        ' still shows the previous search.
        If respuesta.Item1.Resultado = ApiEstado.OK Then

            ListaProductosInd = respuesta.Item2
            ' The filters are stored only together with the rows they produced, so the printed
            ' labels always describe the printed data.
            EstadoBusqueda = estado
            ProductoBusqueda = producto

            If ListaProductosInd.Count > 0 Then

                gridProductos.Datos = ListaProductosInd

                btnImprimir.IsEnabled = True
                btnExportar.IsEnabled = True

            Else

                ' An empty result clears the grid and disables print and export, while
                ' ListaProductosInd keeps the empty list.
                gridProductos.Datos = Nothing
                btnImprimir.IsEnabled = False
                btnExportar.IsEnabled = False

            End If

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error Consultando Productos Individualizados", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

    End Sub

#End Region

End Class
