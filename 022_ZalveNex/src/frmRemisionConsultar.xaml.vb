' A WPF form that queries remissions for the current office over a date range, filtered by client,
' contract, product and a status option, and shows them in a grid with a pending total. On first
' load it builds the grid columns, fills the client and product lookups, subscribes to an
' observable for later lookup refreshes, and defaults the dates to the working month. Leaving the
' client lookup loads that client's contracts. A search runs the API call in the background and
' keeps the rows together with the dates and status it used, which printing reuses. Selecting a
' row fetches the full remission and previews its report.
Imports System.Windows
Imports System.Collections.Generic
Imports DevExpress.Data
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports AlbeNor

Partial Public Class frmRemisionConsultar
    Implements IObserver

#Region "Variables"

    ''' <summary>
    ''' First and last day of the working date's month, fixed at construction and reused as the
    ''' default dates by the first load and by Limpiar.
    ''' </summary>
    Private ReadOnly FechaDesde As Date
    Private ReadOnly FechaHasta As Date
    ''' <summary>
    ''' Copied onto the print button's enabled state by Transacciones once the form has loaded.
    ''' </summary>
    <PermisoSistema(3556)> Private PuedeImprimir As Boolean = True
    ''' <summary>
    ''' Guards UserControl_Loaded so setup, lookup loading and observer attachment happen once even
    ''' if Loaded fires again.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Rows of the last successful search, shared by CalcularTotal and printing; Limpiar replaces
    ''' it with an empty list so printing does nothing until the next search.
    ''' </summary>
    Private ListaConsultaRemisiones As New List(Of ZalvaBex.RemisionesInforme)
    ''' <summary>
    ''' Dates and status of the last successful search, printed with its rows.
    ''' </summary>
    Private FechaDesdeBusqueda As Date
    Private FechaHastaBusqueda As Date
    ''' <summary>
    ''' Starts as "Todas", the same value Buscar uses when no other status option is checked.
    ''' </summary>
    Private TipoBusqueda As String = "Todas"

#End Region

    Public Sub New()
        FechaDesde = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
        ' Adding one month to day 1 and subtracting one day lands on the month's last day whatever
        ' its length, e.g. day 1 of a 30-day month plus one month is day 1 of the next month,
        ' minus one day gives day 30.
        FechaHasta = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

