' Searches sales and returns of products sold under price promotions, by date range, price list
' and promotion, and shows the rows in a grid with totals. Each row can open its movement detail,
' and the result can be printed. On load the control sets its images, grid columns and default
' dates and fills the price list and promotion pickers, then attaches to Observable so that
' refresh events can reload those pickers. A successful search stores its rows together with the
' filters used, and printing reuses those stored values, not what the boxes hold now, so the
' printout matches the grid even if the filters were edited afterwards.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports AlbeNor
Imports ZalvaBex
Imports System.Windows.Input
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports MelnoLia


Public Class frmProductoPromocionesBuscar
    Implements IObserver

#Region "Variables"
    ''' <summary>
    ''' First day of the working date's month. For example, a working date of 15 March gives 1
    ''' March. Field initializers run when the control is constructed, so Parametros.FechaTrabajo
    ''' must already be set by then.
    ''' </summary>
    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' The working date itself, rebuilt from year, month and day so the time part is midnight.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)
    ''' <summary>
    ''' Rows of the last successful search. It stays Nothing until then, and BtnImprimir stays
    ''' disabled until a search returns rows, so the totals and print code only read it after it is
    ''' filled.
    ''' </summary>
    Private listaVentas As List(Of VentasProductoPromocionesInforme)
    ''' <summary>
    ''' Filters of the last successful search, printed with its rows.
    ''' </summary>
    Private FechaDesdeBusqueda As Object
    Private FechaHastaBusqueda As Object
    ''' <summary>
    ''' Stored from the pickers' selected objects rather than their typed text, so the report
    ''' receives the full list and promotion items.
    ''' </summary>
    Private ListaPreciosBusqueda As ListaPrecios
    Private PromocionBusqueda As PrecioPromocion
    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded. WPF raises Loaded again each time the
    ''' control re-enters the visual tree, and a second Observable.Attach or reload would otherwise
    ''' run.
    ''' </summary>
    Private cargoForm As Boolean

#End Region

