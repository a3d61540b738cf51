' Builds DevExpress XtraReport objects for point-of-sale invoices and for the sales module's
' summary reports. Each function creates a report, fills labels from the document and the session,
' shows or hides controls, assigns a data source and calls CreateDocument before returning, so
' callers get pages that are already generated. The two POS invoice builders run identical steps
' on different layouts. They nest the tax and payment subreports built further down in this class.
' The invoice builders read company, office and user data from ReportSesionInfo, and they expect
' the document to also be a DocumentoInventario.
Imports System.Drawing.Printing
Imports System.Linq

Imports DevExpress.XtraReports.UI

Imports ZalvaBex

Partial Public Class ReportControllerFacturacion

#Region "Facturas de Venta"

    ''' <summary>
    ''' Fills the RptFacturaPos8_3 layout. The session's Oficina, Empresa and Usuario must be set,
    ''' as must documento.ObjetoComprobante. Every CType to DocumentoInventario throws
    ''' InvalidCastException if documento is not that type at runtime, so only inventory-backed
    ''' documents can be printed here.
    ''' </summary>
    Public Shared Function GetRptFacturaPos8_3(documento As DocumentoInventarioConsulta, reportSesion As ReportSesionInfo) As XtraReport
        Dim frm As New RptFacturaPos8_3

        frm.TxtTel.Text = reportSesion.Oficina.TelefonosOficina.ToString & " - " & reportSesion.Oficina.Ciudad.ToString
        frm.NombreEmpresa.Text = reportSesion.Empresa.Nombre
        frm.NombreOficina.Text = String.Format("Oficina: {0}", reportSesion.Oficina.Nombre)
        frm.TxtDireccionEmpresa.Text = reportSesion.Oficina.Direccion
        ' The custom format "#,###" groups digits with the current culture's separator, so
        ' 900123456 prints as "900,123,456" under an en-US culture. A Nit of 0 prints as an empty
        ' string because no digit is forced.
        frm.TxtNit.Text = String.Format("Nit : {0}", reportSesion.Empresa.Nit.ToString("#,###"))
        frm.TxtResponsable.Text = IIf(reportSesion.Empresa.ResponsableIVA, "Responsable del IVA", "No Responsable del IVA")

        frm.TxtFactura.Text = String.Format("{0} : {1}", documento.ObjetoComprobante.DescripcionComprobante.ToUpper, documento.FacturaNo)
        ' In a custom format "/" is the culture's date separator, so the printed separator can
        ' differ from a slash.
        frm.TxtFechaFactura.Text = String.Format("Fecha: {0}", CType(documento, DocumentoInventario).FechaDocumento.ToString("dd/MM/yyyy"))
        frm.TxtCliente.Text = String.Format("Cliente : {0}", documento.NombreTerceroConEstab)

        frm.LblUsuarioCaja.Text = reportSesion.Usuario.Nombre
        ' Shows when the report was generated, not the document date set just above.
        frm.LblFechaSys.Text = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")
        ' The amount in words comes from the calculated total plus the company, with 0 as the
        ' third argument, and is wrapped in parentheses.
        frm.lblDescripVal.Text = "( " & VelraRo.NumeroALetras.NumEnLetras(documento.TotalCalculado, reportSesion.Empresa, 0) & " )"
        ' The CUFE label starts hidden and is shown only in the electronic-document branch below.
        DirectCast(frm.lbCufe, XRControl).Visible = False

        DirectCast(frm.lbCufe, XRControl).Visible = False
        ' When a DIAN object exists, the CUFE label is made visible even if CufeCude is empty, in
        ' which case its text is simply blank.
        If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
            DirectCast(frm.lbCufe, XRControl).Visible = True
            ' "dd-MMMM-yyyy hh:mm tt" gives the full month name and a 12-hour clock with the AM/PM
            ' designator, all taken from the current culture.
            frm.lbCufe.Text = If(String.IsNullOrEmpty(documento.ObjetoDocumentoDIAN.CufeCude), "", "Cufe/Cude :" & documento.ObjetoDocumentoDIAN.CufeCude & vbNewLine & " Fecha Validación: " & documento.ObjetoDocumentoDIAN.FechaValida.ToString("dd-MMMM-yyyy hh:mm tt"))
            Dim QrTexto As String = Nothing
            ' Any exception while reading QRtexto is swallowed and leaves QrTexto as Nothing,
            ' which sends the flow to the provisional-document message.
            Try
                If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
                    QrTexto = documento.ObjetoDocumentoDIAN.QRtexto
                End If
            Catch ex As Exception
            End Try
            ' With QR text, the QR code and the electronic invoice number replace TxtFactura.
            ' Without it, only the provisional notice is written, while the CUFE label stays
            ' visible.
            If Not String.IsNullOrWhiteSpace(QrTexto) Then
                If Not String.IsNullOrWhiteSpace(QrTexto) Then
                    ' The whole payload is lowercased before the search. "URL:" therefore matches
                    ' "url:", and the encoded text ends up all lowercase.
                    QrTexto = QrTexto.ToLower
                    If QrTexto.Contains("url") Then
                        ' Contains tests "url" but the split uses "url:". When there is no colon
                        ' the split yields one element and the whole text is kept. For example,
                        ' "abc url:xyz" splits into "abc " and "xyz".
                        Dim array = QrTexto.Split(New String() {"url:"}, StringSplitOptions.None)
                        ' Taking the last element means that when "url:" appears several times,
                        ' only the text after the final one is encoded.
                        QrTexto = array(array.Count - 1)
                    End If
                    DirectCast(frm.qrCode, XRControl).Visible = True
                    frm.qrCode.Text = QrTexto
                End If
                frm.txtFacturaElectronica.Text = String.Format("{0}", documento.FacturaNo)
                DirectCast(frm.SubTxtFactElectronica, XRControl).Visible = True
                DirectCast(frm.TxtFactura, XRControl).Visible = False
                DirectCast(frm.subBandaQR, XRControl).Visible = True
            Else
                frm.LblResolucionDian.Text = "Le informamos que el documento que ha recibido es provisional y se encuentra en proceso de generación de su versión electrónica definitiva."
            End If
        End If
        ' The document message label is hidden when the voucher type's Mensaje is blank or
        ' whitespace.
        If String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje) Then
            DirectCast(frm.LblMensajeDocumento, XRControl).Visible = False
        End If
        ' An empty tax list hides the whole tax band. Otherwise the nested report comes back
        ' already generated from GetRptFacturaImpuestosPos8. A Nothing list would throw on Count.
        If documento.ListaImpuestos.Count <= 0 Then
            DirectCast(frm.DetalleImpuestos, XRControl).Visible = False
        Else
            frm.subImpuestos.ReportSource = ReportControllerFacturacion.GetRptFacturaImpuestosPos8(documento.ListaImpuestos)
        End If
        If CType(documento, DocumentoInventario).Otros.Count <= 0 Then
            DirectCast(frm.DetalleFormasPago, XRControl).Visible = False
        Else
            Dim rptFormasPago As RptFacturaPos8FormasPago
            ' The function is declared to return XtraReport but builds a RptFacturaPos8FormasPago,
            ' so this assignment relies on an implicit narrowing conversion that succeeds at
            ' runtime.
            rptFormasPago = ReportControllerFacturacion.GetRptFacturaFormasPagoPos5(CType(documento, DocumentoInventario).Otros)
            ' Only rows whose Clase is "FP" are summed, although the subreport lists every row in
            ' Otros. With "#,##0.##", 12500.5 prints as "12,500.5", 12500 as "12,500", and a list
            ' with no FP rows sums to "0".
            Dim sumTotal = CType(documento, DocumentoInventario).Otros.Where(Function(F) F.Clase = "FP").Sum(Function(f) f.Valor).ToString("#,##0.##")
            rptFormasPago.TxtSubTotal.Text = sumTotal
            frm.subFormasPago.ReportSource = rptFormasPago
        End If
        ' The comment band appears only when the inventory document's Comentario has
        ' non-whitespace text.
        If Not String.IsNullOrWhiteSpace(CType(documento, DocumentoInventario).Comentario) Then
            DirectCast(frm.SubBandaMensaje, XRControl).Visible = True
        Else
            DirectCast(frm.SubBandaMensaje, XRControl).Visible = False
        End If

        If String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje) Then
            DirectCast(frm.LblMensajeDocumento, XRControl).Visible = False
        End If

        ' The logo URL is built only when the session has a hosted API base. UsaLogoEmpresa picks
        ' the company code with tipo=empresa, or else the office code with tipo=oficina. The
        ' session token is appended as a query value.
        If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
            If documento.ObjetoOficina.UsaLogoEmpresa Then
                frm.XrPictureBox1.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=empresa&id=" & reportSesion.Empresa.Codigo & "&token=" & reportSesion.token
            Else
                frm.XrPictureBox1.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=oficina&id=" & reportSesion.Oficina.Codigo & "&token=" & reportSesion.token
            End If
        End If
        ' Runs after ImageUrl is assigned, so it receives the report with the logo address already
        ' in place.
        ReportController.CargarLogosDesdeUrl(frm)
        ' A one-element list makes the report bind exactly once to this document.
        Dim lista = New List(Of DocumentoInventarioConsulta)
        lista.Add(documento)
        frm.DataSource = lista
        ' Margins come from the voucher type, so each document type can carry its own print
        ' margins. The constructor order is left, right, top, bottom.
        frm.Margins = New Margins(documento.ObjetoComprobante.MargenIzquierdo, documento.ObjetoComprobante.MargenDerecho, documento.ObjetoComprobante.MargenSuperior, documento.ObjetoComprobante.MargenInferior)
        ' Rendering comes last so that every text, visibility flag, subreport and margin set above
        ' is reflected in the generated pages.
        frm.CreateDocument()
        Return frm
    End Function
    ''' <summary>
    ''' Runs the same steps as GetRptFacturaPos8_3 on the RptFacturaPos8_2 layout. Any change to the
    ''' header, QR, tax, payment or logo handling must be made in both functions to keep the two
    ''' layouts consistent.
    ''' </summary>
    Public Shared Function GetRptFacturaPos8(documento As DocumentoInventarioConsulta, reportSesion As ReportSesionInfo) As XtraReport
        Dim frm As New RptFacturaPos8_2

        frm.TxtTel.Text = reportSesion.Oficina.TelefonosOficina.ToString & " - " & reportSesion.Oficina.Ciudad.ToString
        frm.NombreEmpresa.Text = reportSesion.Empresa.Nombre
        frm.NombreOficina.Text = String.Format("Oficina: {0}", reportSesion.Oficina.Nombre)
        frm.TxtDireccionEmpresa.Text = reportSesion.Oficina.Direccion
        frm.TxtNit.Text = String.Format("Nit : {0}", reportSesion.Empresa.Nit.ToString("#,###"))
        frm.TxtResponsable.Text = IIf(reportSesion.Empresa.ResponsableIVA, "Responsable del IVA", "No Responsable del IVA")

        frm.TxtFactura.Text = String.Format("{0} : {1}", documento.ObjetoComprobante.DescripcionComprobante.ToUpper, documento.FacturaNo)
        frm.TxtFechaFactura.Text = String.Format("Fecha: {0}", CType(documento, DocumentoInventario).FechaDocumento.ToString("dd/MM/yyyy"))
        frm.TxtCliente.Text = String.Format("Cliente : {0}", documento.NombreTerceroConEstab)

        frm.LblUsuarioCaja.Text = reportSesion.Usuario.Nombre
        frm.LblFechaSys.Text = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")
        frm.lblDescripVal.Text = "( " & VelraRo.NumeroALetras.NumEnLetras(documento.TotalCalculado, reportSesion.Empresa, 0) & " )"
        DirectCast(frm.lbCufe, XRControl).Visible = False

        DirectCast(frm.lbCufe, XRControl).Visible = False
        If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
            DirectCast(frm.lbCufe, XRControl).Visible = True
            frm.lbCufe.Text = If(String.IsNullOrEmpty(documento.ObjetoDocumentoDIAN.CufeCude), "", "Cufe/Cude :" & documento.ObjetoDocumentoDIAN.CufeCude & vbNewLine & " Fecha Validación: " & documento.ObjetoDocumentoDIAN.FechaValida.ToString("dd-MMMM-yyyy hh:mm tt"))
            Dim QrTexto As String = Nothing
            Try
                If Not IsNothing(documento.ObjetoDocumentoDIAN) Then
                    QrTexto = documento.ObjetoDocumentoDIAN.QRtexto
                End If
            Catch ex As Exception
            End Try
            If Not String.IsNullOrWhiteSpace(QrTexto) Then
                If Not String.IsNullOrWhiteSpace(QrTexto) Then
                    QrTexto = QrTexto.ToLower
                    If QrTexto.Contains("url") Then
                        Dim array = QrTexto.Split(New String() {"url:"}, StringSplitOptions.None)
                        QrTexto = array(array.Count - 1)
                    End If
                    DirectCast(frm.qrCode, XRControl).Visible = True
                    frm.qrCode.Text = QrTexto
                End If
                frm.txtFacturaElectronica.Text = String.Format("{0}", documento.FacturaNo)
                DirectCast(frm.SubTxtFactElectronica, XRControl).Visible = True
                DirectCast(frm.TxtFactura, XRControl).Visible = False
                DirectCast(frm.subBandaQR, XRControl).Visible = True
            Else
                frm.LblResolucionDian.Text = "Le informamos que el documento que ha recibido es provisional y se encuentra en proceso de generación de su versión electrónica definitiva."
            End If
        End If
        If String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje) Then
            DirectCast(frm.LblMensajeDocumento, XRControl).Visible = False
        End If
        If documento.ListaImpuestos.Count <= 0 Then
            DirectCast(frm.DetalleImpuestos, XRControl).Visible = False
        Else
            frm.subImpuestos.ReportSource = ReportControllerFacturacion.GetRptFacturaImpuestosPos8(documento.ListaImpuestos)
        End If
        If CType(documento, DocumentoInventario).Otros.Count <= 0 Then
            DirectCast(frm.DetalleFormasPago, XRControl).Visible = False
        Else
            Dim rptFormasPago As RptFacturaPos8FormasPago
            rptFormasPago = ReportControllerFacturacion.GetRptFacturaFormasPagoPos5(CType(documento, DocumentoInventario).Otros)
            Dim sumTotal = CType(documento, DocumentoInventario).Otros.Where(Function(F) F.Clase = "FP").Sum(Function(f) f.Valor).ToString("#,##0.##")
            rptFormasPago.TxtSubTotal.Text = sumTotal
            frm.subFormasPago.ReportSource = rptFormasPago
        End If
        If Not String.IsNullOrWhiteSpace(CType(documento, DocumentoInventario).Comentario) Then
            DirectCast(frm.SubBandaMensaje, XRControl).Visible = True
        Else
            DirectCast(frm.SubBandaMensaje, XRControl).Visible = False
        End If

        If String.IsNullOrWhiteSpace(documento.ObjetoComprobante.Mensaje) Then
            DirectCast(frm.LblMensajeDocumento, XRControl).Visible = False
        End If

        If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
            If documento.ObjetoOficina.UsaLogoEmpresa Then
                frm.XrPictureBox1.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=empresa&id=" & reportSesion.Empresa.Codigo & "&token=" & reportSesion.token
            Else
                frm.XrPictureBox1.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=oficina&id=" & reportSesion.Oficina.Codigo & "&token=" & reportSesion.token
            End If
        End If
        ReportController.CargarLogosDesdeUrl(frm)
        Dim lista = New List(Of DocumentoInventarioConsulta)
        lista.Add(documento)
        frm.DataSource = lista
        frm.Margins = New Margins(documento.ObjetoComprobante.MargenIzquierdo, documento.ObjetoComprobante.MargenDerecho, documento.ObjetoComprobante.MargenSuperior, documento.ObjetoComprobante.MargenInferior)
        frm.CreateDocument()
        Return frm
    End Function
    ''' <summary>
    ''' Binds the tax list to the tax subreport nested in both POS invoice layouts and renders it
    ''' immediately.
    ''' </summary>
    Public Shared Function GetRptFacturaImpuestosPos8(impuestos As List(Of ImpuestosDocumento)) As XtraReport
        Dim report As New RptFacturaPosImpuestos With {
            .DataSource = impuestos
        }
        report.CreateDocument()
        Return report
    End Function
    ''' <summary>
    ''' Takes the same tax list as the Pos8 variant, bound to the RptFacturaPos5Impuestos layout
    ''' instead.
    ''' </summary>
    Public Shared Function GetRptFacturaImpuestosPos5(impuestos As List(Of ImpuestosDocumento)) As XtraReport
        Dim report As New RptFacturaPos5Impuestos With {
             .DataSource = impuestos
         }
        report.CreateDocument()
        Return report
    End Function
    ''' <summary>
    ''' Although declared as XtraReport, the returned object is a RptFacturaPos8FormasPago. Callers
    ''' rely on that when they cast it back to set TxtSubTotal.
    ''' </summary>
    Public Shared Function GetRptFacturaFormasPagoPos5(FormasPago As List(Of DocumentoOtros)) As XtraReport
        Dim report As New RptFacturaPos8FormasPago With {
            .DataSource = FormasPago
        }
        report.CreateDocument()
        Return report
    End Function   '@@FacturasPos-Car
    ''' <summary>
    ''' For the types NP, NA, SA and EN, rows of class "R" are negated in the caller's own objects,
    ''' so passing the same list twice restores their original sign. The first total binding is then
    ''' replaced by sumSum([Valor]): an FP row of 100 and an R row of 30 total 70. A tipoDoc of
    ''' Nothing matches neither type set.
    ''' </summary>
    Public Shared Function GetRptFacturaModoPago(MediosPago As List(Of DocumentoOtros), Optional tipoDoc As String = Nothing) As XtraReport
        Dim frm As New rptFacturaModosPago
        If tipoDoc = "NP" Or tipoDoc = "NA" Or tipoDoc = "SA" Or tipoDoc = "EN" Then
            For Each f In MediosPago
                If f.Clase = "R" Then
                    f.Valor *= -1
                End If
            Next
            ' This assumes lbTotal already has at least one expression binding at index 0, or the
            ' indexer throws.
            frm.lbTotal.ExpressionBindings.Remove(frm.lbTotal.ExpressionBindings(0))
            frm.lbTotal.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "sumSum([Valor])"))
        End If
        ' This type set does not overlap the one above, so at most one of the two blocks runs for
        ' a given tipoDoc.
        If tipoDoc = "VE" OrElse tipoDoc = "DV" OrElse tipoDoc = "CO" OrElse tipoDoc = "DC" Then
            frm.HeaderFormaPago.Visible = True
        End If
        frm.DataSource = MediosPago
        frm.CreateDocument()
        Return frm
    End Function '@@FacturasPos-Car
    ''' <summary>
    ''' Reuses the payment-method layout for withholdings, discounts and charges. It relabels the
    ''' columns, binds the document column to Base, and recomputes the total on BeforePrint.
    ''' </summary>
    Public Shared Function GetRptFacturaOtrosCargos(formasPago As List(Of DocumentoOtros)) As XtraReport
        Dim frm As New rptFacturaModosPago
        frm.DataSource = formasPago
        frm.lbNameModosPago.Text = "Nombre Ret./Descto/Cargo"
        frm.lbDocumento.Text = "Base"
        frm.txbDocumento.ExpressionBindings.Remove(frm.txbDocumento.ExpressionBindings(0))
        frm.txbDocumento.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[Base]"))
        frm.lbTotal.ExpressionBindings.Remove(frm.lbTotal.ExpressionBindings(0))
        ' Class "C" rows add and every other class subtracts: a C row of 50 and a D row of 20
        ' total 30.
        frm.lbTotal.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[].Sum(Iif([Clase]='C', [Valor], -[Valor]))"))
        frm.CreateDocument()
        Return frm
    End Function
    ''' <summary>
    ''' Binds the tax list to the general rptFacturaImpuestos layout and renders it at once.
    ''' </summary>
    Public Shared Function GetRptFacturaImpuestos(impuestos As List(Of ImpuestosDocumento)) As XtraReport
        Dim frm As New rptFacturaImpuestos With {
            .DataSource = impuestos
        }
        frm.CreateDocument()
        Return frm
    End Function

