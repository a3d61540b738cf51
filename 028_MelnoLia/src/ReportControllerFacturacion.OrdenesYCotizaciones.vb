' Builds DevExpress report objects for sales, inventory, purchasing, delivery and quotation
' documents from lists or single records passed in by callers. Most builders create a report
' instance, attach a header subreport from ReportController.GetReporteCabecera, sometimes a footer
' from GetReportePiePagina, set margins and a watermark from the document's voucher settings, then
' bind a data source. Single records are wrapped in a one-element list because the reports bind to
' collections. Some builders call CreateDocument so the caller gets a generated document, while
' others return the report ungenerated. The quotation builder can download a watermark image over
' HTTP and decode it with ByteToImage.
Imports System.Drawing.Printing
Imports System.IO
Imports DevExpress.Drawing
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports System.Net

Partial Public Class ReportControllerFacturacion

    '.....................................................................
    Public Shared Function GetRptInformeDiarioVentas(reportSesion As ReportSesionInfo,
                                                     ByVal listaInformeDiarioVentas As List(Of InformeDiarioVentas),
                                                     ByVal listaResumenFormasPago As List(Of ResumenFormaPagoAgrupada),
                                                     ByVal listaResumenVentasPC As List(Of ResumenVentasPorPC),
                                                     ByVal listaConsecutivoDocumento As List(Of ConsecutivoDocumentoPorTipo),
                                                     ByVal listaResumenDiarioVentas As List(Of ResumenDiarioVentas),
                                                     ByVal ImprimeinformeMaquina As Boolean,
                                                     ByVal fechaDesde As Date,
                                                     ByVal fechaHasta As Date,
                                                     ByVal oficina As Oficina,
                                                     Optional listaMaquinasFacturadoras As List(Of MaquinasFacturadoras) = Nothing,
                                                     Optional tituloInforme As String = Nothing) As XtraReport
        ' Binds the main band to listaInformeDiarioVentas and fills four summary subreports from
        ' the other lists. The machine subreport is used only when requested. The document is not
        ' generated here.
        Dim reporte = New rptInformeDiarioVentas

        ' A blank or whitespace title falls back to the default heading.
        If String.IsNullOrWhiteSpace(tituloInforme) Then
            tituloInforme = "COMPROBANTE INFORME DIARIO"
        End If
        ' oficina must not be Nothing, since Codigo and Nombre are read directly; code 3 with name
        ' Centro gives "3 - Centro".
        Dim CodOfi = oficina.Codigo & " - " & oficina.Nombre
        ' Dates use the current culture's short format, and vbLf moves the office onto a second
        ' header line.
        Dim Parametros As String = $"Fecha Desde: {fechaDesde.ToShortDateString} Hasta: {fechaHasta.ToShortDateString} {vbLf} Oficina: {CodOfi}"
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(tituloInforme, reportSesion, True, Parametros, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal, Nothing)

        reporte.DataSource = listaInformeDiarioVentas

        reporte.rptResumenFormaPago.ReportSource = GetRptResumenFormaPago(listaResumenFormasPago, False)
        reporte.rptResumenVentasPorPC.ReportSource = GetRptResumenVentasPC(listaResumenVentasPC)
        reporte.rptConsecutivoDocumento.ReportSource = GetRptConsecutivoDocumento(listaConsecutivoDocumento)
        reporte.rptResumenVentas.ReportSource = GetRptResumenVentas(listaResumenDiarioVentas)

        ' When the flag is False the subreport is hidden and its source is never built, so
        ' listaMaquinasFacturadoras may stay Nothing. When True the list is passed on as given.
        If ImprimeinformeMaquina Then
            reporte.rptInformeMaquinas.Visible = True
            reporte.rptInformeMaquinas.ReportSource = GetRptInformeMaquinas(listaMaquinasFacturadoras)
        Else
            reporte.rptInformeMaquinas.Visible = False
        End If

        Return reporte

    End Function

    '     .....................................................................
    Public Shared Function GetRptProductos(ByVal listaProductos As List(Of Producto), ByVal parametros As String, ByVal reportSesion As ReportSesionInfo) As xtraReport
        Dim reporte = New rptProducto
        ' The prefix is added only to non-blank text, so "Marca X" becomes "Filtro: Marca X",
        ' while a blank value reaches the header unchanged.
        If Not String.IsNullOrWhiteSpace(parametros) Then
            parametros = "Filtro: " & parametros
        End If
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("INFORME DE PRODUCTOS", reportSesion, True, parametros, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal, Nothing)

        reporte.DataSource = listaProductos
        ' Generates the pages before returning, so the caller receives a ready document.
        reporte.CreateDocument()
        Return reporte
    End Function

    '.............................................................................
    Public Shared Function GetRptBodegas(ByVal listaBodegas As List(Of Bodegas), ByVal reportSesion As ReportSesionInfo) As xtraReport

        ' User and terminal go straight into labels instead of a footer subreport. The header gets
        ' False and an empty parameter string, and the report is returned without CreateDocument.
        Dim reporte = New rptBodegas
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("INFORME DE BODEGAS EMPRESA", reportSesion, False, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.idPc.Text = reportSesion.Usuario.Terminal

        reporte.DataSource = listaBodegas
        Return reporte
    End Function

    '.............................................................................
    Public Shared Function GetRptOrdenCompra(OrdenCompra As OrdenCompraConsulta, reportSesion As ReportSesionInfo) As XtraReport
        ' Declared without a type, so reporte is Object and the member accesses below are
        ' late-bound at run time. This lets both order layouts share the same code as long as each
        ' exposes subHeader, Margins, Watermark, lbUsuario, DataSource and CreateDocument.
        Dim reporte

        ' The Cliente flag selects the client order layout and title; otherwise the supplier
        ' purchase order layout is used.
        If OrdenCompra.Cliente Then
            reporte = New rptOrdenCompraClientes
            reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Orden de Pedidos (Clientes)", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        Else
            reporte = New rptOrdenCompraProveedores
            reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Orden de Compra", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        End If

        ' Margins come from the voucher settings in the order left, right, top, bottom expected by
        ' the Margins constructor.
        reporte.Margins = New System.Drawing.Printing.Margins(OrdenCompra.ObjetoComprobante.MargenIzquierdo, OrdenCompra.ObjetoComprobante.MargenDerecho, OrdenCompra.ObjetoComprobante.MargenSuperior, OrdenCompra.ObjetoComprobante.MargenInferior)

        ' The explicit empty text in the else branch clears any watermark text the layout may
        ' carry.
        If OrdenCompra.Anulado = True Then
            reporte.Watermark.Text = "A N U L A D O"
        Else
            reporte.Watermark.Text = ""
        End If

        ' The single order is wrapped in a list so the bound report renders exactly one record.
        Dim Lista_OrdenCompras = New List(Of OrdenCompraConsulta)

        Lista_OrdenCompras.Add(OrdenCompra)

        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.DataSource = Lista_OrdenCompras
        reporte.CreateDocument()

        Return reporte

    End Function

    '.............................................................................
    Public Shared Function GetReporteOrdenPos8(OrdenCompra As OrdenCompraConsulta, reportSesion As ReportSesionInfo) As XtraReport
        ' Builds a receipt-style order by filling labels directly from the session and the order,
        ' with no header subreport.
        Dim reporte = New RptOrdenPos8

        reporte.TxtTel.Text = reportSesion.Oficina.TelefonosOficina.ToString & " - " & reportSesion.Oficina.Ciudad.ToString()
        reporte.NombreEmpresa.Text = reportSesion.Empresa.Nombre
        reporte.NombreOficina.Text = String.Format("Oficina: {0}", reportSesion.Oficina.Nombre)
        reporte.TxtDireccionEmpresa.Text = reportSesion.Oficina.Direccion
        ' With the "#,###" pattern, a Nit of 900123456 prints as "900,123,456" where the culture's
        ' group separator is a comma.
        reporte.TxtNit.Text = String.Format("Nit : {0}", reportSesion.Empresa.Nit.ToString("#,###"))
        ' IIf evaluates both arms and returns Object, which is then assigned as the label text.
        reporte.TxtResponsable.Text = IIf(reportSesion.Empresa.ResponsableIVA, "Responsable del IVA", "No Responsable del IVA")
        ' A description "orden", type "OC", type id 1 and sequence 25 give "ORDEN : OC-1-25".
        reporte.TxtFactura.Text = String.Format("{0} : {1}-{2}-{3}", OrdenCompra.ObjetoComprobante.DescripcionComprobante.ToUpper, OrdenCompra.TipoComp, OrdenCompra.IdTipoComp, OrdenCompra.Seccomp)
        reporte.TxtFechaFactura.Text = String.Format("Fecha: {0}", OrdenCompra.Fecha.ToString("dd/MM/yyyy"))
        reporte.TxtProveedor.Text = String.Format("Proveedor :{0}", OrdenCompra.TerceroObjeto.NombreTerceroConIdentificacion)
        reporte.txbDireccionProv.Text = String.Format("Dirección : {0}", OrdenCompra.TerceroObjeto.DireccionConBarrio)
        reporte.txbTelProv.Text = String.Format("Telefono : {0} - {1}", OrdenCompra.TerceroObjeto.Telefono1, OrdenCompra.TerceroObjeto.Telefono2)
        reporte.LblUsuarioCaja.Text = reportSesion.Usuario.Nombre
        ' The print timestamp is taken from the local clock when the report is built.
        reporte.LblFechaSys.Text = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")


        ' The amount in words is IVA plus movement value; 19000 plus 100000 sends 119000 to
        ' NumEnLetras, and the result is wrapped in parentheses.
        Dim valor = OrdenCompra.ValorIva + OrdenCompra.ValorMov
        reporte.lblDescripVal.Text = "( " + NumeroALetras.NumEnLetras(valor, reportSesion.Empresa, 0) + " )"


        ' Comment and message sub-bands are shown only when their text is non-blank, so no empty
        ' space is printed.
        If Not String.IsNullOrWhiteSpace(OrdenCompra.Comentario) Then
            reporte.SubBandComentario.Visible = True
        Else
            reporte.SubBandComentario.Visible = False
        End If

        If Not String.IsNullOrWhiteSpace(OrdenCompra.ObjetoComprobante.Mensaje) Then
            reporte.SubBandMensaje.Visible = True
        Else
            reporte.SubBandMensaje.Visible = False
        End If
        Dim Lista_OrdenCompras = New List(Of OrdenCompraConsulta)
        Lista_OrdenCompras.Add(OrdenCompra)

        ' Margins and data source are set before CreateDocument, which is what makes them apply to
        ' the generated pages.
        reporte.Margins = New System.Drawing.Printing.Margins(OrdenCompra.ObjetoComprobante.MargenIzquierdo, OrdenCompra.ObjetoComprobante.MargenDerecho, OrdenCompra.ObjetoComprobante.MargenSuperior, OrdenCompra.ObjetoComprobante.MargenInferior)
        reporte.DataSource = Lista_OrdenCompras
        reporte.CreateDocument()

        Return reporte
    End Function

    '.....................................................................
    Public Shared Function GetRptRemision(Remision As RemisionConsulta, reportSesion As ReportSesionInfo) As XtraReport
        Dim reporte = New rptRemision
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("REMISION", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)

        reporte.Margins = New System.Drawing.Printing.Margins(Remision.ObjetoComprobante.MargenIzquierdo, Remision.ObjetoComprobante.MargenDerecho, Remision.ObjetoComprobante.MargenSuperior, Remision.ObjetoComprobante.MargenInferior)

        If Remision.Anulado = True Then
            reporte.Watermark.Text = "A N U L A D O"
        Else
            reporte.Watermark.Text = ""
        End If
        ' The contract band is hidden only when there is no contract number; otherwise it keeps
        ' its layout visibility.
        If String.IsNullOrWhiteSpace(Remision.NumContrato) Then
            reporte.SubContrato.Visible = False
        End If
        Dim Lista_Remisiones = New List(Of RemisionConsulta)
        Lista_Remisiones.Add(Remision)
        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.DataSource = Lista_Remisiones
        reporte.CreateDocument()
        Return reporte

    End Function

    '.....................................................................
    Public Shared Function GetRptCotizacion(Cotizacion As CotizacionConsulta, reportSesion As ReportSesionInfo, Optional plantilla As Plantilla = Nothing) As XtraReport
        ' With a template, the quotation is an RTF document filled with the quotation's data, and
        ' no data source is bound and CreateDocument is not called. Without one, the standard
        ' bound layout is used and generated.
        Dim reporte

        If Not IsNothing(plantilla) Then

            reporte = New rptCotizacionPlantilla


            ' HelpersFacturacion substitutes the quotation's values into the template's RTF text
            ' before it is shown.
            Dim textoRTF = HelpersFacturacion.ReemplazarDatosPlantillaCotizacion(plantilla.TextoRTF, Cotizacion)

            reporte.rtTextoRTF.rtf = textoRTF

            ' Template margins are used only when the template's Margenes text is non-blank;
            ' otherwise the voucher's margins apply.
            If Not String.IsNullOrWhiteSpace(plantilla.Margenes) Then
                reporte.Margins = New System.Drawing.Printing.Margins(plantilla.MargenIzquierdo, plantilla.MargenDerecho, plantilla.MargenSuperior, plantilla.MargenInferior)
            Else
                reporte.Margins = New System.Drawing.Printing.Margins(Cotizacion.ObjetoComprobante.MargenIzquierdo, Cotizacion.ObjetoComprobante.MargenDerecho, Cotizacion.ObjetoComprobante.MargenSuperior, Cotizacion.ObjetoComprobante.MargenInferior)
            End If


            ' Data stays Nothing when no service URL is configured or the download fails, which
            ' triggers the voucher image fallback below.
            Dim Data() As Byte = Nothing
            If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then

                Try
                    Using fclient As New WebClient()
                        ' The template's sequence number and the session token are concatenated
                        ' into the query. Any exception is swallowed, leaving Data as Nothing.
                        Data = fclient.DownloadData(reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=plantillaMarcaAgua&id=" & plantilla.Secuencial & "&token=" & reportSesion.token)
                    End Using
                Catch ex As Exception
                    'Si no puede obtener la imagen, no hay marca de agua.
                End Try
            End If
            ' The voucher's image is tried only when the template image was not obtained and the
            ' voucher is set to use a watermark.
            If IsNothing(Data) Then

                If Cotizacion.ObjetoComprobante.UsaMarcaAgua AndAlso Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
                    Try
                        Using fclient As New WebClient()
                            Data = fclient.DownloadData(reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=comprobanteImageMarcaAgua&id=" & Cotizacion.ObjetoComprobante.Codigo & "&token=" & reportSesion.token)
                        End Using
                    Catch ex As Exception
                        'Si llega un error no hay marca de agua.
                    End Try
                End If

            End If
            ' The length check skips decoding an empty response. In this branch the image is
            ' stretched to fill the page.
            If Not IsNothing(Data) AndAlso Data.Length > 0 Then
                reporte.Watermark.ImageSource = New ImageSource(ByteToImage(Data))
                reporte.Watermark.ImageViewMode = ImageViewMode.Stretch
            End If


        Else

            reporte = New rptCotizacion
            ' The header comes from GetReporteCabeceraInv, using the session's office and the
            ' quotation's voucher.
            reporte.subHeader.ReportSource = ReportController.GetReporteCabeceraInv(reportSesion, reportSesion.Oficina, Nothing, Cotizacion.ObjetoComprobante, Nothing)

            reporte.Margins = New System.Drawing.Printing.Margins(Cotizacion.ObjetoComprobante.MargenIzquierdo, Cotizacion.ObjetoComprobante.MargenDerecho, Cotizacion.ObjetoComprobante.MargenSuperior, Cotizacion.ObjetoComprobante.MargenInferior)

            If Cotizacion.ObjetoComprobante.UsaMarcaAgua AndAlso Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
                Try
                    Using fclient As New WebClient()
                        ' The download and the assignment share one Try, so a failure in either
                        ' leaves the report without a watermark. Here the image is zoomed rather
                        ' than stretched.
                        Dim Data() As Byte = fclient.DownloadData(reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=comprobanteImageMarcaAgua&id=" & Cotizacion.ObjetoComprobante.Codigo & "&token=" & reportSesion.token)
                        reporte.Watermark.ImageSource = New ImageSource(ByteToImage(Data))
                        reporte.Watermark.ImageViewMode = ImageViewMode.Zoom
                    End Using
                Catch ex As Exception
                    'Si llega un error no aplica la marca de agua.
                End Try
            End If


            ' The collection initializer wraps the single quotation, so one record is rendered.
            Dim Lista_cotizaciones = New List(Of CotizacionConsulta) From {Cotizacion}

            reporte.DataSource = Lista_cotizaciones
            reporte.CreateDocument()

        End If

        Return reporte
    End Function
    ''' <summary>
    ''' Decodes image bytes with GDI+. An empty array returns Nothing, and imageData itself must not
    ''' be Nothing because Length is read first. Bytes that are not a valid image make FromStream
    ''' throw, which the callers above catch.
    ''' </summary>
    Public Shared Function ByteToImage(imageData As Byte()) As Image
        If imageData.Length > 0 Then
            Dim img As Image
            ' The stream is left open, as GDI+ needs the source stream to stay available for the
            ' lifetime of an image created from it.
            Dim ms As New MemoryStream(imageData)
            img = Image.FromStream(ms)
            Return img
        End If
        Return Nothing
    End Function

    '.............................................................................
    Public Shared Function GetRptConteo(ByVal listaConteos As List(Of ConteoDatosNew), ByVal reportSesion As ReportSesionInfo) As XtraReport

        ' Follows the same pattern as the warehouse report, but passes True to the header and is
        ' returned without CreateDocument.
        Dim reporte = New rptConteo
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("INFORME DE CONTEO FISICO DE PRODUCTOS", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.idPc.Text = reportSesion.Usuario.Terminal

        reporte.DataSource = listaConteos

        Return reporte
    End Function

    '.............................................................................
    Public Shared Function GetRptProductosSaldos(ByVal listaSaldosProductos As List(Of InformeSaldoProductos), ByVal agrupaOficina As Boolean, ByVal agrupaBodega As Boolean, ByVal agrupaMarca As Boolean, ByVal agrupaCategoria As Boolean, ByVal reportSesion As ReportSesionInfo) As XtraReport

        Dim reporte = New rptProductosSaldos
        ' The check always passes right after New, so the grouping setup always runs.
        If Not reporte Is Nothing Then

            ' Clears the layout's group fields so only the requested groupings apply. Bands whose
            ' flag is False get no group field and keep their layout visibility.
            reporte.GroupHeaderOficina.GroupFields.Clear()
            reporte.GroupHeaderBodega.GroupFields.Clear()
            reporte.GroupHeaderMarca.GroupFields.Clear()
            reporte.GroupHeaderCategoria.GroupFields.Clear()

            ' Each enabled grouping sorts ascending by its field name. With agrupaOficina and
            ' agrupaMarca True, for example, rows group by Oficina and Marca only, and the Bodega
            ' and Categoria headers have no field.
            If agrupaOficina Then
                Dim GroupFieldOficina = New DevExpress.XtraReports.UI.GroupField("Oficina", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                reporte.GroupHeaderOficina.GroupFields.Add(GroupFieldOficina)
                reporte.GroupHeaderOficina.Visible = True
                reporte.GroupFooterOficina.Visible = True
            End If

            If agrupaBodega Then
                Dim GroupFieldBodega = New DevExpress.XtraReports.UI.GroupField("Bodega", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                reporte.GroupHeaderBodega.GroupFields.Add(GroupFieldBodega)
                reporte.GroupHeaderBodega.Visible = True
                reporte.GroupFooterBodega.Visible = True
            End If

            If agrupaMarca Then
                Dim GroupFieldMarca = New DevExpress.XtraReports.UI.GroupField("Marca", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                reporte.GroupHeaderMarca.GroupFields.Add(GroupFieldMarca)
                reporte.GroupHeaderMarca.Visible = True
                reporte.GroupFooterMarca.Visible = True
            End If

            If agrupaCategoria Then
                Dim GroupFieldCategoria = New DevExpress.XtraReports.UI.GroupField("Categoria", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                reporte.GroupHeaderCategoria.GroupFields.Add(GroupFieldCategoria)
                reporte.GroupHeaderCategoria.Visible = True
                reporte.GroupFooterCategoria.Visible = True
            End If

        End If
        ' The header is attached after grouping is configured, and CreateDocument then generates
        ' the pages with those groups.
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("INFORME DE SALDOS DE PRODUCTOS", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)

        reporte.DataSource = listaSaldosProductos

        reporte.CreateDocument()
        Return reporte
    End Function

End Class