#Region "Procedimientos Generales"

    ''' <summary>
    ''' Icons come from resources of the AlbeNor assembly through relative pack URIs.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        Me.ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a row property of VentasProductoPromocionesInforme. VrVenta and VrIva are
    ''' also summed by name in CalcularTotalGrilla, and TipoDoc, Codigo and ListaPrecio are read in
    ''' the row-selection handler.
    ''' </summary>
    Private Sub CrearGrillaListaVentas()
        'Create the Columns.
        Dim ColumnasGrilla As New ListaColumnaGrilla
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "TipoDoc", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})

        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Presenta", .Titulo = "Presenta", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "ListaPrecio", .Titulo = "Lista", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "PrecioUnidad", .Titulo = "Precio Unidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Promocion", .Titulo = "Promo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "PorcPromo", .Titulo = "% Promo", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Cantidad", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "0.00", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "VrVenta", .Titulo = "Valor Sin IVA", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "VrIva", .Titulo = "Valor IVA", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Vrtotal", .Titulo = "Valor Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "PrecioSinPromo", .Titulo = "Precio Vendido", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "TotalDescuento", .Titulo = "Total Descto", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ColumnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Cuantos", .Titulo = "#", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        'Añadimos Las Columnas a la Grilla.
        Me.gridListadeVentas.Columnas = ColumnasGrilla
    End Sub

    Private Sub gridListadeVentas_PresionaBotonExportar(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Me.gridListadeVentas.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Needs listaVentas filled; it is called only after a search returned rows. For example, rows
    ''' with VrVenta 100 and 50 and VrIva 19 and 9.5 show $150.00, $28.50 and $178.50. The format
    ''' adds thousands separators, so 1234.5 shows as $1,234.50.
    ''' </summary>
    Private Sub CalcularTotalGrilla()
        Dim ValorSinIVA As Decimal = 0
        Dim ValorIVA As Decimal = 0
        Dim ValorTotal As Decimal = 0

        ValorSinIVA = listaVentas.Sum(Function(v) v.VrVenta)
        Me.lbValorSinIVA.Text = ValorSinIVA.ToString("$#,##0.00")

        ValorIVA = listaVentas.Sum(Function(I) I.VrIva)
        Me.lbValorIVA.Text = ValorIVA.ToString("$#,##0.00")

        ' The total is the IVA sum plus the sale sum rather than a sum of the row Vrtotal values,
        ' so this label always equals the other two labels added together.
        ValorTotal = listaVentas.Sum(Function(I) I.VrIva) + listaVentas.Sum(Function(t) t.VrVenta)
        Me.lbValorTotal.Text = ValorTotal.ToString("$#,##0.00")
    End Sub

    ''' <summary>
    ''' Opens the movement query for the clicked row. The dates are read from the boxes as they are
    ''' now, not from the stored search dates, so dates edited after the search change the detail
    ''' shown.
    ''' </summary>
    Private Sub gridListadeVentas_SeleccionaItem(sender As Object, e As EventArgs)
        Dim InformeventasPromocion As VentasProductoPromocionesInforme = DirectCast(Me.gridListadeVentas.ItemSeleccionado, VentasProductoPromocionesInforme)
        Dim FechaDesde As Object = Me.txbFechaDesde.ValordelControl
        Dim FechaHasta As Object = Me.txbFechaHasta.ValordelControl

        ' The grid shows long labels, but the movement query expects the short document codes.
        ' The short code is kept in a local, so the grid row and the printed list keep the label.
        Dim codigoTipoDoc As String = InformeventasPromocion.TipoDoc
        ' For example, a row labeled "VENTAS" is queried as "VE". Labels other than the two mapped
        ' here pass through unchanged.
        If (codigoTipoDoc = "VENTAS") Then
            codigoTipoDoc = "VE"
        End If

        If (codigoTipoDoc = "DEVOLUCIONES") Then
            codigoTipoDoc = "DV"
        End If

        Dim opcionesConsultaVentas As OpcionesConsultaMovimientos = New OpcionesConsultaMovimientos With
            {.FechaDesde = FechaDesde,
            .FechaHasta = FechaHasta,
            .Producto = InformeventasPromocion.Codigo,
            .TipoDocumento = codigoTipoDoc,
            .TipoComp = InformeventasPromocion.TipoComp,
            .CodPres = InformeventasPromocion.codpres,
            .listaPrecio = InformeventasPromocion.ListaPrecio
            }

        ' Window size is managed manually (SizeToContent.Manual), and this control is passed in
        ' the owner position.
        PeldenixVentana.Mostrar(New frmConsultaMovimientosVentas() With {.OpcionesConsulta = opcionesConsultaVentas, .DevolverSeleccionado = False}, "Consulta Movimientos ", Me, 0, 0, False, False, 0, SizeToContent.Manual)
    End Sub

    ''' <summary>
    ''' Enter in the end-date box only moves focus to the search button; the user still presses it
    ''' to search.
    ''' </summary>
    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If (e.Key = Key.Enter) Then
            Helpers.EnfocarControlAsync(Me.BtnBuscar)
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Carga Informacion"

    ''' <summary>
    ''' Public because UpdateFromObservable also calls it. The API call runs on a worker thread, and
    ''' the picker's list is replaced only when the result is OK and non-empty, so an empty result
    ''' keeps the previous list. Errors are shown in a message box. It returns True on every path,
    ''' including errors.
    ''' </summary>
    Public Async Function CargarListaPromociones() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetListaPromociones(0, False))

        If (respuesta.Item1.Resultado = ApiEstado.OK) Then
            If (respuesta.Item2.Count > 0) Then
                Me.txbPromocionProductos.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Cargando la lista de Promociones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region

#Region "Consulta Información"

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' Filter values are copied into locals before Task.Run, because WPF controls may only be
        ' read on the UI thread.
        Dim FechaDesde = Me.txbFechaDesde.ValordelControl
        Dim FechaHasta = Me.txbFechaHasta.ValordelControl
        Dim ListaPrecios As String = Me.txbListaPrecios.ValordelControl
        Dim Promocion As String = Me.txbPromocionProductos.ValordelControl

        PeldenixCargando.SetCargando(Me, "Cargando Listado de Precios...")
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetInformeVentasPromociones(FechaDesde, FechaHasta, ListaPrecios, Promocion))
        PeldenixCargando.RemoveCargando(Me)
        ' If the result is not OK, the error is shown and the grid and totals are cleared.
        If (respuesta.Item1.Resultado = ApiEstado.OK) Then
            ' Rows and filters are stored on every OK result, even an empty one. In that case
            ' BtnImprimir is disabled below, so the empty list is never printed.
            Me.listaVentas = respuesta.Item2
            Me.FechaDesdeBusqueda = FechaDesde
            Me.FechaHastaBusqueda = FechaHasta
            Me.ListaPreciosBusqueda = Me.txbListaPrecios.ItemSeleccionado
            Me.PromocionBusqueda = Me.txbPromocionProductos.ItemSeleccionado

            ' An empty result clears the grid, shows a notice, moves focus back to the start date
            ' and resets the three totals.
            If (Me.listaVentas.Count > 0) Then
                Me.gridListadeVentas.Datos = Me.listaVentas
                Me.BtnImprimir.IsEnabled = True

                Call CalcularTotalGrilla()
            Else
                'Cargamos la Grilla en Blanco
                Me.gridListadeVentas.Datos = Nothing
                PeldenixMensaje.Mostrar("No Existe un Registro de ventas, ya sea por el rango de fechas Digitado o por los Datos Anteriores", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                Me.txbFechaDesde.Enfocar()
                Me.BtnImprimir.IsEnabled = False
                Me.lbValorSinIVA.Text = "$ 0.00"
                Me.lbValorIVA.Text = "$ 0.00"
                Me.lbValorTotal.Text = "$ 0.00"
            End If
        Else
            Me.gridListadeVentas.Datos = Nothing
            Me.BtnImprimir.IsEnabled = False
            Me.lbValorSinIVA.Text = "$ 0.00"
            Me.lbValorIVA.Text = "$ 0.00"
            Me.lbValorTotal.Text = "$ 0.00"
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Ventas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the last search stored rows, and the button is enabled only in that case. The
    ''' report is built on a worker thread while the loading overlay is shown, then opened in the
    ''' preview window.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If (Me.listaVentas.Count > 0) Then
            Dim FechaDesde = Me.FechaDesdeBusqueda
            Dim FechaHasta = Me.FechaHastaBusqueda
            Dim ListaPrecios As ListaPrecios = Me.ListaPreciosBusqueda
            Dim Promocion As PrecioPromocion = Me.PromocionBusqueda

            Dim reporte As XtraReport
            PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
            ' The report is built from the rows already in the grid, not from a new query. The
            ' dates, list and promotion are those of the search that gave these rows.
            reporte = Await Task.Run(Function() ReportControllerFacturacion.GetRptVentasyDevolucionPorListayPromo(Parametros.GetReportSesion, FechaDesde, FechaHasta, Me.listaVentas, ListaPrecios, Promocion))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
        End If
    End Sub

#End Region

#Region "Carga el formulario"

    ''' <summary>
    ''' Setup order is images, columns, default dates, then price lists and promotions under one
    ''' loading overlay whose text changes between steps. Attaching to Observable comes only after
    ''' both lists are loaded, so a refresh event cannot reach the pickers before their first load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If (Not Me.cargoForm) Then
            Call CargarImagenesFormulario()

            Call CrearGrillaListaVentas()

            'Asignamos los datos que saldran, por defecto, en las cajas de fecha
            Me.txbFechaDesde.ValordelControl = FechaDesde
            Me.txbFechaHasta.ValordelControl = FechaHasta

            PeldenixCargando.SetCargando(Me, "Cargando Listado de Precios...")
            Await CargarListaPrecios()

            PeldenixCargando.SetText("Cargando Lista de Promociones...", Me)
            Await CargarListaPromociones()

            PeldenixCargando.RemoveCargando(Me)
            Observable.Attach(Me)

            Me.txbListaPrecios.Enfocar()

            'deshabilitar los botones
            Me.BtnImprimir.IsEnabled = False

            ' Set last, so the block runs again on the next Loaded if an earlier step did not
            ' reach this line.
            Me.cargoForm = True
        End If
    End Sub

#End Region

#Region "Implementacion de Observable"

    ''' <summary>
    ''' Async Sub, so the notifying code does not wait for the reload to finish. Event types other
    ''' than the two listed are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarPromociones
                Await Me.CargarListaPromociones()
            Case TiposEventosObservables.ActualizarListasPrecios
                Await CargarListaPrecios()
        End Select
    End Sub

#End Region

#Region "Buscar ListaPrecios"

    ''' <summary>
    ''' Same pattern as CargarListaPromociones: the load runs on a worker thread, and
    ''' txbListaPrecios is replaced only on an OK, non-empty result. Errors are shown in a message
    ''' box, and it returns True in every case.
    ''' </summary>
    Private Async Function CargarListaPrecios() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetListaPrecios(0, True, Nothing, 0, Nothing))

        If (respuesta.Item1.Resultado = ApiEstado.OK) Then
            If (respuesta.Item2.Count > 0) Then
                Me.txbListaPrecios.ListaDatos = respuesta.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region


End Class