#End Region

#Region "Reportes del modulo de ventas"

    ''' <summary>
    ''' Date.Now is turned into text with the current culture's default date format. The barcode
    ''' shows only when the seller has a non-blank CodBarras. The single seller is wrapped in a list
    ''' so the report binds once.
    ''' </summary>
    Public Shared Function GetRptVendedores(vendedor As Vendedor, reportSesion As ReportSesionInfo) As XtraReport
        Dim rpt As New rptVendedores
        rpt.lbNomEmpresa.Text = reportSesion.Empresa.Nombre
        rpt.lbfecha.Text = Date.Now
        If String.IsNullOrWhiteSpace(vendedor.CodBarras) Then
            DirectCast(rpt.barCodeVendedor, XRControl).Visible = False
        Else
            DirectCast(rpt.barCodeVendedor, XRControl).Visible = True
        End If
        Dim lista = New List(Of Vendedor)
        lista.Add(vendedor)
        rpt.DataSource = lista
        rpt.CreateDocument()
        Return rpt
    End Function  '@@Vendedores
    ''' <summary>
    ''' Exactly one column set is hidden. For the payment-method report the quantity cell goes;
    ''' otherwise the account and code cells go.
    ''' </summary>
    Public Shared Function GetRptResumenFormaPago(listaResumenFormaPago As List(Of ResumenFormaPagoAgrupada), Optional esInformeFormaPago As Boolean = False) As XtraReport
        Dim rpt As New rptResumenFormaPagoAgrupada
        If esInformeFormaPago Then
            DirectCast(rpt.celdaCantidad, XRControl).Visible = False
        Else
            DirectCast(rpt.celdaCuenta, XRControl).Visible = False
            DirectCast(rpt.celdaCodigo, XRControl).Visible = False
        End If
        rpt.DataSource = listaResumenFormaPago
        rpt.CreateDocument()
        Return rpt
    End Function   '@@ResumenFormaPago
    ''' <summary>
    ''' Binds the per-PC sales list as given and renders it. The next three functions follow the
    ''' same pattern for their own layouts.
    ''' </summary>
    Public Shared Function GetRptResumenVentasPC(listaResumenVentasPC As List(Of ResumenVentasPorPC)) As XtraReport
        Dim rpt As New rptResumenVentasPC With {
            .DataSource = listaResumenVentasPC
        }
        rpt.CreateDocument()
        Return rpt
    End Function   '@@ResumenVentasPC
    Public Shared Function GetRptConsecutivoDocumento(listaConsecutivoDocumento As List(Of ConsecutivoDocumentoPorTipo)) As XtraReport
        Dim rpt As New rptConsecutivoPorDocumento With {
            .DataSource = listaConsecutivoDocumento
        }
        rpt.CreateDocument()
        Return rpt
    End Function
    Public Shared Function GetRptResumenVentas(listaResumenVentas As List(Of ResumenDiarioVentas)) As XtraReport
        Dim rpt As New rptResumenVentasPorTipo With {
             .DataSource = listaResumenVentas
         }
        rpt.CreateDocument()
        Return rpt
    End Function   '@@ResumenDiarioVentasDia
    Public Shared Function GetRptInformeMaquinas(listaMaquinas As List(Of MaquinasFacturadoras)) As XtraReport
        Dim rpt As New rptMaquinasFacturadoras With {
            .DataSource = listaMaquinas
        }
        rpt.CreateDocument()
        Return rpt
    End Function   '@@MaquinasFacturadoras
    ''' <summary>
    ''' Header and footer subreports are attached before rendering. The header gets a fixed title,
    ''' the session and automatic logo choices; the footer gets the user's name and terminal.
    ''' </summary>
    Public Shared Function GetRptMovimientosVentas(reportSesion As ReportSesionInfo, listaMovimientos As List(Of MovimientosVentas)) As XtraReport
        Dim rpt As New rptMovimientosVentas
        rpt.subHeader.ReportSource = ReportController.GetReporteCabecera("BALANCE PRODUCTOS DE INVENTARIO", reportSesion, True, Nothing, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)  '@@BalanceProducto
        rpt.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal, Nothing)  '@@BalanceProducto
        rpt.DataSource = listaMovimientos
        rpt.CreateDocument()
        Return rpt
    End Function

#End Region

End Class
