' Builds DevExpress print reports for inventory documents: a model 24 sales invoice, a general
' inventory document that switches to an adjustment-note layout for type "NA", a POS receipt and a
' cash-process transaction report. Each builder fills header labels from the session (company,
' office, user) and from the document, and takes margins from the document's voucher settings.
' Each wraps its single record in a one-element list as DataSource and calls CreateDocument before
' returning, so callers get an already rendered report. SetReportFont rescales fonts on a report
' and is applied to subreports only after they have been assigned.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Linq
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports DradeNo
Partial Public Class ReportControllerFacturacion


    Public Shared Function GetRptFacturaDeVentasModelo24(ByVal documento As ZalvaBex.DocumentoInventarioConsulta, ByVal reportSesion As ReportSesionInfo, Optional ByVal imprimirComponentes As Boolean = False) As XtraReport

        Dim report As New rptFacturaDeVentas24

        Try
            If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
                Dim x = documento.ObjetoDocumentoDIAN.QRtexto
            End If
        Catch ex As Exception

        End Try


        ' For companies whose TipoPersona is "N", the first header line shows the office name
        ' instead of the company name.
        If reportSesion.Empresa.TipoPersona = "N" Then
            report.lbLineaEmpresa1.Text = reportSesion.Oficina.Nombre
        Else
            report.lbLineaEmpresa1.Text = reportSesion.Empresa.Nombre
        End If

        ' The "#,###" pattern adds group separators from the current culture, e.g. Nit 900123456
        ' with digit 7 gives "Nit: 900,123,456-7 …"; a Nit of 0 formats as an empty string.
        report.lbLineaEmpresa2.Text = "Nit: " & reportSesion.Empresa.Nit.ToString("#,###") & "-" & reportSesion.Empresa.DigitoVerificacion & " " & reportSesion.Empresa.ResponsableIVATexto & " - " & reportSesion.Empresa.ClasificacionIvaTexto


        ' The commercial detail comes from the session office, but the address, phones and city
        ' come from the document's own office, so the two can belong to different offices.
        report.cllEslogan.Text = reportSesion.Oficina.DetalleComercial & vbCrLf & " " & documento.ObjetoOficina.Direccion & " Telefono: " & documento.ObjetoOficina.Telefono1 & " - " & documento.ObjetoOficina.Telefono2 & " Ciudad: " & documento.ObjetoOficina.Ciudad

        ' The CUFE band starts hidden and is shown only when a DIAN object exists; if CufeCude is
        ' empty the band is still shown, but the label text is empty.
        report.lbCufe.Visible = False
        report.SubBandCUFE.Visible = False

        If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
            report.SubBandCUFE.Visible = True
            report.lbCufe.Visible = True
            ' "hh:mm tt" is a 12-hour clock with an AM/PM marker, and "MMMM" prints the full month
            ' name in the current culture.
            report.lbCufe.Text = If(String.IsNullOrEmpty(documento.ObjetoDocumentoDIAN.CufeCude), String.Empty, "Cufe/Cude :" & documento.ObjetoDocumentoDIAN.CufeCude & " Fecha Validación: " & documento.ObjetoDocumentoDIAN.FechaValida.ToString("dd-MMMM-yyyy hh:mm tt"))
        End If

        ' The currency number goes to the amount-in-words routine here, while
        ' GetRptDocumentoInventario passes 0.
        report.lbValorEnLetras.Text = "( " + NumeroALetras.NumEnLetras(documento.TotalCalculado, reportSesion.Empresa, documento.ObjetoMoneda.Numero) + " )"

        ' VB's Or evaluates both tests; when either message has text, both Rtf boxes are assigned,
        ' even if one of them is blank.
        If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje) Or Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.MensajeLegal) Then
            report.SubBandaMensaje.Visible = True
            report.lbComentarioComprobante.Rtf = documento.ObjetoComprobante.Mensaje
            report.lbMensajeLegal.Rtf = documento.ObjetoComprobante.MensajeLegal
        Else
            report.SubBandaMensaje.Visible = False
        End If


        ' This band is only ever switched on here, so without an order number it keeps the
        ' visibility set in the layout designer.
        If Not String.IsNullOrWhiteSpace(documento.OrdenDIAN) Then
            report.subDatosOrden.Visible = True
        End If

        If Not String.IsNullOrWhiteSpace(documento.Comentario) Then
            report.subComentario.Visible = True
        Else
            report.subComentario.Visible = False
        End If

        ' Margins takes its values in the order left, right, top, bottom.
        report.Margins = New Margins(documento.ObjetoComprobante.MargenIzquierdo, documento.ObjetoComprobante.MargenDerecho, documento.ObjetoComprobante.MargenSuperior, documento.ObjetoComprobante.MargenInferior)

        'Si el documento esta Anulado, imprimir una marca de agua que muestre el estado anulado en el formato
        If documento.Anulado Then
            report.Watermark.Text = "A N U L A D O"
        Else
            report.Watermark.Text = ""
        End If

        ' Only entries whose Clase is "FP" go to the payment-method subreport; the document type
        ' argument is Nothing here.
        report.subFormasPago.ReportSource = GetRptFacturaModoPago(documento.Otros.Where(Function(o) o.Clase = "FP").ToList, Nothing)
        report.subImpuestos.ReportSource = GetRptFacturaImpuestos(documento.ListaImpuestos)
        report.idElaboro.Text = documento.Usuario

        'Para enviar el codigo de barras al reporte
        Dim listaDocs As New List(Of ZalvaBex.DocumentoInventarioConsulta)
        ' The report binds to a collection, so the document is wrapped in a list to produce a
        ' single record.
        listaDocs.Add(documento)

        ' The font override applies only when the voucher names a font, and it runs after both
        ' subreports are assigned so they are rescaled as well.
        If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.TipoFuenteReporte) Then
            Dim nombreFuente = documento.ObjetoComprobante.TipoFuenteReporte
            Dim tamañoFuente = documento.ObjetoComprobante.TamañoFuenteReporte
            If Not IsNothing(report) Then
                SetReportFont(report, nombreFuente, tamañoFuente)
            End If
            If Not IsNothing(report.subFormasPago.ReportSource) Then
                SetReportFont(report.subFormasPago.ReportSource, nombreFuente, tamañoFuente)
            End If
            If Not IsNothing(report.subImpuestos.ReportSource) Then
                SetReportFont(report.subImpuestos.ReportSource, nombreFuente, tamañoFuente)
            End If
        End If

        'Para cargar los logos
        If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
            If documento.ObjetoOficina.UsaLogoEmpresa Then
                report.LogoIzquierda.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=empresa&id=" & reportSesion.Empresa.Codigo & "&token=" & reportSesion.token
            Else
                report.LogoIzquierda.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=oficina&id=" & documento.ObjetoOficina.Codigo & "&token=" & reportSesion.token
            End If
        End If

        'Si el argumento para imprimir componentes es false ocultar los regustros de los componentes
        'Si estan marcados en el reporte como Visibles se oculta en caso contrario no se afecta
        report.ComponentesPromocion.Visible = imprimirComponentes
        report.DataSource = listaDocs

        ' This runs after LogoIzquierda.ImageUrl has been assigned above, so the URL is already in
        ' place when it is called.
        ReportController.CargarLogosDesdeUrl(report)

        ' CreateDocument renders the pages now, so every label, band and data-source change must
        ' come before it.
        report.CreateDocument()

        Return report
    End Function

    ''' <summary>
    ''' Scales each label's size against a base of 7 points: new size = tamañoFuente × old size / 7.
    ''' For example, with tamañoFuente 9, a 7 pt label becomes 9 pt and a 14 pt label becomes 18 pt.
    ''' Labels in the band named "PageFooter" keep their size but still change typeface. Table cells
    ''' are scaled in the second loop without that footer exception. Only controls of the given
    ''' report are visited, so callers pass each subreport separately.
    ''' </summary>
    Public Shared Sub SetReportFont(ByVal reporte As XtraReport, ByVal nombreFuente As String, ByVal tamañoFuente As Decimal)
        Dim labels = reporte.AllControls(Of XRLabel)
        For Each control As DevExpress.XtraReports.UI.XRLabel In labels
            ' In DevExpress, XRTableCell derives from XRLabel, so cells show up in this list; they
            ' are skipped here because the table loop below handles them.
            If TypeOf control Is XRTableCell Then Continue For
#Disable Warning BC36079 ' Tipo de datos Objeto no podrá convertirse al tipo Single porque el tipo de Option Strict Sí prohíbe las conversiones implícitas al tipo Single
            Dim font = control.Font
#Enable Warning BC36079 ' Tipo de datos Objeto no podrá convertirse al tipo Single porque el tipo de Option Strict Sí prohíbe las conversiones implícitas al tipo Single
            Dim fontSize As Single = CSng(tamañoFuente) * CSng(font.Size / 7)
            If control.Band.Name = "PageFooter" Then
                fontSize = font.Size
            End If

            Dim newFont As New Font(nombreFuente, fontSize, font.Style)
            control.Font = newFont
        Next

        Dim tables = reporte.AllControls(Of XRTable)
        For Each tabla As DevExpress.XtraReports.UI.XRTable In tables
            ' The table's Controls collection holds its rows, and each row's Cells holds the cells
            ' to rescale.
            For Each row As XRTableRow In tabla.Controls
                For Each cell As XRTableCell In row.Cells
#Disable Warning BC36079 ' Tipo de datos Objeto no podrá convertirse al tipo Single porque el tipo de Option Strict Sí prohíbe las conversiones implícitas al tipo Single
                    Dim font = cell.Font
#Enable Warning BC36079 ' Tipo de datos Objeto no podrá convertirse al tipo Single porque el tipo de Option Strict Sí prohíbe las conversiones implícitas al tipo Single
                    Dim fontSize As Single = CSng(tamañoFuente) * CSng(font.Size / 7)
                    Dim newFont As New Font(nombreFuente, fontSize, font.Style)
                    cell.Font = newFont
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Always creates rptDocumentoInventario; for type "NA" it also creates rptNotaAjuste, which
    ''' becomes reporteFinal. Statements aimed at report only affect the returned output when the
    ''' type is not "NA". The NA block near the end repeats those settings on reportNota, and the
    ''' unused layout is disposed after rendering.
    ''' </summary>
    Public Shared Function GetRptDocumentoInventario(ByVal documento As ZalvaBex.DocumentoInventarioConsulta, ByVal reportSesion As ReportSesionInfo, Optional ByVal Titulo As String = Nothing) As XtraReport
        Dim report As New rptDocumentoInventario
        Dim esNotaAjuste = (documento.TipoDocumento = "NA")
        Dim reportNota As rptNotaAjuste = If(esNotaAjuste, New rptNotaAjuste, Nothing)
        Dim reporteFinal As XtraReport = If(Not esNotaAjuste, CType(report, XtraReport), reportNota)

        'El sub reporte de Formas de Pago se envia siempre si hay datos
        Dim listaFP = documento.Otros.Where(Function(o) o.Clase = "FP").ToList
        If listaFP.Count > 0 Then
            ' Unlike the model 24 invoice, the payment subreport here receives the document type.
            Dim rptFP = GetRptFacturaModoPago(listaFP, documento.TipoDocumento)

            If esNotaAjuste Then
                reportNota.subFormasPago.ReportSource = rptFP
            Else
                report.subFormasPago.ReportSource = rptFP
            End If
        Else
            ' With no "FP" entries, the payment subreport is hidden on both layouts.
            report.subFormasPago.Visible = False
            If esNotaAjuste Then
                reportNota.subFormasPago.Visible = False
            End If
        End If

        ' Types CO, DC and NA also list the non-"FP" entries as charges and deductions; the column
        ' and header changes that follow only touch the rptDocumentoInventario layout.
        If documento.TipoDocumento = "CO" Or documento.TipoDocumento = "DC" Or
            documento.TipoDocumento = "NA" Then
            Dim listaCargosDeducciones = documento.Otros.Where(Function(o) o.Clase <> "FP").ToList
            If listaCargosDeducciones.Count > 0 Then
                Dim rptCD = GetRptFacturaOtrosCargos(listaCargosDeducciones)
                If esNotaAjuste Then
                    reportNota.subCargosDeducciones.ReportSource = rptCD
                    reportNota.subCargosDeducciones.Visible = True
                Else
                    report.subCargosDeducciones.ReportSource = rptCD
                    report.subCargosDeducciones.Visible = True
                End If

            End If

            report.cdtitleValorNoBase.Visible = True
            report.cdValorNoBase.Visible = True
            report.cdtitleValorFletes.Visible = True
            report.cdValorFletes.Visible = True

            ' These headers state that the unit value includes taxes and the subtotal excludes
            ' them.
            report.cdtitleValorUnidad.Text = "Val. Und. con Imp"
            report.cdtitleSubTotal.Text = "Sub. sin Imp"
        End If


        If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
            ' Same CUFE text and date format as the model 24 invoice, built with String.Format; it
            ' is empty when CufeCude is empty.
            Dim cufeCude As String = If(String.IsNullOrEmpty(documento.ObjetoDocumentoDIAN.CufeCude), String.Empty, String.Format("Cufe/Cude :{0} Fecha Validación: {1:dd-MMMM-yyyy hh:mm tt}", documento.ObjetoDocumentoDIAN.CufeCude, documento.ObjetoDocumentoDIAN.FechaValida))
            ' When a DIAN object exists, the inventory header builder is used and receives the QR
            ' text together with the office and voucher.
            Dim rptHeader = ReportController.GetReporteCabeceraInv(reportSesion, documento.ObjetoOficina, documento.ObjetoDocumentoDIAN.QRtexto, documento.ObjetoComprobante, Nothing)


            If esNotaAjuste Then
                reportNota.subHeader.ReportSource = rptHeader
            Else
                report.SubBandCufe.Visible = True
                ' The CUFE label exists only on the non-note layout, so an adjustment note shows
                ' the header but no CUFE line.
                report.lbCufe.Text = cufeCude
                report.subHeader.ReportSource = rptHeader
            End If


        Else
            ' Title fallback order: the argument, then the voucher's Titulo, then TipoDocTexto;
            ' e.g. Nothing as the argument plus a blank voucher title gives TipoDocTexto.
            If String.IsNullOrWhiteSpace(Titulo) Then

                If Not String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Titulo) Then
                    Titulo = documento.ObjetoComprobante.Titulo
                Else
                    Titulo = documento.TipoDocTexto
                End If


            End If

            Dim rptHeader = ReportController.GetReporteCabecera(Titulo, reportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, documento)

            If esNotaAjuste Then
                reportNota.subHeader.ReportSource = rptHeader
            Else
                report.subHeader.ReportSource = rptHeader
            End If

        End If

        'Ocultar el comentario si no tiene informacion
        If String.IsNullOrWhiteSpace(documento.Comentario) Then
            report.tbComentario.Visible = False
        End If

        ''Si el tipo es nota de ajuste de activos fijos de renta no imprimir el numero de factura
        If documento.TipoDocumento = "NA" Or documento.TipoDocumento = "SA" Or documento.TipoDocumento = "EN" Or documento.TipoDocumento = "TR" Then
            report.titleFacturaNo.Visible = False
            report.lbNumComprobante.Visible = False
            report.titleFechaFact.Visible = False
            report.lbFechaFactura.Visible = False
        End If

        ' This checks every entry in Otros, not only "FP"; the earlier check already hides the
        ' subreport when no "FP" entries exist.
        If documento.Otros.Count = 0 Then
            report.subFormasPago.Visible = False
        End If

        ' Margins, watermark and data source are set on reporteFinal so they reach whichever
        ' layout is returned.
        reporteFinal.Margins = New Margins(documento.ObjetoComprobante.MargenIzquierdo, documento.ObjetoComprobante.MargenDerecho, documento.ObjetoComprobante.MargenSuperior, documento.ObjetoComprobante.MargenInferior)

        'Si el documento esta Anulado, imprimir una marca de agua que muestre el estado anulado en el formato
        If documento.Anulado Then
            reporteFinal.Watermark.Text = "A N U L A D O"
        Else
            ' An image watermark is used only for documents that are not annulled, whose voucher
            ' enables it and when a hosted URL exists; an annulled document always gets the text
            ' mark instead.
            If documento.ObjetoComprobante.UsaMarcaAgua Then
                If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
                    'La marca de agua esta definida como una imagen almacenada en el servidor de archivos, se debe buscar en el servidor de archivos
                    Try
                        Using imageClient As New Net.WebClient
                        Dim imgData = imageClient.DownloadData(reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=comprobanteImageMarcaAgua&id=" & documento.ObjetoComprobante.Codigo & "&token=" & reportSesion.token)
                        reporteFinal.Watermark.ImageSource = New DevExpress.XtraPrinting.Drawing.ImageSource(ByteToImage(imgData))
                        ' Zoom scales the image to the page while keeping its proportions;
                        ' ImageTransparency runs from 0 to 255, so 180 leaves the image faint
                        ' behind the content.
                        reporteFinal.Watermark.ImageViewMode = DevExpress.XtraPrinting.Drawing.ImageViewMode.Zoom
                        reporteFinal.Watermark.ImageTransparency = 180
                        End Using
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If


        'Valor en Letras
        If documento.TotalCalculado > 0 Then
            report.lbValorEnLetras.Text = "( " + NumeroALetras.NumEnLetras(documento.TotalCalculado, reportSesion.Empresa, 0) + " )"
        Else
            report.lbValorEnLetras.Visible = False
        End If


        ' Before binding, each movement's Referencia is replaced by the product's reference when
        ' one exists; this changes the caller's document objects in place.
        For Each movimiento As ZalvaBex.MovimientoInventario In documento.Movimientos
            If movimiento.DatosProducto.Referencia IsNot Nothing Then
                movimiento.Referencia = movimiento.DatosProducto.Referencia
            End If
        Next movimiento

        report.lbTerminal.Text = reportSesion.Usuario.Terminal
        report.lbUsuario.Text = reportSesion.Usuario.Login

        ' The adjustment-note layout gets the same comment, invoice-field, payment,
        ' amount-in-words and user settings that were applied to report above; invoice number and
        ' date are always hidden for notes.
        If esNotaAjuste Then
            'Ocultar el comentario si no tiene informacion
            If String.IsNullOrWhiteSpace(documento.Comentario) Then
                reportNota.tbComentario.Visible = False
            End If

            ''Si el tipo es nota de ajuste de activos fijos de renta no imprimir el numero de factura
            reportNota.titleFacturaNo.Visible = False
            reportNota.lbNumComprobante.Visible = False
            reportNota.titleFechaFact.Visible = False
            reportNota.lbFechaFactura.Visible = False

            If documento.Otros.Count = 0 Then
                reportNota.subFormasPago.Visible = False
            End If

            If documento.TotalCalculado > 0 Then
                reportNota.lbValorEnLetras.Text = "( " + NumeroALetras.NumEnLetras(documento.TotalCalculado, reportSesion.Empresa, 0) + " )"
            Else
                reportNota.lbValorEnLetras.Visible = False
            End If

            reportNota.lbTerminal.Text = reportSesion.Usuario.Terminal
            reportNota.lbUsuario.Text = reportSesion.Usuario.Login

        End If


        'Para enviar el codigo de barras al reporte
        Dim listaDocs As New List(Of ZalvaBex.DocumentoInventarioConsulta) From {documento}


        ' The one-element list again yields one bound record, here on whichever layout was chosen.
        reporteFinal.DataSource = listaDocs

        reporteFinal.CreateDocument()

        ' For notes, rptDocumentoInventario was only used for scratch settings and is not
        ' returned, so it is disposed.
        If esNotaAjuste Then
            report.Dispose()
        End If

        Return reporteFinal
    End Function


    ''' <summary>
    ''' Builds the POS receipt from company and office data in the session and from the document's
    ''' voucher, number, date and customer.
    ''' </summary>
    Public Shared Function GetRptFacturaPos5(ByVal documento As ZalvaBex.DocumentoInventarioConsulta, ByVal reportSesion As ReportSesionInfo) As XtraReport
        Dim report As New RptFacturaPos5

        report.NombreEmpresa.Text = reportSesion.Empresa.Nombre
        report.NombreOficina.Text = $"Oficina: {reportSesion.Oficina.Nombre}"
        report.TxtDireccionEmpresa.Text = reportSesion.Empresa.Direccion
        report.TxtNit.Text = $"Nit : {reportSesion.Empresa.Nit.ToString("#,###")}"
        ' IIf returns Object, and the flag picks between the two IVA responsibility texts.
        report.TxtResponsable.Text = IIf(reportSesion.Empresa.ResponsableIVA, "Responsable del IVA", "No Responsable del IVA")

        report.TxtFactura.Text = $"{documento.ObjetoComprobante.DescripcionComprobante.ToUpper} : {documento.FacturaNo}"
        report.TxtFechaFactura.Text = $"Fecha: {documento.FechaDocumento.ToString("dd/MM/yyyy")}"
        report.TxtCliente.Text = $"Cliente : {documento.NombreTerceroConEstab}"
        report.LblUsuarioCaja.Text = reportSesion.Usuario.Nombre
        ' The printed timestamp is the moment the report is built, not the document date.
        report.LblFechaSys.Text = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")

        ' The tax subreport is attached only when the document has taxes; with an empty list the
        ' tax detail section is hidden.
        If (documento.ListaImpuestos.Count <= 0) Then
            report.DetalleImpuestos.Visible = False
        Else
            report.subImpuestos.ReportSource = ReportControllerFacturacion.GetRptFacturaImpuestosPos5(documento.ListaImpuestos)
        End If

        ' Here the message band depends on the document's Comentario, while the model 24 invoice
        ' keys it on the voucher messages.
        If Not String.IsNullOrWhiteSpace(documento.Comentario) Then
            report.SubBandaMensaje.Visible = True
        Else
            report.SubBandaMensaje.Visible = False
        End If

        If String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje) Then
            report.LblMensajeDocumento.Visible = False
        End If

        Dim listaDocs As New List(Of ZalvaBex.DocumentoInventarioConsulta)
        listaDocs.Add(documento)
        report.DataSource = listaDocs

        ' Margins are applied before CreateDocument so that pagination uses them.
        report.Margins = New Margins(documento.ObjetoComprobante.MargenIzquierdo, documento.ObjetoComprobante.MargenDerecho, documento.ObjetoComprobante.MargenSuperior, documento.ObjetoComprobante.MargenInferior)

        report.CreateDocument()
        Return report
    End Function

    ''' <summary>
    ''' Builds the cash-process transaction report: session data fills the company, office, user and
    ''' terminal labels, and the single process is bound as a one-element list.
    ''' </summary>
    Public Shared Function GetRptTransaccionesProcesoCaja(ByVal ProcesoCaja As ConsultaProcesoCaja, ByVal reportSesion As ReportSesionInfo) As XtraReport
        Dim report As New rptTransaccionCaja

        report.lbLineaEmpresa1.Text = reportSesion.Empresa.Nombre
        report.lbLineaOficina.Text = $"Oficina: {reportSesion.Oficina.NombreOficinaConCodigo}"
        report.lbUsuario.Text = reportSesion.Usuario.Login
        report.lbPc.Text = reportSesion.Usuario.Terminal

        Dim ListaProcesoCaja As New List(Of ConsultaProcesoCaja)
        ListaProcesoCaja.Add(ProcesoCaja)

        report.DataSource = ListaProcesoCaja

        report.CreateDocument()
        Return report
    End Function


End Class
