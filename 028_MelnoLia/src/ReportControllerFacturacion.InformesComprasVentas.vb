' Builds DevExpress reports for inventory transfers, barcode labels, promotions and purchase and
' sales summaries, each as a shared factory method on this partial controller class. Most methods
' follow one pattern: create a designed report, fill its header subreport from
' ReportController.GetReporteCabecera with a title and a date, office or filter subtitle, set a
' footer subreport or user and terminal labels, bind the given list as DataSource and return it.
' Some call CreateDocument before returning and others leave page generation to the caller. The
' daily purchases report nests subreports built by other factory methods of the class, including
' GetRptResumenDiarioCompras below.
Imports System.Drawing
Imports DevExpress.XtraReports.UI
Imports ZalvaBex
Imports DevExpress.XtraPrinting.Drawing

Partial Public Class ReportControllerFacturacion

    ''' <summary>
    ''' Rows whose Oficina equals OficinaOrigen are the origin side of the transfer; the header
    ''' labels, watermark and amount in words come from these rows and are only set when there is at
    ''' least one. With none, only the user label is filled and the full list is still bound and
    ''' rendered.
    ''' </summary>
    Public Shared Function GetRptTrasladoInventario(listaMovimientos As List(Of TrasladoInventario), reportSesion As ReportSesionInfo, Optional Estado As String = "") As XtraReport

        Dim objReporte As rptTrasladoInventario
        objReporte = New rptTrasladoInventario

        ' Only origin-side rows are kept here, but the DataSource assigned later is the whole
        ' listaMovimientos, so destination rows still print in the detail.
        Dim registros = listaMovimientos.Where(Function(t) t.Oficina = t.OficinaOrigen).ToList

        If registros.Count > 0 Then
            Dim regBase As TrasladoInventario
            regBase = registros.First

            ' When the base row's office is not its destination office, both document numbers are
            ' shown. First throws InvalidOperationException if no row in the list has Oficina
            ' different from OficinaOrigen. PadLeft turns SecComp 42 into "000042"; numbers longer
            ' than six digits are not cut.
            If regBase.Oficina <> regBase.OficinaDestino Then

                Dim regDestino = listaMovimientos.First(Function(t) Not t.Oficina = t.OficinaOrigen)

                objReporte.lbDocumentoOrigen.Text = regBase.TipoComp & "-" & regBase.IdTipoComp & "  " & regBase.SecComp.ToString.PadLeft(6, "0"c)
                objReporte.lbDocumentoDestino.Text = regDestino.TipoComp & "-" & regDestino.IdTipoComp & "  " & regDestino.SecComp.ToString.PadLeft(6, "0"c)
            End If

            ' The four branches differ only in the image resource. Any other Estado, including the
            ' default empty string, leaves the report without a watermark. The comparisons are
            ' exact and case-sensitive, so "e" does not match.
            If Estado = "E" Then
                objReporte.Watermark.Image = My.Resources.ESPERA
                objReporte.Watermark.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
                objReporte.Watermark.ImageTiling = False
                objReporte.Watermark.ImageViewMode = ImageViewMode.Stretch
                objReporte.Watermark.ShowBehind = True
                objReporte.Watermark.ImageTransparency = 150
            ElseIf Estado = "R" Then
                objReporte.Watermark.Image = My.Resources.RECIBIDO
                objReporte.Watermark.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
                objReporte.Watermark.ImageTiling = False
                objReporte.Watermark.ImageViewMode = ImageViewMode.Stretch
                objReporte.Watermark.ShowBehind = True
                objReporte.Watermark.ImageTransparency = 150
            ElseIf Estado = "N" Then
                objReporte.Watermark.Image = My.Resources.ANULADO
                objReporte.Watermark.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
                objReporte.Watermark.ImageTiling = False
                objReporte.Watermark.ImageViewMode = ImageViewMode.Stretch
                objReporte.Watermark.ShowBehind = True
                objReporte.Watermark.ImageTransparency = 150
            ElseIf Estado = "A" Then
                objReporte.Watermark.Image = My.Resources.ACEPTADO
                objReporte.Watermark.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
                objReporte.Watermark.ImageTiling = False
                objReporte.Watermark.ImageViewMode = ImageViewMode.Stretch
                objReporte.Watermark.ShowBehind = True
                objReporte.Watermark.ImageTransparency = 150
            End If

            ' Only origin-side rows are summed, so destination rows in the bound list add nothing
            ' to the amount written in words.
            Dim Total As Decimal = registros.Sum(Function(t) t.ValorC)

            ' The amount in words depends on the company passed from the session and is wrapped in
            ' parentheses, e.g. "( ... )".
            objReporte.lbValorEnLetras.Text = "( " + VelraRo.NumeroALetras.NumEnLetras(Total, reportSesion.Empresa) + " )"

            objReporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Traslado de Mercancia", reportSesion, True, "", TipoLogoReporte.LogoEmpresa)

            Dim secComp = regBase.SecComp.ToString
            objReporte.lbDocNo.Text = regBase.TipoComp & "-" & regBase.IdTipoComp & "  " & secComp.PadLeft(6, "0"c)

            ' The "MMM" month abbreviation follows the current culture of the thread building the
            ' report.
            objReporte.lbFechaDoc.Text = regBase.FechaDoc.ToString("dd-MMM-yyyy")
            objReporte.lbOficinaOrigen.Text = regBase.OficinaOrigenNombre
            objReporte.lbOficinaDestino.Text = regBase.OficinaDestinoNombre
            objReporte.lbBodegaOrigen.Text = regBase.BodNomOrigen
            objReporte.lbBodegaDestino.Text = regBase.BodNomdestino
            objReporte.lbDescripcion.Text = regBase.Comentario
            objReporte.lbElaboro.Text = regBase.Usuario
        End If

        ' Set whether or not any origin rows were found.
        objReporte.lbUsuario.Text = reportSesion.Usuario.Nombre


        objReporte.DataSource = listaMovimientos
        ' Pages are generated here, so the returned report is ready to show or export. Labels
        ' changed after this call would not appear until the document is created again.
        objReporte.CreateDocument()
        Return objReporte

    End Function

    ''' <summary>
    ''' Only copies the options and the product list onto the report's own properties. No DataSource
    ''' is bound and CreateDocument is not called, so the layout is built when the caller or the
    ''' report itself generates the document.
    ''' </summary>
    Public Shared Function GetRptCodigodeBarras(listaProductos As List(Of Producto), tipoCodigo As String, mostrarNombre As Boolean, mostrarCodigo As Boolean, numeroColumnas As Integer, cantidadCodigosProducto As Integer) As XtraReport

        Dim objReporte = New rptCodigodeBarras With {
                .MostrarCodigo = mostrarCodigo,
                .MostrarNombre = mostrarNombre,
                .CantidadStickers = cantidadCodigosProducto,
                .CantidadColumnas = numeroColumnas,
                .TipoCodigo = tipoCodigo,
                .ListaProductos = listaProductos
            }

        Return objReporte
    End Function

    ''' <summary>
    ''' The promotions list is bound directly with no filtering. The header is built without a
    ''' subtitle, and the document is generated before returning.
    ''' </summary>
    Public Shared Function GetRptPromocionesConProducto(listapromocionesConProducto As List(Of PrecioPromocion), reportSesion As ReportSesionInfo) As XtraReport
        Dim Reporte As rptPromociones
        Reporte = New rptPromociones

        Reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Promociones", reportSesion, True)
        Reporte.DataSource = listapromocionesConProducto
        Reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        Reporte.lbTerminal.Text = reportSesion.Usuario.Terminal

        Reporte.CreateDocument()
        Return Reporte
    End Function

    ''' <summary>
    ''' Both optional filters default to Nothing and are appended to the subtitle only when given.
    ''' With a price list 3 named "Mayorista" the extra text is " Lista : 3 Mayorista", and a
    ''' promotion adds "  Promoción : " plus its sequence and name after it.
    ''' </summary>
    Public Shared Function GetRptVentasyDevolucionPorListayPromo(reportSesion As ReportSesionInfo, fechaDesde As Date, fechaHasta As Date, listaRegistroVentasPromociones As List(Of VentasProductoPromocionesInforme), Optional listaprecio As ListaPrecios = Nothing, Optional listaPromocion As PrecioPromocion = Nothing) As XtraReport
        Dim Reporte As New rptInformeVentasPorListayPromocion
        Dim tituloAdicional As String
        tituloAdicional = ""
        If Not IsNothing(listaprecio) Then
            tituloAdicional = tituloAdicional & " Lista : " & listaprecio.NumeroLista & " " & listaprecio.Nombre
        End If
        If Not IsNothing(listaPromocion) Then
            tituloAdicional = tituloAdicional & "  Promoción : " & listaPromocion.Secuencial & " " & listaPromocion.NombrePromo
        End If

        Dim subTitle As String

        ' The dates are turned into text by VB string concatenation instead of ToShortDateString
        ' as in the other methods. vbLf puts the list and promotion text on a second line.
        subTitle = " Fecha Desde :  " & fechaDesde & "  Fecha Hasta :  " & fechaHasta & vbLf & "  " & tituloAdicional

        Reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Ventas y Devoluciones Por Listas y Promociones", reportSesion, True, subTitle)
        Reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        Reporte.lbTerminal.Text = reportSesion.Usuario.Terminal
        Reporte.DataSource = listaRegistroVentasPromociones

        Reporte.CreateDocument()
        Return Reporte
    End Function

    ''' <summary>
    ''' The main report is bound to the daily purchase rows and gets four subreports, each built
    ''' from its own list by a separate factory method. CreateDocument is not called on the main
    ''' report, so the caller triggers generation.
    ''' </summary>
    Public Shared Function GetRptInformeDiarioCompras(reportSesion As ReportSesionInfo, InformeDiarioCompras As List(Of InformeDiarioCompras), fechaDesde As Date, fechaHasta As Date, oficina As String, listaResumenFormasPago As List(Of ResumenFormaPagoAgrupada), listaResumenVentasPC As List(Of ResumenVentasPorPC), listaConsecutivoDocumento As List(Of ConsecutivoDocumentoPorTipo), listaResumenDiarioCompras As List(Of ResumenDiarioCompras)) As XtraReport
        Dim Reporte As rptInformeDiarioCompras
        Reporte = New rptInformeDiarioCompras

        Dim titulo As String = "Informe de Compras Diarias"
        ' The vbLf in slot {2} moves the office onto a second subtitle line.
        Dim SubTitulo As String =
            String.Format("Fecha Desde: {0} Hasta: {1} {2} Oficina: {3}", fechaDesde.ToShortDateString,
                          fechaHasta.ToShortDateString, vbLf, oficina)
        Reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, SubTitulo)

        Reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal)
        Reporte.DataSource = InformeDiarioCompras
        ' False is passed as the second argument here, while the sales-by-payment report below
        ' passes True to the same builder.
        Reporte.rptResumenFormaPago.ReportSource = GetRptResumenFormaPago(listaResumenFormasPago, False)
        Reporte.rptConsecutivoDocumento.ReportSource = GetRptConsecutivoDocumento(listaConsecutivoDocumento)
        Reporte.rptResumenVentasPorPC.ReportSource = GetRptResumenVentasPC(listaResumenVentasPC)
        ' The slot named rptResumenVentas receives the purchases-by-type summary built just below.
        Reporte.rptResumenVentas.ReportSource = GetRptResumenDiarioCompras(listaResumenDiarioCompras)

        Return Reporte
    End Function

    ''' <summary>
    ''' Used as a subreport of the daily purchases report. Its document is created here, before the
    ''' parent is generated.
    ''' </summary>
    Public Shared Function GetRptResumenDiarioCompras(listaResumenCompras As List(Of ResumenDiarioCompras)) As XtraReport
        Dim Reporte As rptResumenComprasPorTipo
        Reporte = New rptResumenComprasPorTipo
        Reporte.DataSource = listaResumenCompras

        Reporte.CreateDocument()

        Return Reporte
    End Function

    ''' <summary>
    ''' Same header and footer layout as the daily purchases report, but with no subreports. The
    ''' document is not created here.
    ''' </summary>
    Public Shared Function GetRptResumenComprasTercero(reportSesion As ReportSesionInfo, ResumenCompras As List(Of ResumenComprasTercero), fechaDesde As Date, fechaHasta As Date, oficina As String) As XtraReport
        Dim Reporte As rptResumenComprasTercero
        Reporte = New rptResumenComprasTercero

        Dim titulo As String = "Resumen de Compras por Tercero"
        Dim SubTitulo As String =
            String.Format("Fecha Desde: {0} Hasta: {1} {2} Oficina: {3}", fechaDesde.ToShortDateString,
                          fechaHasta.ToShortDateString, vbLf, oficina)
        Reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, SubTitulo)

        Reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal)

        Reporte.DataSource = ResumenCompras

        Return Reporte
    End Function

    ''' <summary>
    ''' Reporte de Informe de Ventas por factura
    ''' </summary>
    ''' <param name="reportSesion"></param>
    ''' <param name="InformeVentas"></param>
    ''' <param name="fechaDesde"></param>
    ''' <param name="fechaHasta"></param>
    ''' <param name="oficina"></param>
    ''' <returns></returns>
    Public Shared Function GetRptInformeVentasFactura(reportSesion As ReportSesionInfo, InformeVentas As List(Of InformeVentasFactura), listaResumen As List(Of ResumenDiarioVentas), fechaDesde As Date, fechaHasta As Date, oficina As String, agruparVendedor As Boolean) As XtraReport
        Dim Reporte As rptInformeVentasFactura
        Reporte = New rptInformeVentasFactura

        Dim titulo As String = "Informe de Ventas por Factura"
        Dim SubTitulo As String =
            String.Format("Fecha Desde: {0} Hasta: {1} {2} Oficina: {3}", fechaDesde.ToShortDateString,
                          fechaHasta.ToShortDateString, vbLf, oficina)

        ' Without vendor grouping, the first group field is removed and the group header and
        ' footer are hidden, so invoices are listed without per-vendor breaks. RemoveAt(0) throws
        ' if the group has no fields. Each call works on a new report instance, so later calls
        ' still start with the grouping in place.
        If Not agruparVendedor Then
            Reporte.GrupoVendedor.GroupFields.RemoveAt(0)
            Reporte.GrupoVendedor.Visible = False
            Reporte.PieVendedor.Visible = False
        End If


        ' The daily sales summary subreport is attached whatever the grouping choice.
        Reporte.rptResumenVentas.ReportSource = GetRptResumenVentas(listaResumen)

        Reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, SubTitulo)

        Reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal)

        Reporte.DataSource = InformeVentas
        Return Reporte
    End Function

    ''' <summary>
    ''' A blank or Nothing office prints as "TODAS". The payment-type codes are matched exactly and
    ''' case-sensitively, and any other value prints unchanged. For example "efectivo" becomes
    ''' "Pagos en Efectivo del Disponible", while "Efectivo" stays as it is.
    ''' </summary>
    Public Shared Function GetRptInformeVentasFormaPago(reportSesion As ReportSesionInfo, InformeVentas As List(Of InformeVentasFormaPago), listaResumen As List(Of ResumenFormaPagoAgrupada), fechaDesde As Date, fechaHasta As Date, Oficina As String, formaPago As String) As XtraReport
        Dim Reporte As rptInformeVentasFormaPago
        Reporte = New rptInformeVentasFormaPago

        If String.IsNullOrWhiteSpace(Oficina) Then
            Oficina = "TODAS"
        End If

        If formaPago = "todas" Then formaPago = "Todas las Formas de Pago"
        If formaPago = "efectivo" Then formaPago = "Pagos en Efectivo del Disponible"
        If formaPago = "cobrar" Then formaPago = "Pagos a Cuentas por Cobrar(Cartera)"
        If formaPago = "pagar" Then formaPago = "Pagos a Cuentas por Pagar(Proveedores)"
        If formaPago = "otras" Then formaPago = "Otras Formas de Pago"

        Dim titulo As String = "Informe de Ventas por Forma de Pago"
        ' Two vbLf breaks give three subtitle lines: the dates, the office, then the payment-type
        ' text.
        Dim SubTitulo As String =
            String.Format("Fecha Desde: {0} Hasta: {1} {2} Oficina: {3} {4} {5}", fechaDesde.ToShortDateString,
                          fechaHasta.ToShortDateString, vbLf, Oficina, vbLf, formaPago)
        ' The summary subreport is built with True here, unlike the False used by the daily
        ' purchases report.
        Reporte.rptResumenFormaPago.ReportSource = GetRptResumenFormaPago(listaResumen, True)

        Reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, SubTitulo)

        Reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal)

        Reporte.DataSource = InformeVentas

        Return Reporte
    End Function


    Public Shared Function GetRptInformeVentasTipoiva(reportSesion As ReportSesionInfo, InformeVentas As List(Of InformeVentasTipoIva), fechaDesde As Date, fechaHasta As Date, oficina As String, impuesto As String) As XtraReport
        Dim Reporte As rptInformeVentasTipoIva
        Reporte = New rptInformeVentasTipoIva

        ' Only the tax filter gets a default. A blank office is printed as it was received, unlike
        ' the payment-type report above.
        If String.IsNullOrWhiteSpace(impuesto) Then impuesto = "TODOS"

        Dim titulo As String = "INFORME DE VENTAS Y DEVOLUCIONES POR TIPO DE IMPUESTO"
        Dim SubTitulo As String =
            String.Format("Fecha Desde: {0} Hasta: {1} {2} Oficina: {3}  Impuestos: {4}", fechaDesde.ToShortDateString,
                          fechaHasta.ToShortDateString, vbLf, oficina, impuesto)

        Reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, SubTitulo)

        Reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal)

        Reporte.DataSource = InformeVentas

        Return Reporte
    End Function


    ''' <summary>
    ''' Oficina is read for both Codigo and Nombre, so it must not be Nothing. Estado codes T, A, F
    ''' and R are expanded to words, and any other code prints as given.
    ''' </summary>
    Public Shared Function GetRptConsultaSerialPorProducto(reportSesion As ReportSesionInfo, listaSerialInf As List(Of InformeSerialesProducto), Oficina As VelraRo.Oficina, Bodega As Integer, Producto As String, Estado As String, ImpSerial As Boolean) As XtraReport
        Dim Reporte As rptConsultarSerialesProductos
        Reporte = New rptConsultarSerialesProductos
        ' A warehouse value of 0 prints "Todas"; any other value prints the number itself, not a
        ' warehouse name.
        Dim NomBodega = If(Bodega = 0, "Todas", Bodega)

        If IsNothing(Producto) Then Producto = "Todos"

        If Estado = "T" Then Estado = "TODOS"
        If Estado = "A" Then Estado = "ACTIVAS"
        If Estado = "F" Then Estado = "FACTURADAS"
        If Estado = "R" Then Estado = "REMISIONADAS"

        Dim titulo As String = "Informe de Seriales por Oficina y Producto"

        Dim subTitle As String =
                String.Format("Oficina: {0}  Producto: {1}  Bodega: {2}  Estado: {3}",
                              Oficina.Codigo, Producto, NomBodega, Estado)

        ' The subtitle shows the office code, while the office name goes to its own label.
        Reporte.IbNomOficina.Text = Oficina.Nombre

        Reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, subTitle)

        Reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        Reporte.lbTerminal.Text = reportSesion.Usuario.Terminal
        ' ImpSerial shows or hides the DetailReport band that lists the serial rows; the rest of
        ' the report prints either way.
        Reporte.DetailReport.Visible = ImpSerial
        Reporte.DataSource = listaSerialInf

        ' Generated here, after the band's visibility is set, so the choice is reflected in the
        ' pages.
        Reporte.CreateDocument()

        Return Reporte

    End Function

End Class
