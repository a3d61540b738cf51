' Builds DevExpress sales-invoice reports from an inventory document. GetRptFacturaDeVentas reads
' the voucher's ModeloFraStd value and hands the document to a layout-specific builder, with
' models 16 and 25 sharing one builder. That builder fills the header, amount in words, message,
' payment and tax subreports. It then applies margins, the void watermark and an optional font,
' and hides columns for model 25. Last, it binds the single document as the data source and
' renders it, so callers receive a finished report.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraPrinting
Imports VelraRo
Imports VelraRo.Helper
Imports ZalvaBex
Imports DevExpress.Utils.OpenXml.Export

Partial Public Class ReportControllerFacturacion

    ''' <summary>
    ''' Picks the invoice layout. A blank model value, zero or a negative number, or any number
    ''' other than 16, 18, 24 or 25 falls back to the standard builder.
    ''' </summary>
    Public Shared Function GetRptFacturaDeVentas(documento As DocumentoInventarioConsulta, reportSesion As ReportSesionInfo,
                                                 Optional imprimirComponentes As Boolean = False) As XtraReport
        Dim xReport As New XtraReport
        If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.ModeloFraStd) Then
            If documento.ObjetoComprobante.ModeloFraStd > 0 Then
                Select Case documento.ObjetoComprobante.ModeloFraStd
                    ' Example: a model value of 25 goes to the model 16 builder, which later hides
                    ' the warehouse, tax value and reference columns for that model.
                    Case 16, 25
                        xReport = GetRptFacturaDeVentasModelo16(documento, reportSesion, imprimirComponentes)
                    Case 18
                        xReport = GetRptFacturaDeVentasModelo18(documento, reportSesion, imprimirComponentes)
                    Case 24
                        xReport = GetRptFacturaDeVentasModelo24(documento, reportSesion, imprimirComponentes)
                    Case Else
                        xReport = GetRptFacturaDeVentasEstandar(documento, reportSesion, imprimirComponentes)
                End Select
            Else
                xReport = GetRptFacturaDeVentasEstandar(documento, reportSesion, imprimirComponentes)
            End If
        Else
            xReport = GetRptFacturaDeVentasEstandar(documento, reportSesion, imprimirComponentes)
        End If
        Return xReport
    End Function
    ''' <summary>
    ''' Builds the layout shared by models 16 and 25; the model is read again further down to adjust
    ''' columns for 25.
    ''' </summary>
    Public Shared Function GetRptFacturaDeVentasModelo16(documento As DocumentoInventarioConsulta, reportSesion As ReportSesionInfo,
                                                      Optional imprimirComponentes As Boolean = False) As XtraReport

        Dim xReport As New rptFacturaDeVentas16
        Dim qrTexto As String = Nothing
        Dim cufeCude As String = Nothing
        ' Any exception while reading the DIAN data leaves qrTexto and cufeCude as Nothing, and
        ' the header and URL are then built from those values.
        Try
            If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
                qrTexto = documento.ObjetoDocumentoDIAN.QRtexto
                cufeCude = documento.ObjetoDocumentoDIAN.CufeCude
            End If
        Catch ex As Exception

        End Try
        ' The CUFE band starts hidden and is shown only when DIAN data exists. An empty CufeCude
        ' still shows the band, but with blank text.
        xReport.lbCufe.Visible = False
        xReport.SubBandCUFE.Visible = False
        If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
            xReport.SubBandCUFE.Visible = True
            xReport.lbCufe.Visible = True
            xReport.lbCufe.Text = If(String.IsNullOrEmpty(documento.ObjetoDocumentoDIAN.CufeCude), "",
                           "Cufe/Cude :" & documento.ObjetoDocumentoDIAN.CufeCude & " Fecha Validación: " & documento.ObjetoDocumentoDIAN.FechaValida.ToString("dd-MMMM-yyyy hh:mm tt"))
        End If

        ' The DIAN document URL comes from the electronic configuration plus the CUFE. It is
        ' passed with the QR text to the header subreport.
        Dim urlDocDian As String = GetUrlDocDian(documento.ConfiguracionElectronica, cufeCude)
        xReport.subHeader.ReportSource = ReportController.GetReporteCabeceraInv(reportSesion, documento.ObjetoOficina, qrTexto, Nothing, urlDocDian)
        ' Spells out TotalCalculado in words for the document's currency number and wraps it in
        ' parentheses.
        xReport.lbValorEnLetras.Text = "( " & NumeroALetras.NumEnLetras(documento.TotalCalculado, reportSesion.Empresa, documento.ObjetoMoneda.Numero) & " )"
        ' One non-blank text is enough to show the message band. Both texts are then assigned as
        ' RTF, including a blank one.
        If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje) Or
            Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.MensajeLegal) Then
            xReport.SubBandaMensaje.Visible = True
            xReport.lbComentarioComprobante.Rtf = documento.ObjetoComprobante.Mensaje
            xReport.lbMensajeLegal.Rtf = documento.ObjetoComprobante.MensajeLegal
        Else
            xReport.SubBandaMensaje.Visible = False
        End If
        ' This only switches the order band on; when OrdenDIAN is blank, the band keeps whatever
        ' visibility the report design gives it.
        If Not String.IsNullOrWhiteSpace(documento.OrdenDIAN) Then
            xReport.subDatosOrden.Visible = True
        End If
        If Not String.IsNullOrWhiteSpace(documento.Comentario) Then
            xReport.subComentario.Visible = True
        Else
            xReport.subComentario.Visible = False
        End If
        If documento.ObjetoComprobante.MostrarTotalItemsFactura Then
            xReport.SubBandaTotalItems.Visible = True
            ' Example: movements with CantidadPresentacion 2.5 and 3 give 5.5, which goes through
            ' NumeroSinDecimales. The item count comes from TotalMovimientos, not from this sum.
            Dim totalProductos As Decimal = documento.Movimientos.Sum(Function(m) m.CantidadPresentacion)
            xReport.lbTotalItems.Text = $"Numero de Items: {documento.TotalMovimientos} - Total Productos: {Helper.NumeroSinDecimales(totalProductos)}"
        End If
        ' The Margins constructor takes left, right, top, bottom, in that order.
        xReport.Margins = New Margins(documento.ObjetoComprobante.MargenIzquierdo, documento.ObjetoComprobante.MargenDerecho, documento.ObjetoComprobante.MargenSuperior, documento.ObjetoComprobante.MargenInferior)
        If documento.Anulado Then
            xReport.Watermark.Text = "A N U L A D O"
        Else
            xReport.Watermark.Text = ""
        End If
        ' Only entries whose Clase is "FP" feed the payment-method subreport.
        xReport.subFormasPago.ReportSource = GetRptFacturaModoPago(documento.Otros.Where(Function(o) o.Clase = "FP").ToList, Nothing)
        xReport.subImpuestos.ReportSource = GetRptFacturaImpuestos(documento.ListaImpuestos)
        xReport.idElaboro.Text = documento.Usuario
        ' The report binds to a one-element list so its bands render this single document.
        Dim listaDocumentos As New List(Of DocumentoInventarioConsulta)
        listaDocumentos.Add(documento)
        'Cambio de fuente
        If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.TipoFuenteReporte) Then
            Dim tipoFuente As String = documento.ObjetoComprobante.TipoFuenteReporte
            Dim tamanioFuente As Decimal = documento.ObjetoComprobante.TamañoFuenteReporte
            'Subreportes
            If Not IsNothing(xReport.subHeader.ReportSource) Then SetReportFont(xReport.subHeader.ReportSource, tipoFuente, tamanioFuente)
            If Not IsNothing(xReport) Then SetReportFont(xReport, tipoFuente, tamanioFuente)
            If Not IsNothing(xReport.subFormasPago.ReportSource) Then SetReportFont(xReport.subFormasPago.ReportSource, tipoFuente, tamanioFuente)
            If Not IsNothing(xReport.subImpuestos.ReportSource) Then SetReportFont(xReport.subImpuestos.ReportSource, tipoFuente, tamanioFuente)
        End If
        ' modelo factura dependiendo del modelo
        If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.ModeloFraStd) Then
            If documento.ObjetoComprobante.ModeloFraStd > 0 Then
                ' Of the values routed here, only 25 changes the columns. Model 16 keeps every
                ' column.
                Select Case documento.ObjetoComprobante.ModeloFraStd
                    Case 25
                        xReport.lbTituloBodega.Visible = False
                        xReport.cllBodega.Visible = False
                        xReport.lbTituloValorImp.Visible = False
                        xReport.cllValorImp.Visible = False
                        xReport.lbTituloReferencia.Visible = False
                        xReport.cllReferencia.Visible = False

                        'descripcion
                        xReport.lbTituloProducto.Visible = True
                        xReport.cllProducto.Visible = True

                        ' Setting Borders to 0 removes the subtotal row's borders for model 25.
                        xReport.rowSubTotal.Borders = 0
                End Select
            End If
        End If

        ' Promotion component rows print only when the caller asks for them.
        xReport.ComponentesPromocion.Visible = imprimirComponentes

        xReport.DataSource = listaDocumentos
        ' Rendering happens after every setting and the data source are in place, so the returned
        ' report already reflects them all.
        xReport.CreateDocument()

        Return xReport
    End Function
End Class
