' Daily sales report screen: the user filters by date range, office, one or more sellers and a
' cost centre, and the control loads the matching per-product sales rows into a grid. On first
' load it sets up the icons and grid columns, defaults the dates to the working month, and fills
' the office, cost-centre and seller lists one after another under a loading overlay. After that
' it registers as an observer so those lists can be refreshed later. A successful search saves its
' filter values in fields, and printing reuses them with the seller string to fetch several
' summaries and preview one combined report. Selecting a grid row opens the movements query for
' that row's product and document type.
Imports BelneLio
Imports BelneLio.ApiGeneral
Imports System.Threading.Tasks
Imports DevExpress.XtraPrinting
Imports RenraVik
Imports ZalvaBex
Imports VelraRo.Seguridad
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Documents
Imports System.Windows.Ink
Imports System.Windows.Input
Imports System.Windows.Markup
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports VelraRo.ApiClient


Public Class frmInformeDiarioVentas
    Implements IObserver


    ''' <summary>
    ''' First day of the working month; for a working date of 17 March this gives 1 March.
    ''' </summary>
    Private ReadOnly FechaDesde As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' The working date rebuilt from year, month and day only, so it carries no time of day.
    ''' </summary>
    Private ReadOnly FechaHasta As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so the Count check in BtnImprimir_Click works
    ''' before any search has run.
    ''' </summary>
    Private listaInformeDiarioVentas As List(Of InformeDiarioVentas) = New List(Of InformeDiarioVentas)
    ''' <summary>
    ''' Set at the end of UserControl_Loaded. It keeps a repeated Loaded event from reloading the
    ''' lists and attaching the observer a second time.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Comma-joined seller codes. It is rebuilt at the start of every search click, before the API
    ''' call, and stays empty when no seller is selected.
    ''' </summary>
    Private CadenaVendedores As String = ""
    ''' <summary>
    ''' Dates, office and cost centre of the last successful search. The print queries use these
    ''' so the voucher matches the loaded detail list.
    ''' </summary>
    Private FechaDesdeConsulta As Object
    Private FechaHastaConsulta As Object
    Private OficinaConsulta As Oficina
    Private IdCentrocostoConsulta As Object

#Region "Funciones y Procedimientos del Formulario"

    ''' <summary>
    ''' Icons are pack URIs that point into the AlbeNor assembly's resources, so that assembly must
    ''' be present at run time.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each Dato must match a property name on InformeDiarioVentas. Only Nombre is auto-width, and
    ''' amount columns are right-aligned as currency.
    ''' </summary>
    Private Sub CrearGrillaInformeVentas()
        Dim ListaColumnasInformeVentas As ListaColumnaGrilla
        ListaColumnasInformeVentas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "TipodeIva", .Titulo = "Tipo de Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "PorcIva", .Titulo = "% Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorVenta", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Valor IVA", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "ValorImp", .Titulo = "Valor IMP", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "Descuento", .Titulo = "Descuento", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
            New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
            }
        ' The grid builds its columns when this list is assigned, so this must run before any data
        ' is bound.
        gridInformeVentas.Columnas = ListaColumnasInformeVentas
    End Sub

    ''' <summary>
    ''' Last step of the Enter-key chain (FechaHasta, Oficina, Vendedor, CentroCosto, then Buscar).
    ''' It only moves focus; it does not start the search.
    ''' </summary>
    Private Sub cbxCentroCosto_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnBuscar)
        End If
    End Sub


    ''' <summary>
    ''' Builds the query from the dates currently typed in the filter boxes, not from the stored
    ''' search dates. A date edited after searching therefore changes the movements shown.
    ''' </summary>
    Private Sub GridInformeVentas_SeleccionaItem(sender As Object, e As EventArgs)
        Dim InformeDiarioVentas = DirectCast(gridInformeVentas.ItemSeleccionado, InformeDiarioVentas)
        Dim FechaDesde = txbFechaDesde.ValordelControl
        Dim FechaHasta = txbFechaHasta.ValordelControl

        ' Product, document type and voucher type come from the selected row, so the movements
        ' form is narrowed to exactly that grid line.
        Dim OpcionesConsulta = New OpcionesConsultaMovimientos() With _
            {
                .FechaDesde = FechaDesde,
                .FechaHasta = FechaHasta,
                .Producto = InformeDiarioVentas.Producto,
                .TipoDocumento = InformeDiarioVentas.TipoDocumento,
                .TipoComp = InformeDiarioVentas.TipoComp,
                .IdTipoComp = InformeDiarioVentas.IdTipoComp
            }

        ' DevolverSeleccionado is set to False, and the form is opened through PeldenixVentana
        ' with this control as origin.
        Dim frmConsultaMovimientosVentas As New frmConsultaMovimientosVentas() With {.OpcionesConsulta = OpcionesConsulta, .DevolverSeleccionado = False}
        Dim origen As Object = Me
        PeldenixVentana.Mostrar(frmConsultaMovimientosVentas, "Consulta Movimientos", origen)

    End Sub


    ''' <summary>
    ''' Resets the filters to their defaults and empties the grid. It leaves the *Consulta fields
    ''' and the print button state untouched.
    ''' </summary>
    Private Sub Limpiar()
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        CbxOficina.ValordelControl = 0
        CbxVendedor.EditValue = Nothing
        cbxCentroCosto.ValordelControl = 0
        chbMaquinaFacturadora.IsChecked = False
        ' Default report title. The print step reads this box at print time, so the user can
        ' overwrite it before printing.
        txbTitulo.ValordelControl = "COMPROBANTE INFORME DIARIO"


        gridInformeVentas.Datos = Nothing

        ' Replacing the list with an empty one makes BtnImprimir_Click return at once, even if the
        ' print button is still enabled.
        listaInformeDiarioVentas = New List(Of InformeDiarioVentas)
    End Sub

    ''' <summary>
    ''' Pressing Enter with no seller chosen selects every seller before focus moves on. An
    ''' untouched combo therefore searches all sellers explicitly.
    ''' </summary>
    Private Sub CbxVendedor_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If IsNothing(CbxVendedor.EditValue) Then
                CbxVendedor.SelectAllItems()
            End If
            cbxCentroCosto.Enfocar()
        End If
    End Sub