#Region "Métodos Privados"

    Private Sub Transacciones()
        btnImprimir.IsEnabled = PuedeImprimir
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnImprimir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato must match a property name of RemisionesInforme, since the grid is later fed a
    ''' list of those rows and Buscar sorts by two of these fields.
    ''' </summary>
    Private Sub CrearGrillaRemisiones()
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreRemision", .Titulo = "Remisión", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaRemision", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreCliente", .Titulo = "Nombre del Cliente", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreContrato", .Titulo = "Contrato", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ' Pendiente is also the field CalcularTotal sums into the total label.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Pendiente", .Titulo = "Pendiente", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Facturado", .Titulo = "Facturado", .TipoDato = TipoDatoGrilla.Imagen, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "DocAnulado", .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Imagen, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Factura", .Titulo = "Factura", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})

        gridRemisiones.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Resets filters to the month defaults and status Todas, empties the grid and total, and
    ''' disables export; the saved search dates are left as they are but are not used while the list
    ''' is empty.
    ''' </summary>
    Private Sub Limpiar()
        txbCliente.ValordelControl = ""
        txbProducto.ValordelControl = ""
        txbContrato.ValordelControl = ""
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta

        rbtTodas.IsChecked = True
        gridRemisiones.Datos = Nothing
        lbTotalPendiente.Text = "0"
        btnExportar.IsEnabled = False
        ListaConsultaRemisiones = New List(Of ZalvaBex.RemisionesInforme)
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub CalcularTotal()
        If Not IsNothing(ListaConsultaRemisiones) Then
            ' Sums the pending amount of every row, e.g. rows pending 2.5 and 4 give 6.5; the
            ' Decimal is converted implicitly to text for the label.
            Dim ValorTotal As Decimal = ListaConsultaRemisiones.Sum(Function(p) p.Pendiente)
            lbTotalPendiente.Text = ValorTotal
        End If
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Buscar()
    End Sub

    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        ' Enter on the end date only moves focus to the search button; the search still needs a
        ' click.
        If e.Key = Input.Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub

    Private Sub gridRemisiones_SeleccionaItem(sender As Object, e As EventArgs)
        VerDocumento()
    End Sub

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridRemisiones.ExportarExcel("", Nothing)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Metodos Asincronicos"

    Private Async Function CargarClientes() As Task(Of Boolean)
        ' The API call runs on the thread pool; after Await the code resumes on the UI thread, so
        ' the lookup control can be set directly.
        Dim Resultado As (ApiResponse, List(Of BelneLio.ClientesEstabConsulta)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercerosConEstabBD())
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ' An empty result leaves the previous client list in place rather than clearing it.
            If (Resultado.Item2.Count > 0) Then
                txbCliente.ListaDatos = Resultado.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error consultando Clientes", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If

        ' Returns True whether or not the call succeeded; callers only await it for ordering.
        Return True
    End Function

    Private Async Function CargarProductos() As Task(Of Boolean)
        ' Called with every filter argument empty or zero.
        Dim Resultado As (ApiResponse, List(Of ZalvaBex.Producto)) = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing, Nothing))
        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If (Resultado.Item2.Count > 0) Then
                txbProducto.ListaDatos = Resultado.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error consultando Productos", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If

        Return True
    End Function

    Private Async Function CargarContratos(tercero As Long) As Task(Of Boolean)

        Dim Resultado As (ApiResponse, List(Of ZalvaBex.Contratos)) = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetContratos(0, tercero, Nothing, True))

        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If Resultado.Item2.Count > 0 Then
                txbContrato.ListaDatos = Resultado.Item2
            Else
                ' An empty result clears the list so contracts of a previously chosen client are
                ' not offered.
                txbContrato.ListaDatos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error Consultando Contratos", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If

        ' Always True, as with the other loaders.
        Return True
    End Function

    ''' <summary>
    ''' All filter values are read from the controls here on the UI thread before the background
    ''' call, because the lambda must not touch WPF controls; these locals shadow the month-default
    ''' fields.
    ''' </summary>
    Private Async Sub Buscar()
        Dim CodEstablecimiento As Integer = 0
        Dim FechaDesde As Date
        Dim FechaHasta As Date
        Dim Tipo As String = "Todas"
        Dim Tercero As Long = 0
        Dim Contrato As String = ""
        Dim Producto As String = ""

        If Not String.IsNullOrWhiteSpace(txbCliente.ValordelControl) Then
            ' An empty or whitespace client leaves Tercero at 0; otherwise the lookup value is
            ' converted with CLng.
            Tercero = CLng(txbCliente.ValordelControl)
        End If

        ' Options are tested in this order and the first checked one wins; if none of these five
        ' is checked, Tipo stays "Todas".
        If rbtActualizadas.IsChecked Then
            Tipo = "Actualizadas"
        ElseIf rbtAnuladas.IsChecked Then
            Tipo = "Anuladas"
        ElseIf rbtFacturadas.IsChecked Then
            Tipo = "Facturadas"
        ElseIf rbtNoActualizadas.IsChecked Then
            Tipo = "NoActualizadas"
        ElseIf rbtNoFacturadas.IsChecked Then
            Tipo = "NoFacturadas"
        End If

        CodEstablecimiento = Parametros.OficinaIngreso.Codigo
        FechaDesde = txbFechaDesde.ValordelControl
        FechaHasta = txbFechaHasta.ValordelControl

        Contrato = txbContrato.ValordelControl
        Producto = txbProducto.ValordelControl

        PeldenixCargando.SetCargando(Me, "Consultando...")

        Dim Resultado As (ApiResponse, List(Of ZalvaBex.RemisionesInforme)) = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetConsultarRemisiones(CodEstablecimiento, FechaDesde, FechaHasta, Tipo, Tercero, Contrato, Producto))

        ' The overlay is removed before the result is examined, so it also goes away on the error
        ' path.
        PeldenixCargando.RemoveCargando(Me)

        If Resultado.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ListaConsultaRemisiones = Resultado.Item2
            ' The dates and status are saved only on success, so printing always describes the
            ' rows it prints.
            FechaDesdeBusqueda = FechaDesde
            FechaHastaBusqueda = FechaHasta
            TipoBusqueda = Tipo
            If ListaConsultaRemisiones.Count > 0 Then
                gridRemisiones.Datos = ListaConsultaRemisiones

                gridRemisiones.grid.SortBy("FechaRemision")
                gridRemisiones.grid.SortBy("NombreRemision")

                CalcularTotal()
                btnExportar.IsEnabled = True
            Else
                ' An empty result also empties ListaConsultaRemisiones, so the print button has
                ' nothing to print.
                gridRemisiones.Datos = Nothing
                lbTotalPendiente.Text = "0"
                btnExportar.IsEnabled = False
            End If
        Else
            ' On failure the previous rows and saved search values are kept, so the grid and
            ' printing still reflect the last successful search.
            PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto, "Error Consultando Remisiones", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If


    End Sub

    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing is printed without results. The list, dates and status all come from the last
        ' search, so dates edited since then do not reach the report without a new query.
        If ListaConsultaRemisiones.Count > 0 Then

            Dim FechaDesde As Date = FechaDesdeBusqueda
            Dim FechaHasta As Date = FechaHastaBusqueda
            Dim Tipo As String = TipoBusqueda

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

            ' Report building runs off the UI thread using the saved list and search values.
            Dim rpt As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() MelnoLia.ReportControllerFacturacion.GetRptInformeRemisiones(Parametros.GetReportSesion(), ListaConsultaRemisiones, FechaDesde, FechaHasta, Tipo))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        End If
    End Sub

    Private Async Sub VerDocumento()
        ' Nothing is done when no row is selected.
        Dim Documento As ZalvaBex.RemisionesInforme = gridRemisiones.ItemSeleccionado
        If Not IsNothing(Documento) Then

            PeldenixCargando.SetCargando(Me, "Consultando Documento...")

            ' First stage: the full remission is fetched by the row's Remision value; the report
            ' is built only if this succeeds.
            Dim ReporteDoc As (ApiResponse, ZalvaBex.RemisionConsulta) = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetRemisionPorSecuencial(Documento.Remision, Nothing))

            PeldenixCargando.RemoveCargando(Me)

            If ReporteDoc.Item1.Resultado = VelraRo.ApiEstado.OK Then

                ' Second stage, with its own overlay, so each step shows its own message.
                PeldenixCargando.SetCargando(Me, "Generando Reporte...")

                Dim Rpt As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() MelnoLia.ReportControllerFacturacion.GetRptRemision(ReporteDoc.Item2, Parametros.GetReportSesion()))

                PeldenixCargando.RemoveCargando(Me)

                ' The preview title combines a fixed prefix with the row's remission name.
                PeldenixRptVisualizar.PrevisualizarReporte(Rpt, "Documento " & Documento.NombreRemision, True)
            Else
                PeldenixMensaje.Mostrar(ReporteDoc.Item1.DetalleTexto, "Error Generando Reporte", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If

        End If
    End Sub

    Private Async Sub txbCliente_SaleControl(sender As Object, e As EventArgs)
        ' Without a selected client the contract list stays as it was.
        Dim ClienteSeleccionado As BelneLio.ClientesEstabConsulta = txbCliente.ItemSeleccionado
        If Not IsNothing(ClienteSeleccionado) Then
            ' The selected client's Identificacion is passed as the tercero filter for contracts.
            Await CargarContratos(ClienteSeleccionado.Identificacion)
        End If
    End Sub


#End Region

#Region "Observer"

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Setup order: images and grid columns, then clients and products loaded one after the
        ' other under a single overlay whose text is changed in between, then observer attachment,
        ' default filters, and print permission.
        If cargoForm = False Then
            CargarImagenesFormulario()
            CrearGrillaRemisiones()

            PeldenixCargando.SetCargando(Me, "Cargando Clientes...")
            Await CargarClientes()

            PeldenixCargando.SetText("Cargando Productos...", Me)
            Await CargarProductos()

            PeldenixCargando.RemoveCargando(Me)

            ' Attaching only after the initial loads means refresh events are handled only once
            ' the lookups have been filled the first time.
            VelraRo.Observable.Attach(Me)

            rbtTodas.IsChecked = True

            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta

            btnExportar.IsEnabled = False

            Transacciones()

            ' Focus starts on the client lookup, the first filter.
            txbCliente.Enfocar()

            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the product or client lookup when another part of the program publishes the matching
    ''' event; any other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case VelraRo.TiposEventosObservables.ActualizarProductos
                Await CargarProductos()
            Case VelraRo.TiposEventosObservables.ActualizarTerceros
                Await CargarClientes()

        End Select

    End Sub

#End Region

End Class
