' Builds the standard sales-invoice report and its model-18 variant as DevExpress XtraReport
' objects, each filled from a single DocumentoInventarioConsulta. Each function reads the QR text
' and CUFE/CUDE from the electronic-document object when there is one and attaches a header
' subreport from ReportController.GetReporteCabeceraInv. It then shows or hides bands according to
' the document and its comprobante settings. The Otros list is split by Clase "FP" into a
' payment-forms subreport and a charges/deductions subreport. Fonts are applied after the
' subreports are attached, and the one-document list is bound just before CreateDocument renders
' the pages.
Imports VelraRo
Imports ZalvaBex

Partial Public Class ReportControllerFacturacion
    ''' <summary>
    ''' Returns the fully rendered standard invoice. imprimirComponentes only sets the visibility of
    ''' the ComponentesPromocion band.
    ''' </summary>
    Public Shared Function GetRptFacturaDeVentasEstandar(ByVal documento As DocumentoInventarioConsulta, reportSesion As ReportSesionInfo,
                                                  Optional imprimirComponentes As Boolean = False) As DevExpress.XtraReports.UI.XtraReport

        Dim rpt As New rptFacturaDeVentas
        Dim QrTexto As String = Nothing
        Dim Cufe As String = Nothing
        ' Default borders for the discount-total cells; model 30 later replaces them with
        ' side-only borders, dropping the top edge.
        rpt.lbCllTotalDescuento.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top
        rpt.cllTotalDescuento.Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right

        ' Any exception while reading the electronic-document fields is swallowed, so QrTexto and
        ' Cufe stay Nothing and the header is built without them.
        Try
            If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
                QrTexto = documento.ObjetoDocumentoDIAN.QRtexto
                Cufe = documento.ObjetoDocumentoDIAN.CufeCude
            End If
        Catch ex As Exception

        End Try

        ' Hidden by default and shown only when an electronic document exists. If its CufeCude is
        ' empty, the band is still shown but the label text is empty. The "hh:mm tt" pattern gives
        ' a 12-hour clock with an AM/PM designator.
        rpt.lbCufe.Visible = False
        rpt.SubBandCUFE.Visible = False
        If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
            rpt.SubBandCUFE.Visible = True
            rpt.lbCufe.Visible = True
            rpt.lbCufe.Text = If(String.IsNullOrEmpty(documento.ObjetoDocumentoDIAN.CufeCude), "", "Cufe/Cude :" & documento.ObjetoDocumentoDIAN.CufeCude & " Fecha Validación: " & documento.ObjetoDocumentoDIAN.FechaValida.ToString("dd-MMMM-yyyy hh:mm tt"))
        End If

        ' Cufe may be Nothing here when there is no electronic document or reading it failed.
        Dim UrlDocDian = GetUrlDocDian(documento.ConfiguracionElectronica, Cufe)
        rpt.subHeader.ReportSource = ReportController.GetReporteCabeceraInv(reportSesion, documento.ObjetoOficina, QrTexto, documento.ObjetoComprobante, UrlDocDian)

        ' The document total is written out in words using the company and currency number, then
        ' wrapped in parentheses.
        rpt.lbValorEnLetras.Text = "( " & NumeroALetras.NumEnLetras(documento.TotalCalculado, reportSesion.Empresa, documento.ObjetoMoneda.Numero) & " )"

        ' VB Or evaluates both sides, and the band shows if either text is non-blank. Both RTF
        ' labels are assigned even when one of them is blank.
        If (Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje)) Or (Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.MensajeLegal)) Then
            rpt.SubBandaMensaje.Visible = True
            rpt.lbComentarioComprobante.Rtf = documento.ObjetoComprobante.Mensaje
            rpt.lbMensajeLegal.Rtf = documento.ObjetoComprobante.MensajeLegal
        Else
            rpt.SubBandaMensaje.Visible = False
        End If

        ' Only ever switched on here, so when OrdenDIAN is blank the band keeps its designer
        ' visibility.
        If Not String.IsNullOrWhiteSpace(documento.OrdenDIAN) Then
            rpt.subDatosOrden.Visible = True
        End If

        If Not String.IsNullOrWhiteSpace(documento.Comentario) Then
            rpt.subComentario.Visible = True
        Else
            rpt.subComentario.Visible = False
        End If

        ' The totals line appears for electronic documents or when the comprobante asks for it.
        ' TotalMovimientos is printed as the item count, and the sum of CantidadPresentacion over
        ' all movements goes through Helper.NumeroSinDecimales.
        If (Not IsNothing(documento.ObjetoDocumentoDIAN)) Or documento.ObjetoComprobante.MostrarTotalItemsFactura Then

            rpt.SubBandaTotalItems.Visible = True

            Dim CantPresentacion = documento.Movimientos.Sum(Function(m) m.CantidadPresentacion)
            rpt.lbTotalItems.Text = String.Format("Numero de Items: {0} - Total Productos: {1}", documento.TotalMovimientos, Helper.NumeroSinDecimales(CantPresentacion))

        End If

        ' The Margins constructor takes left, right, top, bottom, in that order.
        rpt.Margins = New Drawing.Printing.Margins(documento.ObjetoComprobante.MargenIzquierdo, documento.ObjetoComprobante.MargenDerecho, documento.ObjetoComprobante.MargenSuperior, documento.ObjetoComprobante.MargenInferior)

        ' A voided document gets the text watermark and never downloads the image watermark.
        If documento.Anulado Then
            rpt.Watermark.Text = "A N U L A D O"
        Else
            ' The image watermark is fetched over HTTP using the comprobante code and session
            ' token. Any download or conversion failure is swallowed, and the invoice prints
            ' without it. ImageTransparency is on a 0–255 scale.
            If documento.ObjetoComprobante.UsaMarcaAgua AndAlso Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then

                Try

                    Using WC As New Net.WebClient
                    Dim b() As Byte = WC.DownloadData(reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=comprobanteImageMarcaAgua&id=" & documento.ObjetoComprobante.Codigo & "&token=" & reportSesion.token)
                    rpt.Watermark.ImageSource = New DevExpress.XtraPrinting.Drawing.ImageSource(ByteToImage(b))
                    rpt.Watermark.ImageViewMode = DevExpress.XtraPrinting.Drawing.ImageViewMode.Zoom
                    rpt.Watermark.ImageTransparency = 180
                    End Using

                Catch ex As Exception

                End Try

            End If
        End If

        rpt.subImpuestos.ReportSource = GetRptFacturaImpuestos(documento.ListaImpuestos)
        ' Only Otros entries with Clase "FP" are treated as payment forms.
        rpt.subFormasPago.ReportSource = GetRptFacturaModoPago(documento.Otros.Where(Function(o) o.Clase = "FP").ToList, documento.TipoDocumento)

        ' Charges and deductions are added only for VE and DV documents, using every non-"FP"
        ' entry. The subreport is made visible only when at least one such entry exists.
        If documento.TipoDocumento = "VE" Or documento.TipoDocumento = "DV" Then

            Dim ListaOtros = documento.Otros.Where(Function(o) o.Clase <> "FP").ToList

            If ListaOtros.Count > 0 Then

                rpt.subCargosDeducciones.ReportSource = GetRptFacturaOtrosCargos(ListaOtros)
                rpt.subCargosDeducciones.Visible = True

            End If

        End If

        ' For DV documents the vendedor cell is reused for the origin invoice. Its text comes from
        ' an expression joining the bound Prefijo and NumComprobante fields with " - ".
        If documento.TipoDocumento = "DV" Then

            rpt.lbFechaDocOrigen.Visible = True
            rpt.lbFechaOrigen.Visible = True
            rpt.lbCllVendedor.Text = "Fact Origen:"
            rpt.idCllVendedor.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[Prefijo] + ' - ' + [NumComprobante]"))

        End If
        rpt.idElaboro.Text = documento.Usuario

        ' The report binds to a one-element list, so the detail expressions resolve against this
        ' single document.
        Dim ListaDocumentos As New List(Of DocumentoInventarioConsulta)
        ListaDocumentos.Add(documento)

        ' Runs only when a font name is configured. It covers the header, the main report, payment
        ' forms and taxes; the charges subreport is not included.
        If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.TipoFuenteReporte) Then

            Dim TipoFuente As String = documento.ObjetoComprobante.TipoFuenteReporte
            Dim TamañoFuente As Decimal = documento.ObjetoComprobante.TamañoFuenteReporte

            If Not IsNothing(rpt.subHeader.ReportSource) Then SetReportFont(rpt.subHeader.ReportSource, TipoFuente, TamañoFuente)
            If Not IsNothing(rpt) Then SetReportFont(rpt, TipoFuente, TamañoFuente)
            If Not IsNothing(rpt.subFormasPago.ReportSource) Then SetReportFont(rpt.subFormasPago.ReportSource, TipoFuente, TamañoFuente)
            If Not IsNothing(rpt.subImpuestos.ReportSource) Then SetReportFont(rpt.subImpuestos.ReportSource, TipoFuente, TamañoFuente)

        End If

        ' AndAlso keeps a blank value from reaching the numeric comparison, and a blank or zero
        ' model leaves the designer layout untouched. A positive model first hides product code,
        ' its heading, phones and email; each Case then re-shows what it needs. A model with no
        ' Case, such as 8, keeps just those four hidden. For example, model 4 brings back code and
        ' phones, leaves email hidden and also hides talla.
        If (Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.ModeloFraStd)) AndAlso documento.ObjetoComprobante.ModeloFraStd > 0 Then

            rpt.cllCodProducto.Visible = False
            rpt.lbTituloCellProducto.Visible = False
            rpt.rowTelefonos.Visible = False
            rpt.rowEmail.Visible = False

            Select Case documento.ObjetoComprobante.ModeloFraStd

                Case 1

                    rpt.rowTelefonos.Visible = True
                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False

                Case 2

                    rpt.cllBodega.Visible = True
                    rpt.lbCllBodega.Visible = True
                    ' The cast requires the header subreport to be an rptCabeceraInv; it hides
                    ' that header's slogan.
                    CType(rpt.subHeader.ReportSource, rptCabeceraInv).LblEslogan.Visible = False
                    rpt.rowVendedor.Visible = False
                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False
                    rpt.XrTableCell5.Visible = False
                    rpt.lbCllReferencia.Visible = False

                Case 3

                    rpt.cllBodega.Visible = True
                    rpt.lbCllBodega.Visible = True
                    rpt.XrTableCell5.Visible = False
                    rpt.lbCllReferencia.Visible = False
                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False
                    rpt.cllPocDesc.Visible = False
                    rpt.lbCllPorcDesc.Visible = False

                Case 4

                    rpt.cllCodProducto.Visible = True
                    rpt.lbTituloCellProducto.Visible = True
                    rpt.rowTelefonos.Visible = True
                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False

                Case 5

                    rpt.rowTelefonos.Visible = True
                    rpt.subFormasPago.Visible = False
                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False

                Case 6

                    rpt.rowTelefonos.Visible = True
                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False
                    rpt.cllPocDesc.Visible = False
                    rpt.lbCllPorcDesc.Visible = False

                ' Models 7 and 23 share this layout, which re-shows all four elements hidden above
                ' and adds the bodega column.
                Case 7, 23

                    rpt.rowTelefonos.Visible = True
                    rpt.rowEmail.Visible = True
                    rpt.cllCodProducto.Visible = True
                    rpt.lbTituloCellProducto.Visible = True
                    rpt.cllBodega.Visible = True
                    rpt.lbCllBodega.Visible = True
                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False
                    rpt.XrTableCell16.Visible = False
                    rpt.XrTableCell6.Visible = False

                ' Model 22 removes per-line tax and subtotal columns, the subtotal and tax rows,
                ' and the whole tax subreport.
                Case 22

                    rpt.cllCodProducto.Visible = True
                    rpt.lbTituloCellProducto.Visible = True
                    rpt.rowTelefonos.Visible = True

                    rpt.lbCllValorImp.Visible = False
                    rpt.cllValorImp.Visible = False

                    rpt.lbCllSubTotalMov.Visible = False
                    rpt.cllSubtotal.Visible = False
                    rpt.rowSubTotal.Visible = False

                    rpt.rowImpuestos.Visible = False
                    rpt.subImpuestos.Visible = False


                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False
                    rpt.lbCllPorcIva.Visible = False
                    rpt.cllPorcIva.Visible = False

                Case 30

                    rpt.cllCodProducto.Visible = True
                    rpt.lbTituloCellProducto.Visible = True
                    rpt.rowValorBruto.Visible = True

                    ' Replaces the Left|Top and Top|Right borders set at the start, so the
                    ' discount row has no top rule.
                    rpt.lbCllTotalDescuento.Borders = DevExpress.XtraPrinting.BorderSide.Left
                    rpt.cllTotalDescuento.Borders = DevExpress.XtraPrinting.BorderSide.Right

                    rpt.CllTalla.Visible = False
                    rpt.lbCllTalla.Visible = False

                ' Model 31 adds the item column and does not hide talla, unlike the other models.
                Case 31

                    rpt.CllItem.Visible = True
                    rpt.lbCllItem.Visible = True
                    rpt.cllCodProducto.Visible = True
                    rpt.lbTituloCellProducto.Visible = True
                    rpt.rowTelefonos.Visible = True
                    rpt.rowEmail.Visible = True

            End Select

        End If

        rpt.ComponentesPromocion.Visible = imprimirComponentes

        rpt.DataSource = ListaDocumentos

        ' CreateDocument renders the pages now, so every visibility, binding and font change must
        ' come before it.
        rpt.CreateDocument()

        Return rpt

    End Function
    ''' <summary>
    ''' A leaner variant of the standard invoice. It passes no comprobante to the header and has no
    ''' comment, item-total, image-watermark, DV relabelling or model-layout steps. It prints the
    ''' terminal and user labels instead.
    ''' </summary>
    Public Shared Function GetRptFacturaDeVentasModelo18(ByVal documento As DocumentoInventarioConsulta, reportSesion As ReportSesionInfo, Optional imprimirComponentes As Boolean = False) As DevExpress.XtraReports.UI.XtraReport

        Dim rpt As New rptFacturaDeVentas18
        Dim QrTexto As String = Nothing
        Dim Cufe As String = Nothing

        Try

            If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
                QrTexto = documento.ObjetoDocumentoDIAN.QRtexto
                Cufe = documento.ObjetoDocumentoDIAN.CufeCude
            End If

        Catch ex As Exception

        End Try

        rpt.lbCufe.Visible = False
        rpt.SubBandCUFE.Visible = False

        If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
            rpt.SubBandCUFE.Visible = True
            rpt.lbCufe.Visible = True
            rpt.lbCufe.Text = If(String.IsNullOrEmpty(documento.ObjetoDocumentoDIAN.CufeCude), "", "Cufe/Cude :" & documento.ObjetoDocumentoDIAN.CufeCude & " Fecha Validación: " & documento.ObjetoDocumentoDIAN.FechaValida.ToString("dd-MMMM-yyyy hh:mm tt"))
        End If

        Dim UrlDocDian = GetUrlDocDian(documento.ConfiguracionElectronica, Cufe)
        ' Nothing is passed in place of the comprobante, so the header gets no
        ' comprobante-specific data.
        rpt.subHeader.ReportSource = ReportController.GetReporteCabeceraInv(reportSesion, documento.ObjetoOficina, QrTexto, Nothing, UrlDocDian)

        rpt.lbValorEnLetras.Text = "( " & NumeroALetras.NumEnLetras(documento.TotalCalculado, reportSesion.Empresa, documento.ObjetoMoneda.Numero) & " )"

        If (Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje)) Or (Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.MensajeLegal)) Then
            rpt.SubBandaMensaje.Visible = True
            rpt.lbComentarioComprobante.Rtf = documento.ObjetoComprobante.Mensaje
            rpt.lbMensajeLegal.Rtf = documento.ObjetoComprobante.MensajeLegal
        Else
            rpt.SubBandaMensaje.Visible = False
        End If

        If Not String.IsNullOrWhiteSpace(documento.OrdenDIAN) Then
            rpt.subDatosOrden.Visible = True
        End If

        rpt.Margins = New Drawing.Printing.Margins(documento.ObjetoComprobante.MargenIzquierdo, documento.ObjetoComprobante.MargenDerecho, documento.ObjetoComprobante.MargenSuperior, documento.ObjetoComprobante.MargenInferior)

        ' The watermark text is cleared explicitly when the document is not voided, and no image
        ' watermark is tried.
        If documento.Anulado Then
            rpt.Watermark.Text = "A N U L A D O"
        Else
            rpt.Watermark.Text = ""
        End If

        rpt.subImpuestos.ReportSource = GetRptFacturaImpuestos(documento.ListaImpuestos)
        rpt.subFormasPago.ReportSource = GetRptFacturaModoPago(documento.Otros.Where(Function(o) o.Clase = "FP").ToList, documento.TipoDocumento)

        If documento.TipoDocumento = "VE" Or documento.TipoDocumento = "DV" Then

            Dim ListaOtros = documento.Otros.Where(Function(o) o.Clase <> "FP").ToList

            If ListaOtros.Count > 0 Then

                rpt.subCargosDeducciones.ReportSource = GetRptFacturaOtrosCargos(ListaOtros)
                rpt.subCargosDeducciones.Visible = True

            End If

        End If

        ' The terminal comes from the session's user, while both user labels show the user stored
        ' on the document.
        rpt.lbTerminal.Text = reportSesion.Usuario.Terminal
        rpt.lbUsuario.Text = documento.Usuario

        rpt.idElaboro.Text = documento.Usuario

        Dim ListaDocumentos As New List(Of DocumentoInventarioConsulta)
        ListaDocumentos.Add(documento)

        ' Same font rule as the standard invoice: applied only when a font name is set, and not to
        ' the charges subreport.
        If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.TipoFuenteReporte) Then

            Dim TipoFuente As String = documento.ObjetoComprobante.TipoFuenteReporte
            Dim TamañoFuente As Decimal = documento.ObjetoComprobante.TamañoFuenteReporte

            If Not IsNothing(rpt.subHeader.ReportSource) Then SetReportFont(rpt.subHeader.ReportSource, TipoFuente, TamañoFuente)
            If Not IsNothing(rpt) Then SetReportFont(rpt, TipoFuente, TamañoFuente)
            If Not IsNothing(rpt.subFormasPago.ReportSource) Then SetReportFont(rpt.subFormasPago.ReportSource, TipoFuente, TamañoFuente)
            If Not IsNothing(rpt.subImpuestos.ReportSource) Then SetReportFont(rpt.subImpuestos.ReportSource, TipoFuente, TamañoFuente)

        End If

        rpt.ComponentesPromocion.Visible = imprimirComponentes

        rpt.DataSource = ListaDocumentos

        ' Rendering happens here, after all settings and the one-document data source are in
        ' place.
        rpt.CreateDocument()

        Return rpt

    End Function
End Class