#End Region

#Region "Presionar tecla Enter en controles Buscador"

    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            CbxOficina.Enfocar()
        End If
    End Sub

    Private Sub CbxOficina_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            CbxVendedor.Focus()
        End If
    End Sub


#End Region

#Region "Inicio Botones"

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridInformeVentas.ExportarExcel()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

    ''' <summary>
    ''' Always returns True. On an API error it shows the detail text and leaves the previous
    ''' ItemsSource in place.
    ''' </summary>
    Private Async Function CargarVendedores() As Task(Of Boolean)
        ' The API call runs on a worker thread. The await returns to the UI thread before
        ' ItemsSource is set.
        Dim vendedores = Await Task.Run(Function() ApiFacturacion.GetVendedores())
        If vendedores.Item1.Resultado = ApiEstado.OK Then
            CbxVendedor.ItemsSource = vendedores.Item2
        Else
            PeldenixMensaje.Mostrar(vendedores.Item1.DetalleTexto, "Error cargando Vendedores")
        End If
        Return True
    End Function
    ''' <summary>
    ''' Always returns True, even on failure. Callers only await it for ordering.
    ''' </summary>
    Private Async Function CargarCentrosdeCosto() As Task(Of Boolean)
        Dim centrosCosto = Await Task.Run(Function() ApiContabilidad.GetCentroCosto())

        If centrosCosto.Item1.Resultado = ApiEstado.OK Then
            centrosCosto.Item2.Insert(0, New CentroCosto With {.Nombre = "TODOS"})
            cbxCentroCosto.ItemsSource = centrosCosto.Item2
            cbxCentroCosto.SelectedIndex = 0
        Else
            PeldenixMensaje.Mostrar(centrosCosto.Item1.DetalleTexto, "Error cargando centros de costo")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads all filters first, then queries the sales report off the UI thread. The results and
    ''' filter values are kept only when the API reports OK.
    ''' </summary>
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Dim FechaDesde = txbFechaDesde.ValordelControl
        Dim FechaHasta = txbFechaHasta.ValordelControl
        Dim IdOficina = CbxOficina.ValordelControl
        Dim IdCentrocosto = cbxCentroCosto.ValordelControl
        Dim OficinaSeleccionada = DirectCast(CbxOficina.SelectedItem, Oficina)

        CadenaVendedores = ""
        If Not IsNothing(CbxVendedor.EditValue) Then
            Dim vendedores As New List(Of String)
            ' EditValue is enumerated as strings. Selecting V01 and V03 gives "V01,V03", and
            ' leaving it Nothing sends an empty string.
            For Each vendedor As String In CbxVendedor.EditValue
                vendedores.Add(vendedor)
            Next
            CadenaVendedores = String.Join(",", vendedores)
        End If

        PeldenixCargando.SetCargando(Me, "Cargando Informe Diario de Ventas...")
        ' The lambda captures the local filter copies and the field CadenaVendedores, which was
        ' built just above.
        Dim informeVentas = Await Task.Run(Function() ApiFacturacion.GetInformeVentas(FechaDesde, FechaHasta, IdOficina, IdCentrocosto, CadenaVendedores))
        PeldenixCargando.RemoveCargando(Me)

        ' Only a successful call updates the stored filters. On failure the grid, list and stored
        ' values all keep the previous search.
        If informeVentas.Item1.Resultado = ApiEstado.OK Then
            listaInformeDiarioVentas = informeVentas.Item2
            FechaDesdeConsulta = FechaDesde
            FechaHastaConsulta = FechaHasta
            OficinaConsulta = OficinaSeleccionada
            IdCentrocostoConsulta = IdCentrocosto
            ' An empty result clears the grid and disables printing. Any rows enable it.
            If listaInformeDiarioVentas.Count > 0 Then
                gridInformeVentas.Datos = listaInformeDiarioVentas
                btnImprimir.IsEnabled = True
            Else
                gridInformeVentas.Datos = Nothing
                btnImprimir.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(informeVentas.Item1.DetalleTexto, "Error cargando Informe de Ventas")
        End If

    End Sub

    ''' <summary>
    ''' Fetches four summaries, plus billing machines when the checkbox is ticked, using the stored
    ''' search filters. It then builds and previews one report from them and the loaded detail list.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If Not listaInformeDiarioVentas.Count > 0 Then
            Return
        End If
        Dim FechaDesde = FechaDesdeConsulta
        Dim FechaHasta = FechaHastaConsulta
        Dim oficina = OficinaConsulta
        Dim IdCentrocosto = IdCentrocostoConsulta
        ' The checkbox is read at print time, not at search time, so it can be toggled after
        ' searching.
        Dim MaquinaFacturadora = chbMaquinaFacturadora.IsChecked
        Dim ListaFormaPago As New List(Of ResumenFormaPagoAgrupada)
        Dim ListaResumenVentastPC As New List(Of ResumenVentasPorPC)
        Dim ListaResumenConsecutivoDocumentoPorTipo As New List(Of ConsecutivoDocumentoPorTipo)
        Dim ListaResumenDiaroVentas As New List(Of ResumenDiarioVentas)
        Dim ListaMaquinasFacturadoras As New List(Of MaquinasFacturadoras)

        PeldenixCargando.SetCargando(Me, "Preparando consultas reporte...")
        ' The four calls run one after another, each awaited in turn. The first three pass the
        ' "VE" document filter; the daily summary call does not.
        Dim Formapago = Await Task.Run(Function() ApiFacturacion.GetResumenFormaPago(FechaDesde, FechaHasta, "VE", oficina.Codigo, IdCentrocosto, Nothing, False, CadenaVendedores))
        Dim ResumenVentasPorPC = Await Task.Run(Function() ApiFacturacion.GetResumenVentasPorPC(FechaDesde, FechaHasta, "VE", oficina.Codigo, IdCentrocosto, CadenaVendedores))
        Dim ResumenConsecutivoDocumentoPorTipo = Await Task.Run(Function() ApiFacturacion.GetConsecutivosDocumentoPorTipo(FechaDesde, FechaHasta, "VE", oficina.Codigo, IdCentrocosto, CadenaVendedores))
        Dim ResumenDiarioVentas = Await Task.Run(Function() ApiFacturacion.GetResumenDiarioVentas(FechaDesde, FechaHasta, oficina.Codigo, IdCentrocosto, CadenaVendedores))

        ' A machine-list failure removes the overlay and stops here, before the other four
        ' statuses are checked.
        If MaquinaFacturadora Then
            Dim MaquinasFacturadoras = Await Task.Run(Function() ApiFacturacion.GetMaquinasFacturadoras())
            If MaquinasFacturadoras.Item1.Resultado <> ApiEstado.OK Then
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar(MaquinasFacturadoras.Item1.DetalleTexto, "Error preparando el reporte")
                Return
            End If
            ListaMaquinasFacturadoras = MaquinasFacturadoras.Item2
        End If

        PeldenixCargando.RemoveCargando(Me)
        ' Statuses are checked in call order. Only the first failing one is reported, and nothing
        ' is printed.
        For Each estado In {Formapago.Item1, ResumenVentasPorPC.Item1, ResumenConsecutivoDocumentoPorTipo.Item1, ResumenDiarioVentas.Item1}
            If estado.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(estado.DetalleTexto, "Error preparando el reporte")
                Return
            End If
        Next
        ListaFormaPago = Formapago.Item2
        ListaResumenVentastPC = ResumenVentasPorPC.Item2
        ListaResumenConsecutivoDocumentoPorTipo = ResumenConsecutivoDocumentoPorTipo.Item2
        ListaResumenDiaroVentas = ResumenDiarioVentas.Item2

        ' The title is passed as typed, so an empty box gives an empty report title.
        Dim TituloReporte = CStr(txbTitulo.ValordelControl)

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los movimientos...")
        ' The report is built on a worker thread with the current report session. It gets the
        ' detail rows, the four summaries, the stored dates and office, and the machine list
        ' (empty when unchecked).
        Dim Reporte = Await Task.Run(Function() MelnoLia.ReportControllerFacturacion.GetRptInformeDiarioVentas(Parametros.GetReportSesion(), listaInformeDiarioVentas, ListaFormaPago, ListaResumenVentastPC, ListaResumenConsecutivoDocumentoPorTipo, ListaResumenDiaroVentas, MaquinaFacturadora, FechaDesde, FechaHasta, oficina, ListaMaquinasFacturadoras, TituloReporte))
        PeldenixCargando.RemoveCargando(Me)
        ' The overlay is removed before the preview opens, so the preview is not covered.
        PeldenixRptVisualizar.PrevisualizarReporte(Reporte)

    End Sub

    ''' <summary>
    ''' The three list loads run in sequence under one overlay. Each awaits the API before the next
    ''' starts.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Return
        End If

        CargarImagenesFormulario()
        CrearGrillaInformeVentas()

        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta

        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()

        ' Changes the overlay text without removing it, so the overlay stays up for the whole
        ' load.
        PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
        Await CargarCentrosdeCosto()

        PeldenixCargando.SetText("Cargando Lista de Vendedores...", Me)
        Await CargarVendedores()

        PeldenixCargando.RemoveCargando(Me)

        ' Attached only after all lists have loaded, so refresh notifications cannot overlap the
        ' first load.
        Observable.Attach(Me)
        ' Focus starts on the first field of the Enter-key chain.
        txbFechaDesde.Enfocar()
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Only office and cost-centre refresh events are handled; other event types are ignored. Being
    ''' Async Sub, the caller does not wait for the reload.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentrosdeCosto()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

    ''' <summary>
    ''' Always returns True. On success it binds the offices and resets the selection value to 0,
    ''' and on failure it only shows the error.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim oficina = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If oficina.Item1.Resultado = ApiEstado.OK Then
            Me.CbxOficina.ItemsSource = oficina.Item2
            CbxOficina.ValordelControl = 0
        Else
            PeldenixMensaje.Mostrar(oficina.Item1.DetalleTexto, "Error cargando Oficinas")
        End If

        Return True

    End Function

End Class
