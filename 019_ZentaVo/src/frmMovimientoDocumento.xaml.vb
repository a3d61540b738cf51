' Displays one accounting document's movements and, when the back end links an inventory document
' to it, that document's lines and other entries with their totals. On load, the lookup lists of
' four detail controls are filled one after another under a loading overlay. The movements are
' then bound, the movement whose Item equals MovimientoSeleccionado is shown, and debits and
' credits are summed. The inventory document is fetched once into a shared field that the totals,
' the tab handler, the print-all button and the visibility of the inventory buttons and panel all
' depend on. The separate accounting and inventory print buttons fetch fresh data instead of that
' field.
Imports ZalvaBex
Imports VelraRo
Imports AlbeNor
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' The caller must set DocumentoActual and MovimientoSeleccionado before the Loaded event runs,
''' because load reads both.
''' </summary>
Public Class frmMovimientoDocumento
    ''' <summary>
    ''' Starts as an empty Documento. Load and the inventory and print queries read its Secuencial,
    ''' Movimientos, DocumentoNombre and audit fields, so it must hold the real document by then.
    ''' </summary>
    Public Property DocumentoActual As Documento = New Documento

    ''' <summary>
    ''' Item number of the movement shown in the detail fields on load. If no movement in
    ''' DocumentoActual.Movimientos has this Item, First in UserControl_Loaded throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Property MovimientoSeleccionado As Integer

    ''' <summary>
    ''' Inventory document tied to DocumentoActual. It stays Nothing until
    ''' CargarMovimientosInventario gets it, and stays Nothing if that query fails or returns
    ''' nothing. Once set, it is not queried again by CargarMovimientosInventario.
    ''' </summary>
    Dim DocumentoInventario As DocumentoInventarioConsulta

