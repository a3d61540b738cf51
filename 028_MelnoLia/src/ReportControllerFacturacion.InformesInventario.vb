' Builds DevExpress inventory and sales reports from lists the caller has already filled. Each
' shared function creates a fresh instance of a designed report class and may adjust its group
' bands, label captions or expression bindings according to the arguments. It then sets a header
' subreport from ReportController.GetReporteCabecera, carrying a title and a line of filter text,
' and assigns the list as DataSource. Some functions call CreateDocument before returning, so the
' pages already exist; the others return the report ungenerated and leave that step to the caller.
' No state is shared between calls.
Imports DevExpress.XtraReports.UI
Imports ZalvaBex
Imports DevExpress.Data.Filtering
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.Parameters
Partial Public Class ReportControllerFacturacion

    ''' <summary>
    ''' Each of the four flags turns on one grouping level (office, warehouse, brand, category),
    ''' sorted ascending on the matching data field. Bands whose flag is False keep their designed
    ''' visibility but get no group field.
    ''' </summary>
    Public Shared Function GetRptProductosSaldosLote(listaSaldosProductos As List(Of InformeSaldoProductos), agrupaOficina As Boolean, agrupaBodega As Boolean, agrupaMarca As Boolean, agrupaCategoria As Boolean, reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim report As New rptProductosSaldosLote
        If report IsNot Nothing Then


            ' All four bands are cleared before any field is added, so a level that was not
            ' requested groups on nothing even if the designer gave it a field. Calling with every
            ' flag False yields a flat list.
            report.GroupHeaderOficina.GroupFields.Clear()
            report.GroupHeaderBodega.GroupFields.Clear()
            report.GroupHeaderMarca.GroupFields.Clear()
            report.GroupHeaderCategoria.GroupFields.Clear()
            If agrupaOficina Then
                ' With agrupaOficina and agrupaMarca True and the rest False, only the office and
                ' brand bands receive fields and are made visible, together with their footers.
                Dim GFOficina As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Oficina", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                report.GroupHeaderOficina.GroupFields.Add(GFOficina)
                report.GroupHeaderOficina.Visible = True
                report.GroupFooterOficina.Visible = True
            End If
            If agrupaBodega Then
                Dim GFBodega As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Bodega", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                report.GroupHeaderBodega.GroupFields.Add(GFBodega)
                report.GroupHeaderBodega.Visible = True
                report.GroupFooterBodega.Visible = True
            End If
            If agrupaMarca Then
                Dim GFMarca As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Marca", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                report.GroupHeaderMarca.GroupFields.Add(GFMarca)
                report.GroupHeaderMarca.Visible = True
                report.GroupFooterMarca.Visible = True
            End If
            If agrupaCategoria Then
                Dim GFCategoria As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Categoria", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                report.GroupHeaderCategoria.GroupFields.Add(GFCategoria)
                report.GroupHeaderCategoria.Visible = True
                report.GroupFooterCategoria.Visible = True
            End If
        End If


        ' The header gets a fixed title and an empty filter line; both logo arguments are
        ' Automatico.
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("INFORME DE SALDOS DE PRODUCTOS", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)

        ' DataSource has to be set before CreateDocument, otherwise the document would be
        ' generated with no rows.
        report.DataSource = listaSaldosProductos

        ' Generates the pages here, so the returned report can be shown or exported without
        ' another generation call.
        report.CreateDocument()

        Return report
    End Function


    ''' <summary>
    ''' Same grouping logic as the lot version but on the size-based report class. The return type
    ''' is Object, so callers must cast it to use it as an XtraReport.
    ''' </summary>
    Public Shared Function GetRptProductosSaldosTalla(listaSaldosProductos As List(Of InformeSaldoProductos), agrupaOficina As Boolean, agrupaBodega As Boolean, agrupaMarca As Boolean, agrupaCategoria As Boolean, reportSesion As ReportSesionInfo) As Object

        Dim report As New rptProductosSaldosTalla

        If report IsNot Nothing Then
            report.GroupHeaderOficina.GroupFields.Clear()
            report.GroupHeaderBodega.GroupFields.Clear()
            report.GroupHeaderMarca.GroupFields.Clear()
            report.GroupHeaderCategoria.GroupFields.Clear()
            If agrupaOficina Then
                Dim GFOficina As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Oficina", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                report.GroupHeaderOficina.GroupFields.Add(GFOficina)
                report.GroupHeaderOficina.Visible = True
                report.GroupFooterOficina.Visible = True
            End If
            If agrupaBodega Then
                Dim GFBodega As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Bodega", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                report.GroupHeaderBodega.GroupFields.Add(GFBodega)
                report.GroupHeaderBodega.Visible = True
                report.GroupFooterBodega.Visible = True
            End If
            If agrupaMarca Then
                Dim GFMarca As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Marca", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                report.GroupHeaderMarca.GroupFields.Add(GFMarca)
                report.GroupHeaderMarca.Visible = True
                report.GroupFooterMarca.Visible = True
            End If
            If agrupaCategoria Then
                Dim GFCategoria As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Categoria", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                report.GroupHeaderCategoria.GroupFields.Add(GFCategoria)
                report.GroupHeaderCategoria.Visible = True
                report.GroupFooterCategoria.Visible = True
            End If
        End If


        report.subHeader.ReportSource = ReportController.GetReporteCabecera("INFORME DE SALDOS DE PRODUCTOS", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)

        report.DataSource = listaSaldosProductos

        report.CreateDocument()

        Return report
    End Function

    ''' <summary>
    ''' Returns the report without calling CreateDocument; the caller must generate the document
    ''' before the pages exist.
    ''' </summary>
    Public Shared Function GetRptBalanceInventario(listaBalanceInventario As List(Of BalanceInventario), mesDesde As String, mesHasta As String, reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim report As New rptBalanceInventario

        ' The month bounds are inserted exactly as given; for example, "01" and "03" produce "Mes
        ' Desde: 01  Hasta: 03".
        Dim textMesAnio As String = "Mes Desde: " & mesDesde & "  Hasta: " & mesHasta

        report.subHeader.ReportSource = ReportController.GetReporteCabecera("BALANCE PRODUCTOS DE INVENTARIO CANTIDADES Y VALORES", reportSesion, True, textMesAnio, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        ' Reads reportSesion.Usuario for the user name and terminal labels, so the session must
        ' carry a user.
        report.lbUsuario.Text = reportSesion.Usuario.Nombre
        report.idPc.Text = reportSesion.Usuario.Terminal

        report.DataSource = listaBalanceInventario

        Return report
    End Function

    ''' <summary>
    ''' The title names a product range, and the agruparPorProducto flag swaps which data fields the
    ''' two group bands use. The report is returned without calling CreateDocument.
    ''' </summary>
    Public Shared Function GetRptConsultaMovimientoInventario(reportSesion As ReportSesionInfo, listaProductoMovimientos As List(Of BalanceInventario), fechaDesde As String, fechaHasta As String, agruparPorProducto As Boolean, Optional productoDesde As String = Nothing, Optional productoHasta As String = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim report As New rptConsultaMovimientoInventario
        Dim textProductos As String
        ' The two bounds are tested together, so text in either one adds a range. For example,
        ' productoDesde "A1" with no productoHasta gives " De A1 A ".
        If Not String.IsNullOrWhiteSpace(productoDesde & productoHasta) Then
            textProductos = " De " & productoDesde & " A " & productoHasta
        ElseIf listaProductoMovimientos.Count > 0 AndAlso listaProductoMovimientos.TrueForAll(Function(m) Object.Equals(m.Codigo, listaProductoMovimientos.Item(0).Codigo)) Then
            ' With no product range given and every row on one product, the title shows that
            ' product's code as both bounds. An empty list or several products add no range.
            textProductos = " De " & listaProductoMovimientos.Item(0).Codigo & " A " & listaProductoMovimientos.Item(0).Codigo
        Else
            ' An empty suffix leaves the title as just "Movimientos De Productos".
            textProductos = ""
        End If
        ' Swaps the two grouping levels. The band named for warehouses now groups by product
        ' Codigo and shows code and Nombre, while the band named for products groups by Bodega and
        ' shows the warehouse code and name. Each Remove uses Item(0), so every band and label
        ' touched here must already have at least one group field or binding from the designer.
        If agruparPorProducto = True Then
            report.GrupoBodega.GroupFields.Remove(report.GrupoBodega.GroupFields.Item(0))
            report.GrupoBodega.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("Codigo"))
            report.lbBodega.ExpressionBindings.Remove(report.lbBodega.ExpressionBindings.Item(0))
            report.lbBodega.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Codigo"))
            report.lbNombreBodega.ExpressionBindings.Remove(report.lbNombreBodega.ExpressionBindings.Item(0))
            report.lbNombreBodega.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Nombre"))
            report.GrupoProducto.GroupFields.Remove(report.GrupoProducto.GroupFields.Item(0))
            report.GrupoProducto.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("Bodega"))
            report.lbProducto.ExpressionBindings.Remove(report.lbProducto.ExpressionBindings.Item(0))
            report.lbProducto.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Bodega"))
            report.lbNombreProducto.ExpressionBindings.Remove(report.lbNombreProducto.ExpressionBindings.Item(0))
            report.lbNombreProducto.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NombreBodega"))
            ' The captions are swapped to match the new grouping, and the warehouse final-balance
            ' label is hidden.
            report.lbSaldoFinalProducto.Text = "Saldo Final Bodega:"
            report.lbTotalBodega.Text = "Saldo Final Producto:"
            report.lbFinalBodega.Visible = False
        End If

        ' The date bounds are used verbatim, with no parsing or formatting.
        Dim textFechas As String = "Fecha Desde: " & fechaDesde & " Hasta: " & fechaHasta

        report.subHeader.ReportSource = ReportController.GetReporteCabecera("Movimientos De Productos" & textProductos, reportSesion, True, textFechas, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        report.lbUsuario.Text = reportSesion.Usuario.Nombre
        report.idPc.Text = reportSesion.Usuario.Terminal
        report.DataSource = listaProductoMovimientos
        Return report
    End Function

    ''' <summary>
    ''' Builds the individualized-product entry/exit report. The tipo argument goes straight into
    ''' the title; for example, "ENTRADAS" gives "INFORME DE ENTRADAS DE PRODUCTOS
    ''' INDIVIDUALIZADOS". The report is returned without generation.
    ''' </summary>
    Public Shared Function GetRptEntradaSalidaProductoIndividualizado(listaProductosIndividualizados As List(Of ProductoIndividualEntradaSalida), fechaDesde As DateTime, fechaHasta As DateTime, producto As String, estado As String, tipo As String, reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim report As New rptEntradaSalidaProductosIND

        If String.IsNullOrWhiteSpace(producto) Then
            producto = "TODOS"
        End If
        If String.IsNullOrWhiteSpace(estado) Then
            estado = "TODOS"
        End If


        ' ToShortDateString formats the dates in the current culture, so the header text varies
        ' with the machine's regional settings.
        Dim textEntrada = String.Format("Producto: {0}  Estado: {1}  FechaDesde:{2}  Hasta: {3}", producto, estado, fechaDesde.ToShortDateString, fechaHasta.ToShortDateString)

        report.subHeader.ReportSource = ReportController.GetReporteCabecera("INFORME DE " & tipo & " DE PRODUCTOS INDIVIDUALIZADOS", reportSesion, True, textEntrada, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)

        report.lbUsuario.Text = reportSesion.Usuario.Nombre
        report.idPc.Text = reportSesion.Usuario.Terminal

        report.DataSource = listaProductosIndividualizados

        Return report
    End Function

    ''' <summary>
    ''' The oficina argument is dereferenced at once, so it must not be Nothing. The optional
    ''' cliente and vendedor each reveal their own block of labels only when supplied.
    ''' </summary>
    Public Shared Function GetRptInformeRentabilidad(reportSesion As ReportSesionInfo, InformeRentabilidad As List(Of InformeRentabilidad), oficina As VelraRo.Oficina, fechaDesde As DateTime, fechaHasta As DateTime, agrupamiento As String, incluyeDevoluciones As Boolean, IncluyeAgrupacionOficina As Boolean, Optional cliente As BelneLio.Cliente = Nothing, Optional vendedor As Vendedor = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim report As New rptInformeRentabilidad
        Dim oficinaTexto As String = oficina.Codigo & " - " & oficina.Nombre
        Dim textFechasOficina As String = "Fecha Desde: " & fechaDesde.ToShortDateString & "  Hasta: " & fechaHasta.ToShortDateString & "  Oficina: " & oficinaTexto

        report.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Rentabilidad por Producto", reportSesion, True, textFechasOficina, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)


        ' The office group is cleared on every call and added back only when
        ' IncluyeAgrupacionOficina is True, so by default the rows are not grouped by office.
        report.GroupHeaderBandOficina.GroupFields.Clear()

        If Not IsNothing(cliente) Then
            report.titleCliente.Visible = True
            report.lbCodigoCliente.Visible = True
            report.lbNombreCliente.Visible = True
            ' Identificacion is converted with CStr before being placed in the label.
            report.lbCodigoCliente.Text = CStr(cliente.Identificacion)
            report.lbNombreCliente.Text = cliente.NombreTercero
        End If

        If Not IsNothing(vendedor) Then
            report.titleVendedor.Visible = True
            report.lbCodigoVendedor.Visible = True
            report.lbNombreVendedor.Visible = True
            report.lbCodigoVendedor.Text = CStr(vendedor.Identificacion)
            report.lbNombreVendedor.Text = vendedor.Nombre
        End If

        ' When the flag is False, the label keeps its designed text.
        If incluyeDevoluciones Then
            report.lbIncluyeDevVentas.Text = "Informe Incluye Ventas y Devoluciones"
        End If
        ' Only the exact, case-sensitive values "PorProducto" and "PorCategoria" rebind the first
        ' two columns. Any other value keeps the designed bindings and column titles. Each
        ' rebinding removes Item(0), so both labels need an existing binding.
        If agrupamiento = "PorProducto" Then
            report.titleFactura.Text = "Producto"
            report.lbCodigoFactura.ExpressionBindings.Remove(report.lbCodigoFactura.ExpressionBindings.Item(0))
            report.lbCodigoFactura.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "CodigoProducto"))
            report.titleTercero.Text = "Nombre del Producto"
            report.lbNombreTercero.ExpressionBindings.Remove(report.lbNombreTercero.ExpressionBindings.Item(0))
            report.lbNombreTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NombreProducto"))

        ElseIf agrupamiento = "PorCategoria" Then
            report.titleFactura.Text = "Categoría"
            report.lbCodigoFactura.ExpressionBindings.Remove(report.lbCodigoFactura.ExpressionBindings.Item(0))
            report.lbCodigoFactura.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Categoria"))
            report.titleTercero.Text = "Nombre de Categoría"
            report.lbNombreTercero.ExpressionBindings.Remove(report.lbNombreTercero.ExpressionBindings.Item(0))
            report.lbNombreTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "DescripcionCategoria"))
        End If

        If IncluyeAgrupacionOficina Then
            ' The grouping is ascending on the Oficina field, and the office header and footer
            ' bands are both made visible.
            Dim GFOficina As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField("Oficina", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
            report.GroupHeaderBandOficina.GroupFields.Add(GFOficina)
            report.GroupHeaderBandOficina.Visible = True
            report.GroupFooterBandOficina.Visible = True
        End If


        report.lbUsuario.Text = reportSesion.Usuario.Nombre
        report.idPc.Text = reportSesion.Usuario.Terminal

        ' Returned without calling CreateDocument, so the caller generates the document.
        report.DataSource = InformeRentabilidad

        Return report

    End Function

    ''' <summary>
    ''' Builds the customer delivery-note report and generates its pages before returning it.
    ''' </summary>
    Public Shared Function GetRptInformeRemisiones(reportSesion As ReportSesionInfo, ListaRemisiones As List(Of RemisionesInforme), fechaDesde As DateTime, fechaHasta As DateTime, estado As String) As DevExpress.XtraReports.UI.XtraReport

        Dim report As New rptInformeRemisiones()
        ' The vbLf placed between the date range and the state moves "Estado" onto a second line
        ' of the header text.
        Dim textFechas As String = String.Format("Fecha Desde: {0}  Hasta: {1} {2}  Estado: {3}", fechaDesde.ToShortDateString, fechaHasta.ToShortDateString, vbLf, estado)
        report.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Remisiones a Clientes", reportSesion, True, textFechas, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        report.DataSource = ListaRemisiones
        report.CreateDocument()
        Return report
    End Function

    Public Shared Function GetRptInformeProductoIndividualizado(reportSesion As ReportSesionInfo, ListaProductos As List(Of ProductoIndividualizadoInforme), estado As String, Optional producto As String = Nothing) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New rptProductoIndividualizadoInforme()

        If String.IsNullOrWhiteSpace(producto) Then
            producto = "TODOS"
        End If


        Dim textFechas As String = String.Format("Producto: {0}  Estado: {1}", producto, estado)

        report.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Productos Individualizados", reportSesion, True, textFechas, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        ' This report carries the user name and terminal in a footer subreport rather than in
        ' lbUsuario and idPc labels, as the other reports do.
        report.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal, Nothing)
        report.DataSource = ListaProductos
        ' The pages are generated here, after both subreports and the data source have been set.
        report.CreateDocument()
        Return report
    End Function

End Class
