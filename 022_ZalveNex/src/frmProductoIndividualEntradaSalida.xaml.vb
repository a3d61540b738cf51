' Lets the user filter individualized product entries and exits by date range, by the entry or
' exit date, by state and by product, and shows the result in a grid that can be exported, printed
' or opened as a document. The Loaded handler prepares the icons, grid columns, default month
' range and product lookup list, then sets CargoForm, which gates Buscar. Buscar runs the API
' query on a background task and stores the rows in ListaProductosIND, which the print handler
' later reuses. The control is also an observer, and a price-list event reloads the product lookup
' list.
Imports System.Collections.Generic
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Partial Public Class frmProductoIndividualizadoEntradaSalida
    Implements IObserver

    ''' <summary>
    ''' First day of the working date's month, used as the default start of the range.
    ''' </summary>
    Private ReadOnly fechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Adding one month to day 1 and stepping back one day gives the month's last day for any month
    ''' length, so in a 30-day month the default range runs from day 1 to day 30.
    ''' </summary>
    Private ReadOnly fechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)
    ''' <summary>
    ''' Set only at the end of the first Loaded pass, so a second Loaded does not rebuild the
    ''' control and Buscar does nothing until setup has finished.
    ''' </summary>
    Private CargoForm As Boolean
    ''' <summary>
    ''' Rows from the last successful search; the print handler builds its report from this list
    ''' instead of querying again.
    ''' </summary>
    Private ListaProductosIND As New List(Of ProductoIndividualEntradaSalida)

    ''' <summary>
    ''' Icons come from the AlbeNor assembly's embedded resources through relative pack URIs.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        Me.ImgBtnVerDoc.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
        Me.ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        Me.ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Ten columns; Fecha is typed as a date and Secuencial as a number, and the three long text
    ''' columns use AutoAncho to take the free width.
    ''' </summary>
    Private Sub CrearGrillaProductos()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre del Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        lista.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        lista.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Datos", .Titulo = "Datos", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})

        Me.gridProductosIndividualizados.Columnas = lista
    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Buscar()
    End Sub

    ''' <summary>
    ''' Enter on the end date only moves focus to the search button; the search itself still needs a
    ''' click.
    ''' </summary>
    Private Sub TxbFechaHasta_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(Me.btnBuscar)
        End If
    End Sub

    Private Sub BtnVerDoc_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' The selected row's Doc value is handed to frmDocumentoPrint as the document sequence to
        ' show.
        Dim [select] = CType(Me.gridProductosIndividualizados.ItemSeleccionado, ProductoIndividualEntradaSalida)
        Dim vnt As New frmDocumentoPrint
        vnt.SecuencialDocumento = [select].Doc
        PeldenixVentana.Mostrar(vnt, "Imprimir Documento", Me, 0, 0, False, False, 0, Windows.SizeToContent.Manual)
    End Sub
    Private Sub BtnExportar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Me.gridProductosIndividualizados.ExportarExcel("", Nothing)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Reads the filters from the controls, queries on a worker thread and fills the grid; it is
    ''' skipped entirely while CargoForm is False.
    ''' </summary>
    Private Async Sub Buscar()
        If CargoForm Then

            Dim DatosConsulta = New With {.FechaDesde = CDate(Me.txbFechaDesde.ValordelControl()), .FechaHasta = CDate(Me.txbFechaHasta.ValordelControl()),
                                              .Estado = "", .RanFecha = "", .Producto = Me.txbProducto.ValordelControl}

            DatosConsulta.Estado = ""
            DatosConsulta.RanFecha = ""
            DatosConsulta.Producto = Me.txbProducto.ValordelControl()
            ' RanFecha picks which date the range applies to: FechaEntra when Entrada is checked,
            ' otherwise FechaSale.
            If Me.rbtEntrada.IsChecked Then DatosConsulta.RanFecha = "FechaEntra" Else DatosConsulta.RanFecha = "FechaSale"
            ' The state letter comes from the first checked radio button; when rbtTodos is checked
            ' none of these match and Estado stays empty.
            If Me.rbtVigentes.IsChecked Then

                DatosConsulta.Estado = "V"

            ElseIf Me.rbtIngresados.IsChecked Then

                DatosConsulta.Estado = "I"

            ElseIf Me.rbtFacturados.IsChecked Then

                DatosConsulta.Estado = "F"

            ElseIf Me.rbtEnTransito.IsChecked Then

                DatosConsulta.Estado = "T"

            End If
            Dim resp As ApiResponse
            PeldenixCargando.SetCargando(Me, "Consultando Entradas y Salidas de Productos...")
            ' The call runs off the UI thread; the result is a tuple whose Item1 is the API
            ' response and Item2 the row list.
            Dim tsk = Task.Run(Function() ApiFacturacion.GetEntradaSalidaProductoIND(DatosConsulta.FechaDesde, DatosConsulta.FechaHasta, DatosConsulta.RanFecha, DatosConsulta.Estado, DatosConsulta.Producto))

            Await tsk
            resp = tsk.Result.Item1
            ' The loading indicator is removed before the result is checked, so it clears on both
            ' success and error.
            PeldenixCargando.RemoveCargando(Me)
            If resp.Resultado = ApiEstado.OK Then
                Me.ListaProductosIND = tsk.Result.Item2


                ' An empty result clears the grid and disables the three buttons that act on rows,
                ' so print and view cannot run with no data.
                If ListaProductosIND.Count > 0 Then
                    Me.gridProductosIndividualizados.Datos = ListaProductosIND
                    Me.btnExportar.IsEnabled = True
                    Me.btnImprimir.IsEnabled = True
                    Me.btnVerDoc.IsEnabled = True
                Else
                    Me.gridProductosIndividualizados.Datos = Nothing
                    Me.btnExportar.IsEnabled = False
                    Me.btnImprimir.IsEnabled = False
                    Me.btnVerDoc.IsEnabled = False
                End If
            Else
                ' On error the grid and the button states keep whatever the previous search left.
                PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error Consultando Entradas y Salidas", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the report on a worker task from ListaProductosIND, together with the filter values
    ''' read from the controls at print time.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim fechaIni = Me.txbFechaDesde.ValordelControl
        Dim fechaFin = Me.txbFechaHasta.ValordelControl
        Dim producto = Me.txbProducto.ValordelControl
        Dim Estado As String = ""
        Dim Tipodoc As String = ""
        ' Tipodoc follows the same radio button as RanFecha in Buscar, as ENTRADA or SALIDA.
        If Me.rbtEntrada.IsChecked Then Tipodoc = "ENTRADA" Else Tipodoc = "SALIDA"
            If Me.rbtVigentes.IsChecked Then

                Estado = "V"

            ElseIf Me.rbtIngresados.IsChecked Then

                Estado = "I"

            ElseIf Me.rbtFacturados.IsChecked Then

                Estado = "F"

            ElseIf Me.rbtEnTransito.IsChecked Then

                Estado = "T"

            End If


        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The filter values passed here are the ones the controls hold now, which may differ from
        ' those used for the rows in ListaProductosIND.
        Dim report As Task(Of DevExpress.XtraReports.UI.XtraReport) = Task(Of DevExpress.XtraReports.UI.XtraReport).Run(Function() ReportControllerFacturacion.GetRptEntradaSalidaProductoIndividualizado(ListaProductosIND, fechaIni, fechaFin, producto, Estado, Tipodoc, Parametros.GetReportSesion))
        Await report
        Dim r = report.Result
        PeldenixCargando.RemoveCargando(Me)
        ' The preview opens only after the loading indicator has been removed.
        PeldenixRptVisualizar.PrevisualizarReporte(r, Nothing, True)
    End Sub

    ''' <summary>
    ''' One-time setup: the product list is awaited before the defaults are set and the product box
    ''' is focused.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        If Not CargoForm Then
            Me.CargarImagenesFormulario()
            Me.CrearGrillaProductos()
            Me.txbFechaDesde.ValordelControl = Me.fechaDesde
            Me.txbFechaHasta.ValordelControl = Me.fechaHasta
            PeldenixCargando.SetCargando(Me, "Cargando Productos...")
            Await Me.CargarProductos()
            PeldenixCargando.RemoveCargando(Me)
            ' Attach runs only after the first product load, so ActualizarListasPrecios is
            ' not handled before the lookup list exists.
            Observable.Attach(Me)
            ' rbtTodos is the default state, which sends an empty state to the query.
            Me.rbtTodos.IsChecked = True
            Me.rbtEntrada.IsChecked = True
            ' Row-based actions stay disabled until a search returns rows.
            Me.btnExportar.IsEnabled = False
            Me.btnImprimir.IsEnabled = False
            Me.btnVerDoc.IsEnabled = False
            Me.txbProducto.Enfocar()
            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarListasPrecios is handled; any other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable


        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarListasPrecios
                Await Me.CargarProductos()

        End Select
    End Sub

    ''' <summary>
    ''' Loads the product lookup list for txbProducto; on error it shows a message and leaves the
    ''' existing list in place.
    ''' </summary>
    Private Async Function CargarProductos() As Task(Of Boolean)
        Dim resp As ApiResponse
        Dim tsk = Task.Run(Function() ApiFacturacion.GetProductos(Nothing, Nothing, Nothing, Nothing, 0, 0, 0, 1, True, Nothing, Nothing))

        Await tsk
        resp = tsk.Result.Item1
        If resp.Resultado = ApiEstado.OK Then

            Me.txbProducto.ListaDatos = tsk.Result.Item2

        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto(), "Error Consultando Productos", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Error)

        End If
        ' Returns True on both success and error, so callers cannot tell from the result whether
        ' the load worked.
        Return True
    End Function

End Class