#Region "Metodos"
    ''' <summary>
    ''' Gives the inventory row all remaining grid space through star sizing, grows the window to
    ''' 700 and centers it again at the new height.
    ''' </summary>
    Private Sub MostrarPanelInventario()
        rowPanelInventario.Height = New GridLength(1, GridUnitType.Star)
        PeldenixVentana.SetAltoVentana(Me, 700)
        PeldenixVentana.CentrarVentana(Me)
    End Sub

    ''' <summary>
    ''' Collapses the inventory row to zero pixels and shrinks the window to 500. This is the layout
    ''' used on load and on every tab other than index 1.
    ''' </summary>
    Private Sub OcultarPanelInventario()
        rowPanelInventario.Height = New GridLength(0, GridUnitType.Pixel)
        PeldenixVentana.SetAltoVentana(Me, 500)
        PeldenixVentana.CentrarVentana(Me)
    End Sub

    ''' <summary>
    ''' Dato uses NameOf, so renaming a Movimiento property fails the build instead of silently
    ''' breaking the column. Tercero is shown with N0 (digit grouping, no decimals) and Descripción
    ''' takes the leftover width.
    ''' </summary>
    Private Sub CrearGrillaMovimientosDocumento()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ElreNor.Movimiento.Item), .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ElreNor.Movimiento.Cuenta), .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ElreNor.Movimiento.CuentaNombre), .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ElreNor.Movimiento.Tercero), .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ElreNor.Movimiento.Detalle), .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ElreNor.Movimiento.Debitos), .Titulo = "Debitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ElreNor.Movimiento.Creditos), .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        grillaMovimientoDocumento.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Columns for the inventory lines grid, bound to MovimientoInventario properties; only Nombre
    ''' Producto sizes itself. The handler for tab index 1 rebuilds these columns on every visit to
    ''' that tab.
    ''' </summary>
    Private Sub CrearGrillaMovimientosInventario()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ZalvaBex.MovimientoInventario.Item), .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ZalvaBex.MovimientoInventario.Producto), .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ZalvaBex.MovimientoInventario.NombreProducto), .Titulo = "Nombre Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ZalvaBex.MovimientoInventario.Costo), .Titulo = "Costo", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ZalvaBex.MovimientoInventario.ValorVenta), .Titulo = "Valor Venta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ZalvaBex.MovimientoInventario.ValorIva), .Titulo = "Valor Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(ZalvaBex.MovimientoInventario.ValorOtroImpuesto), .Titulo = "Otro Imp", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})

        gridMovimientosInventario.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Columns for the grid bound to the inventory document's Otros entries, the same entries
    ''' CalcularSaldosInventario splits by Clase. Cuota and Doc. Cruce are centered.
    ''' </summary>
    Private Sub CrearGrillaFormasPago()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoOtros.Clase), .Titulo = "Clase", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoOtros.Nombre), .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoOtros.Valor), .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoOtros.Cuota), .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = NameOf(DocumentoOtros.DocumentoCxP), .Titulo = "Doc. Cruce", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridFormaPago.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Fills the audit fields from the document header: user, terminal and system date.
    ''' </summary>
    Private Sub CargarDatosDocumento()
        txbDigitadoPor.ValordelControl = DocumentoActual.Usuario
        txbDesde.ValordelControl = DocumentoActual.Terminal
        txbEl.ValordelControl = DocumentoActual.FechaSistema
    End Sub

    ''' <summary>
    ''' Copies one movement into the detail controls. Load calls it for MovimientoSeleccionado, and
    ''' the grid handler calls it again whenever a row is picked.
    ''' </summary>
    Private Sub CargarDatosMovimiento(movimiento As Movimiento)
        txbItem.ValordelControl = movimiento.Item
        txbCuenta.ValordelControl = movimiento.Cuenta
        txbTercero.ValordelControl = movimiento.Tercero
        txbEstablecimiento.ValordelControl = movimiento.TerceroEstablecimiento
        txbDocumento.ValordelControl = movimiento.Documento
        txbCuota.ValordelControl = movimiento.Cuota
        txbCentroCosto.ValordelControl = movimiento.CentroCosto
        txbDetalle.ValordelControl = movimiento.Detalle
        txbConcepto.ValordelControl = movimiento.ConceptoGeneral
        txbBase.ValordelControl = movimiento.Base
        txbNaturaleza.ValordelControl = movimiento.NaturalezaDC
        txbValor.ValordelControl = movimiento.Valor
        txbActivo.ValordelControl = movimiento.CodigoActivoFijo
        txbControl.ValordelControl = movimiento.ControlPerzonalizado
    End Sub
#End Region

#Region "Eventos"
    Private Sub GrillaMovimientoDocumento_SeleccionaItem(sender As Object, e As EventArgs)
        ' A cleared selection yields Nothing, so the method returns and the detail fields keep
        ' their last values. Otherwise the details are refilled and focus moves to the detail tab
        ' asynchronously.
        Dim itemSeleccionado As Movimiento = grillaMovimientoDocumento.ItemSeleccionado
        If IsNothing(itemSeleccionado) Then Return
        CargarDatosMovimiento(itemSeleccionado)
        Helpers.EnfocarControlAsync(TabItemVerMovimiento)
    End Sub

    ''' <summary>
    ''' Sums Debitos and Creditos over every movement and formats them with a currency pattern whose
    ''' separators follow the current culture. For example, debits of 1000 and 250.5 give $1,250.50
    ''' under a US-style culture, and an empty list gives $0.00.
    ''' </summary>
    Private Sub CalcularSaldos()
        If Not IsNothing(DocumentoActual) Then
            Dim Debitos As Decimal = DocumentoActual.Movimientos.Sum(Function(d) d.Debitos)
            Dim Creditos As Decimal = DocumentoActual.Movimientos.Sum(Function(d) d.Creditos)
            lbdebitos.Text = Debitos.ToString("$#,##0.00")
            lbcreditos.Text = Creditos.ToString("$#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Totals the inventory lines by cost, sale value, VAT and other tax, then splits Otros by
    ''' Clase: FP, R and C feed the payment, discount and charge labels, and any other class is left
    ''' out. For example, entries FP 100, FP 50 and R 10 show $150.00, $10.00 and $0.00.
    ''' </summary>
    Private Sub CalcularSaldosInventario()
        If Not IsNothing(DocumentoInventario) Then
            ' The type name is fully qualified because the field has the same name as the type.
            ' The cast needs the object held as DocumentoInventarioConsulta to be a
            ' ZalvaBex.DocumentoInventario at runtime, or it throws
            ' InvalidCastException.
            Dim TotalCosto As Decimal = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Movimientos.Sum(Function(d) d.Costo)
            Dim TotalValorVenta As Decimal = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Movimientos.Sum(Function(d) d.ValorVenta)
            Dim TotalIva As Decimal = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Movimientos.Sum(Function(d) d.ValorIva)
            Dim TotalOtro As Decimal = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Movimientos.Sum(Function(d) d.ValorOtroImpuesto)
            Dim TotalFP As Decimal = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Otros.Where(Function(o) o.Clase = "FP").Sum(Function(o) o.Valor)
            Dim TotalDescuento As Decimal = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Otros.Where(Function(o) o.Clase = "R").Sum(Function(o) o.Valor)
            Dim TotalCargo As Decimal = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Otros.Where(Function(o) o.Clase = "C").Sum(Function(o) o.Valor)
            lbTotalCosto.Text = TotalCosto.ToString("$#,##0.00")
            lbTotalVenta.Text = TotalValorVenta.ToString("$#,##0.00")
            lbTotalIva.Text = TotalIva.ToString("$#,##0.00")
            lbTotalOtroImpuesto.Text = TotalOtro.ToString("$#,##0.00")
            lbTotalFormaPago.Text = TotalFP.ToString("$#,##0.00")

            lbTotalDecuento.Text = TotalDescuento.ToString("$#,##0.00")
            lbTotalCargo.Text = TotalCargo.ToString("$#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Tab index 1 holds the inventory view, and its grid columns are recreated on each visit. The
    ''' panel is enlarged only while pnlDatosInventario is visible; load collapses it when no
    ''' inventory document exists. Leaving that tab always shrinks the window back to 500.
    ''' </summary>
    Private Sub TabControlMovimientosDocumento_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If TabControlMovimientosDocumento.SelectedIndex = 1 Then
            CrearGrillaMovimientosInventario()
            CrearGrillaFormasPago()
            If pnlDatosInventario.Visibility = Visibility.Collapsed Then
                OcultarPanelInventario()
            Else
                MostrarPanelInventario()
            End If
        Else
            OcultarPanelInventario()
        End If
    End Sub

    Private Sub BtnImprimirTodo_Click(sender As Object, e As RoutedEventArgs)
        ' Builds the combined report from DocumentoActual as held in memory plus the cached
        ' inventory field, with no new query. Nothing happens if either is Nothing.
        If Not IsNothing(DocumentoInventario) And Not IsNothing(DocumentoActual) Then
            Dim documento As DevExpress.XtraReports.UI.XtraReport = ReportControllerContabilidad.GetRptDocContabInventario(DocumentoActual, DocumentoInventario, Parametros.GetReportSesion)
            PeldenixRptVisualizar.PrevisualizarReporte(documento, Nothing, True)
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region

#Region "Consultas"
    ''' <summary>
    ''' Requests the chart of accounts with every filter argument Nothing or 0 and puts the reply
    ''' into the account control's lookup list. On failure it shows the server's message and leaves
    ''' the list untouched. It returns True either way, so the result carries no status.
    ''' </summary>
    Public Async Function CargarCuentas() As Task(Of Boolean)
        Dim CuentasRsp = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If CuentasRsp.Item1.Resultado = ApiEstado.OK Then
            txbCuenta.ListaDatos = CuentasRsp.Item2
        Else
            PeldenixMensaje.Mostrar(CuentasRsp.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern for third parties: the reply feeds the tercero control's lookup, an error shows
    ''' the server text, and True is returned regardless.
    ''' </summary>
    Public Async Function CargarTerceros() As Task(Of Boolean)
        Dim TerceroRsp = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing))
        If TerceroRsp.Item1.Resultado = ApiEstado.OK Then
            txbTercero.ListaDatos = TerceroRsp.Item2
        Else
            PeldenixMensaje.Mostrar(TerceroRsp.Item1.DetalleTexto, "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern for cost centers, filling the centro de costo control's lookup list.
    ''' </summary>
    Public Async Function CargarCentrosdeCosto() As Task(Of Boolean)
        Dim CentrosRsp = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))
        If CentrosRsp.Item1.Resultado = ApiEstado.OK Then
            txbCentroCosto.ListaDatos = CentrosRsp.Item2
        Else
            PeldenixMensaje.Mostrar(CentrosRsp.Item1.DetalleTexto, "Error cargando centros de costo", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern for establishments, filling the establecimiento control's lookup list.
    ''' </summary>
    Public Async Function CargarEstablecimientos() As Task(Of Boolean)
        Dim establecimientosRsp = Await Task.Run(Function() ApiContabilidad.GetPlanTerceroEstablecimiento(0, 0, Nothing, 0))
        If establecimientosRsp.Item1.Resultado = ApiEstado.OK Then
            txbEstablecimiento.ListaDatos = establecimientosRsp.Item2
        Else
            PeldenixMensaje.Mostrar(establecimientosRsp.Item1.DetalleTexto, "Error cargando establecimientos", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Queries by DocumentoActual.Secuencial only while the field is still Nothing, so repeat calls
    ''' reuse the first result. With a document, the grid is titled with its FacturaNo and bound to
    ''' Movimientos and Otros through the ZalvaBex.DocumentoInventario cast. Without one, whether
    ''' from a failed or an empty reply, the panel is collapsed. It always returns True.
    ''' </summary>
    Public Async Function CargarMovimientosInventario() As Task(Of Boolean)
        If IsNothing(DocumentoInventario) Then
            ' The request runs on a worker thread. The Await resumes on the UI context, so
            ' assigning the field and touching controls afterward happens on the dispatcher
            ' thread.
            Dim DocumentoInventarioRsp = Await Task.Run(Function() ApiFacturacion.GetDocumentoContableInventario(DocumentoActual.Secuencial))
            If DocumentoInventarioRsp.Item1.Resultado = ApiEstado.OK Then
                DocumentoInventario = DocumentoInventarioRsp.Item2
            Else
                PeldenixMensaje.Mostrar(DocumentoInventarioRsp.Item1.DetalleTexto, "Error cargando Movimientos de Inventario", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        End If
        If Not IsNothing(DocumentoInventario) Then
            gridMovimientosInventario.Titulo = "Movimientos del Documento en Inventario " & DocumentoInventario.FacturaNo
            gridMovimientosInventario.Datos = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Movimientos
            gridFormaPago.Datos = DirectCast(DocumentoInventario, ZalvaBex.DocumentoInventario).Otros
        Else
            OcultarPanelInventario()
        End If
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Fetches the accounting document again by Secuencial instead of printing DocumentoActual, and
    ''' previews the first document returned. The overlay is removed before the result is checked. A
    ''' failed or empty reply ends with no message.
    ''' </summary>
    Private Async Sub BtnImprimirContabilidad_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando Documento...")
        Dim DocumentoRsp = Await Task.Run(Function() ApiContabilidad.GetDocumento(DocumentoActual.Secuencial, True, 0, Nothing, 0, True))
        PeldenixCargando.RemoveCargando(Me)
        If DocumentoRsp.Item1.Resultado = ApiEstado.OK Then
            If DocumentoRsp.Item2.Count > 0 Then
                Dim documento As DevExpress.XtraReports.UI.XtraReport = ReportControllerContabilidad.GetRptDocumento(DocumentoRsp.Item2(0), Parametros.GetReportSesion)
                PeldenixRptVisualizar.PrevisualizarReporte(documento, Nothing, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Queries the inventory document again for printing instead of using the cached field; the
    ''' local variable below shadows that field. A failed reply or a Nothing document ends without
    ''' any message.
    ''' </summary>
    Private Async Sub BtnImprimirInventario_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando Documento...")
        Dim DocumentoInventarioRsp = Await Task.Run(Function() ApiFacturacion.GetDocumentoContableInventario(DocumentoActual.Secuencial))
        PeldenixCargando.RemoveCargando(Me)
        If DocumentoInventarioRsp.Item1.Resultado = ApiEstado.OK Then
            If Not IsNothing(DocumentoInventarioRsp.Item2) Then
                Dim DocumentoInventario As DocumentoInventarioConsulta = DocumentoInventarioRsp.Item2
                Dim documento As DevExpress.XtraReports.UI.XtraReport = ReportControllerFacturacion.GetRptFacturaDeVentas(DocumentoInventario, Parametros.GetReportSesion, False)
                PeldenixRptVisualizar.PrevisualizarReporte(documento, Nothing, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order of steps matters here. Columns are defined before data is bound, and the lookup
    ''' lists are filled before the detail controls receive their values. The inventory document is
    ''' loaded before its totals are computed and before the visibility check below. Each lookup
    ''' query waits for the previous one, while the overlay text is updated between them.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaMovimientosDocumento()
        CargarDatosDocumento()
        OcultarPanelInventario()
        PeldenixCargando.SetCargando(Me, "Cargando Cuentas...")
        Await CargarCuentas()
        PeldenixCargando.SetText("Cargando Terceros...", Me)
        Await CargarTerceros()
        PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
        Await CargarCentrosdeCosto()
        PeldenixCargando.SetText("Cargando Establecimientos...", Me)
        Await CargarEstablecimientos()
        PeldenixCargando.RemoveCargando(Me)

        grillaMovimientoDocumento.Titulo = "Movimientos Contables del Documento " & DocumentoActual.DocumentoNombre
        grillaMovimientoDocumento.Datos = DocumentoActual.Movimientos
        ' Throws InvalidOperationException when no movement has Item equal to
        ' MovimientoSeleccionado, which includes an empty list. When several movements match, the
        ' first one is shown.
        Dim movimiento = DocumentoActual.Movimientos.First(Function(m) m.Item = MovimientoSeleccionado)
        CargarDatosMovimiento(movimiento)
        CalcularSaldos()
        Await CargarMovimientosInventario()
        CalcularSaldosInventario()
        ' Collapsing pnlDatosInventario here is what keeps the panel hidden on later visits to tab
        ' 1, because the tab handler checks its visibility.
        If IsNothing(DocumentoInventario) Then
            btnImprimirInventario.Visibility = Visibility.Collapsed
            btnImprimirTodo.Visibility = Visibility.Collapsed
            pnlDatosInventario.Visibility = Visibility.Collapsed
            OcultarPanelInventario()
        End If
    End Sub
End Class
