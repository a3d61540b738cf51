' A WPF user control that lists daily vouchers for an office and a date range in a grid, and opens
' the auxiliary movements of the account picked in a row. Loading sets the button icons and grid
' columns, defaults the dates, fetches the offices on a background thread and then registers the
' control as an observer. The read-only defaults computed from Parametros are shared by loading,
' clearing and the "to" date field. Row selection passes the chosen account, office and
' whole-month range to frmMovimientoAuxiliarOpciones, and the report button previews a report
' built from the grid.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Public Class frmComprobanteDiario
    Implements IObserver
#Region "Propiedades"
    Public Property ListaComprobanteDiario As List(Of Comprobante) = New List(Of Comprobante)
    Public Property ListaMovimientosAuxiliares As List(Of Movimiento) = New List(Of Movimiento)
#End Region

#Region "Variables"
    ''' <summary>
    ''' These defaults are computed once, when the control is constructed. A working date on the
    ''' 17th of a month gives DiaDesde as day 1 and DiaHasta as day 17 of that month.
    ''' </summary>
    Private ReadOnly CodOficina = Parametros.OficinaIngreso.Codigo
    Private ReadOnly DiaDesde As New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    Private ReadOnly DiaHasta As New DateTime(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, Parametros.FechaTrabajo.Day)
    ''' <summary>
    ''' Set only at the end of the Loaded handler, after the offices have loaded, so a later Loaded
    ''' event skips setup and does not attach the observer a second time.
    ''' </summary>
    Private cargoForm As Boolean
#End Region

#Region "Metodos"
#Region "Privados"
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Columns appear in the order they are added. Only Nombre stretches to fill width, and the two
    ''' amount columns are right-aligned numbers.
    ''' </summary>
    Private Sub CrearGrillaComprobanteDiario()
        Dim col As New ListaColumnaGrilla
        col.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        col.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        col.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        col.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True})
        col.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        col.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        col.Add(New ColumnaGrilla With {.Dato = "", .Titulo = "# Movimientos", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        grillaComprobanteDiario.Columnas = col
    End Sub

    Private Sub CalcularSaldos()
        If IsNothing(ListaComprobanteDiario) Then Return
    End Sub
    ''' <summary>
    ''' Returns the filters to the construction-time defaults, empties the grid and totals, and
    ''' leaves export and report disabled.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = CodOficina
        txbFechaDesde.ValordelControl = DiaDesde
        txbFechaHasta.ValordelControl = DiaHasta
        grillaComprobanteDiario.Datos = Nothing
        lbDebitos.Text = Nothing
        lbCreditos.Text = Nothing
        lbMovimientos.Text = Nothing
        btnExportar.IsEnabled = False
        btnInforme.IsEnabled = False
    End Sub


    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As Windows.RoutedEventArgs)
        grillaComprobanteDiario.ExportarExcel("", Nothing)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' A blank "to" field is refilled with DiaHasta when focus leaves it, and focus then moves to
    ''' the query button asynchronously.
    ''' </summary>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(CType(txbFechaHasta.ValordelControl, String)) Then txbFechaHasta.ValordelControl = DiaHasta
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    ''' <summary>
    ''' The button is disabled while the loading indicator is shown, then enabled and focused again.
    ''' </summary>
    Private Sub BtnConsultar_Click(sender As Object, e As Windows.RoutedEventArgs)
        btnConsultar.IsEnabled = False
        PeldenixCargando.SetCargando(Me, "Consultando Comprobante Diario...")
        PeldenixCargando.RemoveCargando(Me)
        btnConsultar.IsEnabled = True
        btnConsultar.Focus()
    End Sub

    Private Sub GrillaComprobanteDiario_SeleccionaItem(sender As Object, e As EventArgs)
        Dim CuentaSeleccionada = CType(grillaComprobanteDiario.ItemSeleccionado, Comprobante)
        If IsNothing(CuentaSeleccionada) Then Return
        Dim numCuenta = CuentaSeleccionada.Cuenta
        Dim oficinaSeleccionada = txbOficina.ValordelControl
        ' Both controls hold dates; only their months are used, within the working year. The start
        ' is day 1 of the "from" month.
        Dim fechaDesde = New DateTime(Parametros.FechaTrabajo.Year, CType(txbFechaDesde.ValordelControl, DateTime).Month, 1)
        ' The end is the last day of the "to" month: for April, day 1 of April plus one month is
        ' May 1, and minus one day is April 30. The same steps give February 29 in a leap year.
        Dim fechaHasta = (New DateTime(Parametros.FechaTrabajo.Year, CType(txbFechaHasta.ValordelControl, DateTime).Month, 1)).AddMonths(1).AddDays(-1)
        ' The account and office are converted to Long and Integer here, so a value that cannot be
        ' converted throws before the auxiliary form opens.
        frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CType(CuentaSeleccionada.Cuenta, Long), fechaDesde, fechaHasta, CType(oficinaSeleccionada, Integer), 0, Nothing, 0, 0, 0, Nothing, 0, False, 0, True)
    End Sub
    ''' <summary>
    ''' Rows whose EsdeMovimiento field is True are shown in bold at size 14. The whole row is
    ''' styled because ApplyToRow is set.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim condicionBold = New FormatCondition()
        condicionBold.ApplyToRow = True
        condicionBold.FieldName = "EsdeMovimiento"
        condicionBold.ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal
        condicionBold.Value1 = True
        condicionBold.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontSize = 14, .FontWeight = System.Windows.FontWeights.Bold}
        grillaComprobanteDiario.FormatoCondiciones.Add(condicionBold)
    End Sub
#End Region

#Region "Publicos"
    Public Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' The grid columns are built before any data can reach the grid. The office value is assigned
    ''' only after the awaited load has filled the office list.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return
        CargarImagenesFormulario()
        CrearGrillaComprobanteDiario()
        txbFechaDesde.ValordelControl = DiaDesde
        txbFechaHasta.ValordelControl = DiaHasta
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarOficinas()
        txbOficina.ValordelControl = CodOficina
        PeldenixCargando.RemoveCargando(Me)
        ' Registration happens once, guarded by cargoForm, after setup is complete.
        Observable.Attach(Me)
        txbOficina.Enfocar()
        cargoForm = True
    End Sub

#Region "Oficinas"
    ''' <summary>
    ''' The API call runs on a thread pool thread so the UI is not blocked, and the Await resumes on
    ''' the calling context where the control is updated. On failure the list is left as it was and
    ''' the error detail is shown. The function returns True in both cases.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim responseOfc = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If responseOfc.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = responseOfc.Item2
        Else
            PeldenixMensaje.Mostrar(responseOfc.Item1.DetalleTexto(), "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region

#Region "Reportes"
    ''' <summary>
    ''' The report is built asynchronously from the grid's current contents, and the loading
    ''' indicator is removed before the preview opens.
    ''' </summary>
    Private Async Sub BtnInforme_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim reporte = Await ReportHelper.GetReporteFromGrilla(grillaComprobanteDiario, "Listado de Documentos", Nothing, False, "", Nothing, Nothing)
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
    End Sub

#End Region

End Class
