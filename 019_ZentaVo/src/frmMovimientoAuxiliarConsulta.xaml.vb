' Queries the movements of one account for the period and filters in OpcionesConsulta, shows them
' in a grid with summary totals, and lets the user print them, open the source document of a row,
' or send that document to the voucher entry form. When the control loads, it builds the grid
' columns, sets the titles and colors, and runs the query on a worker thread. It then binds the
' grid, adds the edit menu item when balances are calculated, and fills the totals. The column
' layout and the query both read OpcionesConsulta, so it must be assigned before the control
' loads. The row-selection and menu handlers share DocumentoAct, which CargarDocumentos fills.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports ElreNor
Imports AlbeNor
Imports VelraRo
Imports MelnoLia


''' <summary>
''' Lógica de interacción para frmMovimientoAuxiliarConsulta.xaml
''' </summary>
Partial Public Class frmMovimientoAuxiliarConsulta
    Inherits UserControl
    ''' <summary>
    ''' Must be assigned before Loaded fires. Its CuentaActual must not be Nothing, because the
    ''' column builder, the query and printing all read CuentaActual.Codigo or EsdeMovimiento
    ''' without a check.
    ''' </summary>
    Property OpcionesConsulta As OpcionesConsultaAuxiliares = New OpcionesConsultaAuxiliares
    ''' <summary>
    ''' Starts empty, so printing and the totals do nothing harmful before a load succeeds or after
    ''' one fails.
    ''' </summary>
    Private listaMovimientos As List(Of MovimientoAuxiliar) = New List(Of MovimientoAuxiliar)
    ''' <summary>
    ''' These four totals feed the summary labels and stay at zero until a non-empty result arrives.
    ''' </summary>
    Dim SaldoAnterior As Decimal
    Dim TotalDebitos As Decimal
    Dim TotalCreditos As Decimal
    Dim SaldoFinal As Decimal
    ''' <summary>
    ''' Shared between CargarDocumentos and the two handlers that open a document; it holds Nothing
    ''' after a failed document query.
    ''' </summary>
    Private DocumentoAct As DocumentoContabilidadConsulta = New DocumentoContabilidadConsulta

    ''' <summary>
    ''' Chooses the columns from the options. When balances are calculated for an account that is a
    ''' movement account, every row belongs to that single account. In that case the Cuenta and
    ''' CuentaNombre columns are left out, and Descripción widens from 300 to 380, taking the 80
    ''' freed by Cuenta.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        Dim columnasGrilla As ListaColumnaGrilla = New ListaColumnaGrilla
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "DocumentoOficina", .Titulo = "Ofi.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 30, .Alineacion = HorizontalAlignment.Center})
        ' Or is not short-circuiting, so CuentaActual.EsdeMovimiento is read even when
        ' CalcularSaldos is False.
        If OpcionesConsulta.CalcularSaldos = False Or OpcionesConsulta.CuentaActual.EsdeMovimiento = False Then
            columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 80, .PlantillaTooltip = Me.Resources("tooltipCuenta")})
        End If
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "DocumentoFechaDocumento", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80, .Alineacion = HorizontalAlignment.Center})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "DocumentoNombre", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80, .Alineacion = HorizontalAlignment.Center})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 40, .Alineacion = HorizontalAlignment.Center})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "TerceroIdentificacion", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100, .Alineacion = HorizontalAlignment.Right, .PlantillaTooltip = Me.Resources("tooltipTercero")})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "TerceroEstablecimiento", .Titulo = "Est.", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 30})
        ' This condition must match the one above so that the description width changes exactly
        ' when the Cuenta column is dropped.
        If OpcionesConsulta.CalcularSaldos = False Or OpcionesConsulta.CuentaActual.EsdeMovimiento = False Then
            columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Detalle", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 300})
        Else
            columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Detalle", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 380})
        End If
        ' The Débitos and Créditos background colors match the TxtDebitos and TxtCreditos boxes
        ' colored in the load handler, which pairs each column with its total.
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Debitos", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 100, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Creditos", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 100, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")})
        ' The running balance column only appears when the query was asked to calculate balances.
        If OpcionesConsulta.CalcularSaldos Then
            columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "SaldoFinal", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 120})

        End If
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "CentroCosto", .Titulo = "C.C.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "NumeroFactura", .Titulo = "Doc Cruce", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 120, .Alineacion = HorizontalAlignment.Center})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "ConceptoRetencion", .Titulo = "Ret.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "BaseRetencion", .Titulo = "Base Ret.", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 120})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "ConceptoIva", .Titulo = "Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "BaseIva", .Titulo = "Base Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 120})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "CodigoActivoFijo", .Titulo = "A. Fijo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        If OpcionesConsulta.CalcularSaldos = False Or OpcionesConsulta.CuentaActual.EsdeMovimiento = False Then
            columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "CuentaNombre", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        End If
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "TerceroNombreCompleto", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnasGrilla.Add(New ColumnaGrilla() With {.Dato = "TerceroEstablecimientoNombre", .Titulo = "Nombre establecimiento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Me.grillaMovimientos.Columnas = columnasGrilla
    End Sub

    ''' <summary>
    ''' The opening balance comes from the first row's SaldoAnterior and the closing balance from
    ''' the last row's SaldoFinal, so the rows must arrive in posting order. Debits and credits are
    ''' summed over all rows. For example, rows with debits 100, 0 and 50 give TotalDebitos 150.
    ''' With an empty list, the fields keep their previous values, which start at zero.
    ''' </summary>
    Private Sub CalcularSaldos_auxiliar()
        If Me.listaMovimientos.Count > 0 Then
            Me.SaldoAnterior = Me.listaMovimientos(0).SaldoAnterior
            Me.TotalDebitos = Me.listaMovimientos.Sum(Function(d) d.Debitos)
            Me.TotalCreditos = Me.listaMovimientos.Sum(Function(d) d.Creditos)
            Me.SaldoFinal = Me.listaMovimientos(Me.listaMovimientos.Count - 1).SaldoFinal
        End If
        ' The format prefixes a dollar sign and uses two decimals with the current culture's
        ' separators. Under an en-US culture, 1234.5 shows as $1,234.50.
        Me.lbsaldoanterior.Text = Me.SaldoAnterior.ToString("$#,##0.00")
        Me.lbdebitos.Text = Me.TotalDebitos.ToString("$#,##0.00")
        Me.lbcreditos.Text = Me.TotalCreditos.ToString("$#,##0.00")
        Me.lbsaldofinal.Text = Me.SaldoFinal.ToString("$#,##0.00")
    End Sub
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        Me.grillaMovimientos.ExportarExcel("", Nothing)
    End Sub

    ''' <summary>
    ''' Closes the window that hosts this control.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The columns are built before any data is bound. The loading indicator wraps only the awaited
    ''' query, and the totals are computed last so that they reflect the query result.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Me.CrearGrillaMovimientos()
        ' The dates are joined with VB's default string conversion, so their format follows the
        ' current culture.
        Me.grillaMovimientos.Titulo = "Movimientos Desde: " & Me.OpcionesConsulta.FechaDesde & " Hasta: " & Me.OpcionesConsulta.FechaHasta
        Me.TxtDebitos.Background = New BrushConverter().ConvertFrom("#e3e3e3")
        Me.TxtCreditos.Background = New BrushConverter().ConvertFrom("#add2d9")
        ' The window color marks the mode: orange for an auxiliary with balances, black for a
        ' plain movement listing.
        If OpcionesConsulta.CalcularSaldos Then
            PeldenixVentana.SetColorVentana(Me, Brushes.Orange)
        Else
            PeldenixVentana.SetColorVentana(Me, Brushes.Black)
        End If
        ' Without calculated balances, the opening and closing cards would only show zero, so they
        ' are hidden.
        If OpcionesConsulta.CalcularSaldos = False Then
            Me.CrdSaldoAnterior.Visibility = Visibility.Collapsed
            Me.CrdSaldoFinal.Visibility = Visibility.Collapsed
        End If
        Dim titulo As String = If(OpcionesConsulta.CalcularSaldos, "Auxiliar de " & OpcionesConsulta.NombreDescriptivo, "Movimientos de " & OpcionesConsulta.NombreDescriptivo)
        Me.lbTitulo.Text = titulo
        PeldenixCargando.SetCargando(Me, "Cargando Movimientos...")
        ' Task.Run keeps the UI responsive during the query. The result is a tuple: Item1 carries
        ' the status and error text, and Item2 carries the movement list.
        Dim rpta = Await Task.Run(Function() ApiContabilidad.GetMovimientosAuxiliaresCuenta(OpcionesConsulta.FechaDesde, OpcionesConsulta.FechaHasta, OpcionesConsulta.CuentaActual.Codigo, OpcionesConsulta.Oficina, OpcionesConsulta.Tercero, OpcionesConsulta.TerceroEstab, OpcionesConsulta.CentroCosto, OpcionesConsulta.GrupoCC, OpcionesConsulta.ControlPersonalizado, OpcionesConsulta.Documento, OpcionesConsulta.DocCuota, OpcionesConsulta.ConceptoRetencion, OpcionesConsulta.CalcularSaldos))
        PeldenixCargando.RemoveCargando(Me)
        ' On a failed result the error message is shown and listaMovimientos keeps its previous value,
        ' which starts empty. Printing then does nothing and the totals stay at zero.
        If rpta.Item1.Resultado = ApiEstado.OK Then
            Me.listaMovimientos = rpta.Item2
            Me.grillaMovimientos.Datos = Me.listaMovimientos
        Else
            PeldenixMensaje.Mostrar(rpta.Item1.DetalleTexto, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Editing a document is only offered in balance mode. The handler reads the grid's current
        ' selection when the item is clicked.
        If (OpcionesConsulta.CalcularSaldos = True) Then

            Dim MenuEditarDocumento As New DevExpress.Xpf.Bars.BarButtonItem
            MenuEditarDocumento.Content = "Editar Documento"
            MenuEditarDocumento.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
            AddHandler MenuEditarDocumento.ItemClick, AddressOf MenuEditarDocumento_ItemClick
            Grillamovimientos.AccionesMenu.Add(MenuEditarDocumento)
        End If
        Me.CalcularSaldos_auxiliar()
    End Sub
    ''' <summary>
    ''' Fetches a document by its code and takes the first element of the returned list. The result
    ''' is stored in DocumentoAct as well as returned. The callers test DocumentoAct, so a failed
    ''' query must set it to Nothing, otherwise a previously loaded document would be opened.
    ''' </summary>
    Private Async Function CargarDocumentos(CodDocumento As Integer) As Task(Of DocumentoContabilidadConsulta)

        Dim NumDocumentoseleccionado As Integer = CodDocumento
        PeldenixCargando.SetCargando(Me, "Consultando Documentos...")
        Dim rpta = Await Task.Run(Function() ApiContabilidad.GetDocumento(NumDocumentoseleccionado, True, 0, Nothing, 0, Nothing))
        PeldenixCargando.RemoveCargando(Me)

        If (rpta.Item1.Resultado = ApiEstado.OK) Then
            DocumentoAct = rpta.Item2(0)
        Else
            DocumentoAct = Nothing
            PeldenixMensaje.Mostrar(rpta.Item1.DetalleTexto, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return DocumentoAct

    End Function
    ''' <summary>
    ''' Printing only runs when there are movements. The same account code is passed as both the
    ''' initial and the final account, so the report covers just this account. The dates are passed
    ''' as dd/MM/yyyy strings. The report is built off the UI thread and then previewed.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If Me.listaMovimientos.Count > 0 Then
            Dim CuentaInicial = Me.OpcionesConsulta.CuentaActual.Codigo.ToString
            Dim CuentaFinal = Me.OpcionesConsulta.CuentaActual.Codigo.ToString
            Dim FechaDesde = Me.OpcionesConsulta.FechaDesde.ToString("dd/MM/yyyy")
            Dim FechaHasta = Me.OpcionesConsulta.FechaHasta.ToString("dd/MM/yyyy")
            PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
            ' The already loaded list is passed to the report, so the report shows exactly the
            ' rows in the grid without querying again.
            Dim reporte As DevExpress.XtraReports.UI.XtraReport = Await Task.Run(Function() ReportControllerContabilidad.GetRptMovimientoAuxiliar(CuentaInicial, CuentaFinal, FechaDesde, FechaHasta, Me.listaMovimientos, Me.OpcionesConsulta.CuentaActual, CType(Parametros.GetReportSesion, ReportSesionInfo), Me.OpcionesConsulta.CalcularSaldos))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
        End If
    End Sub
    ''' <summary>
    ''' Double-selecting a row opens a read-only view of its whole document with that row's item
    ''' highlighted. Rows whose Item is zero or less are ignored.
    ''' </summary>
    Private Async Sub GrillaMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        ' With no selection, CType of Nothing yields Nothing, and the check below catches that.
        Dim Movimiento As Movimiento = CType(Me.grillaMovimientos.ItemSeleccionado, Movimiento)
        If (IsNothing(Movimiento) = False) Then
            If Movimiento.Item > 0 Then
                ' The return value is not used; the result is read from DocumentoAct, which
                ' CargarDocumentos has just set.
                Await CargarDocumentos(Movimiento.Documento)
                If (IsNothing(DocumentoAct) = False) Then
                    Dim NuevoFrame As New frmMovimientoDocumento
                    NuevoFrame.DocumentoActual = DocumentoAct
                    NuevoFrame.MovimientoSeleccionado = Movimiento.Item
                    PeldenixVentana.Mostrar(NuevoFrame, "Movimientos del Documento: " & DocumentoAct.DocumentoNombre, Me, 500, 800, False, False, 0, SizeToContent.Manual)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the selected row's document, closes this window, and opens the document in the voucher
    ''' entry form inside a tab of the main window. Rows with Item zero or less are ignored, the
    ''' same as when a row is selected.
    ''' </summary>
    Private Async Sub MenuEditarDocumento_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim Movimiento As Movimiento = CType(Me.grillaMovimientos.ItemSeleccionado, Movimiento)
        If (IsNothing(Movimiento) = False) AndAlso Movimiento.Item > 0 Then

            Await CargarDocumentos(Movimiento.Documento)
            If (IsNothing(DocumentoAct) = False) Then
                Dim NuevoControl As New frmComprobanteIngreso
                NuevoControl.DocumentoActual = DocumentoAct
                Dim Menu As New PeldenixMenu
                Menu.CodInstanciaActual = New Random().NextDouble.ToString
                Dim icono As New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/IngresoComprobante_20x20.png", UriKind.Relative))
                ' This window is closed before the tab opens, so the edit takes place outside this
                ' consultation.
                PeldenixVentana.Cerrar(Nothing, Me)
                frmPrincipal.AbrirFormularioEnTab(NuevoControl, "Ingreso de Comprobantes", icono, Nothing)

            End If
        End If

    End Sub

End Class
