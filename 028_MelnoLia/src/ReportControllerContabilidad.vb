' Builds the application's accounting reports as DevExpress XtraReport objects, one shared
' function per report. Each function creates a designer report class, fills labels from the
' session (ReportSesionInfo) and its arguments, shows, hides or rebinds bands and controls, and
' then sets the data source. Most of them take their page header and footer as subreports from
' ReportController.GetReporteCabecera and GetReportePiePagina. Some call CreateDocument before
' returning, so the caller gets built pages; the others leave the build to the caller. A few
' compose others: GetRptDocContabInventario embeds two subreport builders, and
' GetRptMovimenSeleccion writes running balances and then dispatches to GetRptMovimientosTercero
' or GetRptMovimientos.
Imports VelraRo
Imports ElreNor
Imports ZalvaBex

''' <summary>
''' Declares no fields, only shared functions, so every call builds and returns its own report
''' instance and two calls share no controls or data.
''' </summary>
Public Class ReportControllerContabilidad

    ''' <summary>
    ''' Produces blank numbered sheets for a book by giving the report one empty data row per sheet
    ''' in the range. Example: numHojaInicial 5 and numHojaFinal 8 give 8 - 5 + 1 = 4 rows, numbered
    ''' from 5.
    ''' </summary>
    Public Shared Function GetRptLibrosNumertacion(
        numHojaInicial As Integer,
        numHojaFinal As Integer,
        nomEmpresa As String,
        nitEmpresa As String,
        nomLibro As String) As DevExpress.XtraReports.UI.XtraReport
        Dim documentacion As New rptLibrosNumeracion
        ' The page-number label counts from the first requested sheet instead of from 1.
        documentacion.lbNumPagina.StartPageNumber = numHojaInicial
        documentacion.lbNomEmpresa.Text = nomEmpresa
        ' A blank or whitespace NIT hides the label, so "Nit: " never prints with nothing after
        ' it.
        If Not String.IsNullOrWhiteSpace(nitEmpresa) Then
            documentacion.lbNitEmpresa.Text = "Nit: " & nitEmpresa
        Else
            documentacion.lbNitEmpresa.Visible = False
        End If
        documentacion.lbNomLibro.Text = nomLibro

        ' When numHojaFinal is below numHojaInicial the count is zero or negative, the loop adds
        ' no rows and the report has no detail rows.
        Dim numDocumentos = numHojaFinal - numHojaInicial + 1

        Dim dt As New DataTable
        ' The single column only gives the rows a shape. No value is ever written to it, because
        ' the rows serve only as repetitions.
        dt.Columns.Add("DATA")

        For hoja As Integer = 1 To numDocumentos
            dt.Rows.Add(dt.NewRow)
        Next

        documentacion.DataSource = dt
        ' CreateDocument builds the pages here, so the caller can show or export the returned
        ' report without another build.
        documentacion.CreateDocument()
        Return documentacion
    End Function

    ''' <summary>
    ''' Builds the printed voucher for one accounting document. Header lines come from the
    ''' document's office and the session company, and logos or a watermark follow the voucher
    ''' type's flags. The voucher type's format number sets the captions, and its margins and
    ''' message are also applied. Finally the document object is bound to the report's object data
    ''' source.
    ''' </summary>
    Public Shared Function GetRptDocumento(
        documento As DocumentoContabilidadConsulta,
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport


        Dim reporte As New rptDocumento

        ' The office supplies the top lines (name, city, address, phones, commercial detail). The
        ' company name, NIT and VAT texts come from the session instead.
        Dim oficinaObjeto As Oficina = documento.OficinaObjeto

        reporte.lbLineaEmpresa1.Text = oficinaObjeto.Nombre
        ' The NIT is formatted with the "#,###" group pattern and followed by the check digit.
        ' Example: Nit 1234567 with digit 8 prints "1,234,567-8" under a culture that groups with
        ' commas.
        reporte.lbLineaEmpresa2.Text = ($"{reportSesion.Empresa.Nombre}  Nit: {reportSesion.Empresa.Nit.ToString("#,###")}-{reportSesion.Empresa.DigitoVerificacion}")
        reporte.lbLineaEmpresa3.Text = ($"{reportSesion.Empresa.ResponsableIVATexto} - {reportSesion.Empresa.ClasificacionIvaTexto}")

        ' The & operator turns a missing value into an empty string, so the separators still
        ' print. Example: an empty Telefono2 leaves the line ending in " - ".
        reporte.IdLineaDatosContactoEmpresa.Text = (
            oficinaObjeto.Ciudad & " - " &
            oficinaObjeto.Direccion & " " &
            "Telefono:" & " " & oficinaObjeto.Telefono1 & " - " &
            oficinaObjeto.Telefono2
        )
        reporte.lbTitulo.Text = oficinaObjeto.DetalleComercial

        'logos
        If documento.ComprobanteObjeto.UsaLogoEncabezado Then
            ' Header-logo mode excludes the title panel: one stretched centre image takes the
            ' place of the side logos, and the title panel is hidden.
            reporte.LogoMedio.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
            ' Each image URL is set only when the hosted API base URL is not blank. Without a base
            ' URL the logo controls are left untouched.
            If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
                ' The image handler is addressed by tipo, id and the session token. CInt rounds a
                ' fractional code and throws if the code cannot be converted to an integer.
                reporte.LogoMedio.ImageUrl = (
                    $"{reportSesion.UrlPeldenixApiHosted}/Media/GetImage.ashx?tipo=comprobanteLogoEncab&id={CInt(documento.ComprobanteObjeto.Codigo)}&token={reportSesion.token}"
               )
            End If
            reporte.pnlTitulos.Visible = False
        Else
            ' Without the header logo the title panel is shown, and up to two side logos are
            ' placed, each governed by its own flag.
            reporte.pnlTitulos.Visible = True
            If documento.ComprobanteObjeto.ImprimeLogo Then
                If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
                    ' The left logo uses the company image when the office is set to use it,
                    ' otherwise the office's own image.
                    If oficinaObjeto.UsaLogoEmpresa Then
                        reporte.LogoIzquierda.ImageUrl = (
                            $"{reportSesion.UrlPeldenixApiHosted}/Media/GetImage.ashx?tipo=empresa&id={reportSesion.Empresa.Codigo}&token={reportSesion.token}"
                       )
                    Else
                        reporte.LogoIzquierda.ImageUrl = (
                            $"{reportSesion.UrlPeldenixApiHosted}/Media/GetImage.ashx?tipo=oficina&id={oficinaObjeto.Codigo}&token={reportSesion.token}"
                       )
                    End If
                End If
            End If
            If documento.ComprobanteObjeto.UsaLogoD Then
                If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
                    reporte.LogoDerecha.ImageUrl = (
                        $"{reportSesion.UrlPeldenixApiHosted}/Media/GetImage.ashx?tipo=comprobanteLogoDerecha&id={CInt(documento.ComprobanteObjeto.Codigo)}&token={reportSesion.token}"
                   )
                End If
            End If
        End If

        ' The watermark is fetched as bytes while the report is being built, because it takes an
        ' ImageSource object, not a URL like the logo controls.
        If documento.ComprobanteObjeto.UsaMarcaAgua Then ' marcar
            If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
                ' Any failure in downloading or decoding the image is caught and ignored. The
                ' voucher is still produced, just without the watermark image.
                Try

                    ' DownloadData blocks until the whole image has arrived, so the report build
                    ' waits for the image service.
                    Using webClient = New System.Net.WebClient()
                    Dim imageBytes As Byte() = webClient.DownloadData(
                    $"{reportSesion.UrlPeldenixApiHosted}/Media/GetImage.ashx?tipo=comprobanteImageMarcaAgua&id={CInt(documento.ComprobanteObjeto.Codigo)}&token={reportSesion.token}"
                )
                    ' ByteToImage leaves its memory stream open, which the image needs for as long
                    ' as the watermark uses it.
                    reporte.Watermark.ImageSource =
                    New DevExpress.XtraPrinting.Drawing.ImageSource(ByteToImage(imageBytes))
                    reporte.Watermark.ImageViewMode = DevExpress.XtraPrinting.Drawing.ImageViewMode.Zoom
                    ' ImageTransparency runs from 0, opaque, to 255, fully transparent, so 180
                    ' leaves the image faint.
                    reporte.Watermark.ImageTransparency = 180
                    End Using

                Catch ex As Exception

                End Try
            End If
        End If


        ' The amount prints twice: as currency with two decimals under the current culture, then
        ' in words from NumeroALetras.NumEnLetras, which receives the session company and 0 as its
        ' last argument.
        reporte.lbValorDoc.Text = ($"{documento.Valor.ToString("C2")} {NumeroALetras.NumEnLetras(documento.Valor, reportSesion.Empresa, 0)}")

        ' All three optional sub-bands start hidden, and the format number below turns exactly one
        ' of them back on.
        reporte.SubBandCuenta.Visible = False
        reporte.SubBandSuma.Visible = False
        reporte.SubBandComentario.Visible = False

        ' Formats 1 and 2 both show the sums band and differ only in their captions. Any other
        ' number, including 0, shows the comment band instead.
        If documento.ComprobanteObjeto.NumeroFormato = 1 Then '1

            reporte.lbTituloTercero.Text = "Recibimos de:"
            reporte.lbTituloDetalle.Text = "Por concepto de:"
            reporte.SubBandSuma.Visible = True
        ElseIf documento.ComprobanteObjeto.NumeroFormato = 2 Then

            reporte.lbTituloTercero.Text = "Pagado a:"
            reporte.lbTituloDetalle.Text = "Por concepto de:"
            reporte.SubBandSuma.Visible = True
        Else
            reporte.SubBandComentario.Visible = True 'default

        End If

        ' The Margins constructor takes left, right, top and bottom in that order, which matches
        ' the voucher type's four margin fields.
        reporte.Margins = New System.Drawing.Printing.Margins(
            documento.ComprobanteObjeto.MargenIzquierdo,
            documento.ComprobanteObjeto.MargenDerecho,
            documento.ComprobanteObjeto.MargenSuperior,
            documento.ComprobanteObjeto.MargenInferior)

        If Not String.IsNullOrWhiteSpace(documento.ComprobanteObjeto.Mensaje) Then
            ' The message is assigned to the Rtf property, so its formatting is kept. A blank
            ' message hides the control instead of leaving an empty box.
            reporte.lbComentarioComprobante.Rtf = documento.ComprobanteObjeto.Mensaje
        Else
            reporte.lbComentarioComprobante.Visible = False
        End If

        ' An annulled document gets the "ANULADO" watermark text in addition to any watermark
        ' image set above, because text and image are separate watermark properties.
        If documento.Anulado Then
            reporte.Watermark.Text = "ANULADO"
        End If

        reporte.lbUsuario.Text = reportSesion.Usuario.Login


        ' CARGAR EL DATASOURCE '
        reporte.ObjectDataSource1.DataSource = documento

        ' This call comes after every ImageUrl above has been assigned and before CreateDocument,
        ' so it sees the final URLs.
        ReportController.CargarLogosDesdeUrl(reporte)

        ' Pages are built here, so the returned voucher is complete.
        reporte.CreateDocument()
        Return reporte

    End Function

    ''' <summary>
    ''' Decodes image bytes into a GDI+ Image. Image.FromStream throws ArgumentException when the
    ''' bytes are not a supported image format, and in GetRptDocumento that exception ends in its
    ''' catch block.
    ''' </summary>
    Public Shared Function ByteToImage(imageData As Byte()) As System.Drawing.Image
        Dim newImage As System.Drawing.Image
        ' The stream stays open for the image's lifetime, as GDI+ requires.
        Dim ms As New System.IO.MemoryStream(imageData)
        newImage = System.Drawing.Image.FromStream(ms)

        Return newImage
    End Function

    ''' <summary>
    ''' Builds the statement of financial position with a header from level, month, year and office.
    ''' Account-level bands are shown up to the requested level, and an optional signature block and
    ''' notes subreport are added. The document is not built here; the caller triggers creation.
    ''' </summary>
    Public Shared Function GetRptBalanceGeneral(
        mes As Integer,
        oficina As Integer,
        nivel As Integer,
        incluirFirmas As Boolean,
        listaBalanceGereneral As List(Of BalanceGeneral),
        reportSesion As ReportSesionInfo,
        Optional listaNotas As List(Of NotasEstadosFinancieros) = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptBalanceGeneral
        ' Only the year comes from the session working date. The month is the mes argument, as
        ' given.
        Dim ano As Integer = reportSesion.FechaTrabajo.Year()
        ' Example: nivel 3, mes 6 and office 1 give "Nivel: 3", "Mes: 6", "Año: " with the working
        ' year, and "N° Oficina: 1", separated by tabs.
        Dim ParamUso As String = "Nivel: " & nivel & vbTab & "Mes: " & mes & vbTab & "Año: " & ano & vbTab & "N° Oficina: " & oficina
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Estado de Situacion Financiera", reportSesion, True, ParamUso, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        ' The checks cascade, so each level hides every deeper band. Nivel 3 hides DetailReport4
        ' and DetailReport3 and keeps DetailReport1 and DetailReport2. Nivel 1 or less hides all
        ' four, and 5 or more keeps them all.
        If nivel < 5 Then
            reporte.DetailReport4.Visible = False
        End If
        If nivel < 4 Then
            reporte.DetailReport3.Visible = False
        End If
        If nivel < 3 Then
            reporte.DetailReport2.Visible = False
        End If
        If nivel < 2 Then
            reporte.DetailReport1.Visible = False
        End If

        ' With signatures, the manager, accountant and fiscal reviewer names come from the session
        ' company, and both professional card numbers get a "Tp: " prefix. Without signatures the
        ' captions, names, signature lines and card numbers are hidden.
        If incluirFirmas Then
            reporte.IdFirma1.Visible = True
            reporte.IdFirma2.Visible = True
            reporte.IdFirma3.Visible = True
            reporte.LbFirma1.Visible = True
            reporte.LbFirma2.Visible = True
            reporte.LbRevisor.Visible = True
            reporte.IdFirma1.Text = reportSesion.Empresa.NombreGerente
            reporte.IdFirma2.Text = reportSesion.Empresa.NombreContador
            reporte.IdFirma3.Text = reportSesion.Empresa.NomRf
            reporte.Tp.Text = "Tp: " & reportSesion.Empresa.TpContador
            reporte.lbTp2.Text = "Tp: " & reportSesion.Empresa.TpRf
        Else
            reporte.LbFirma1.Visible = False
            reporte.LbFirma2.Visible = False
            reporte.LbRevisor.Visible = False
            reporte.IdFirma1Linea.Visible = False
            reporte.IdFirma1.Visible = False
            reporte.IdFirma2Linea.Visible = False
            reporte.IdFirma3Linea.Visible = False
            reporte.IdFirma2.Visible = False
            reporte.IdFirma3.Visible = False
            reporte.Tp.Visible = False
            reporte.lbTp2.Visible = False
        End If

        ' The notes subreport is attached only for a non-empty list. Its own header and page
        ' footer are hidden, so the notes do not repeat the header and footer this report already
        ' prints.
        If listaNotas IsNot Nothing AndAlso listaNotas.Count > 0 Then
            Dim subreporteNotas As New rptNotasEstadosFinancieros
            subreporteNotas.DataSource = listaNotas
            subreporteNotas.subHeader.Visible = False
            subreporteNotas.PageFooter.Visible = False
            reporte.SubBandNota.Visible = True
            reporte.subReportNota.ReportSource = subreporteNotas
        End If

        reporte.DataSource = listaBalanceGereneral

        Return reporte
    End Function

    ''' <summary>
    ''' Uses the same header, level and signature setup as GetRptBalanceGeneral, but without the
    ''' fiscal reviewer. It binds a report that receives the balance rows and the notes as two
    ''' collections on one data object.
    ''' </summary>
    Public Shared Function GetRptBalanceGeneralNotas(
        mes As Integer,
        oficina As Integer,
        nivel As Integer,
        incluirFirmas As Boolean,
        listaBalanceGereneral As List(Of BalanceGeneral),
        listaNotas As List(Of NotasEstadosFinancieros),
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptBalanceGeneralNota
        Dim ano As Integer = reportSesion.FechaTrabajo.Year()
        Dim ParamUso As String = "Nivel: " & nivel & vbTab & "Mes: " & mes & vbTab & "Año: " & ano & vbTab & "N° Oficina: " & oficina
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Estado de Situacion Financiera", reportSesion, True, ParamUso, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        If nivel < 5 Then
            reporte.DetailReport4.Visible = False
        End If
        If nivel < 4 Then
            reporte.DetailReport3.Visible = False
        End If
        If nivel < 3 Then
            reporte.DetailReport2.Visible = False
        End If
        If nivel < 2 Then
            reporte.DetailReport1.Visible = False
        End If

        ' Only the manager and accountant are handled here. The accountant's card number is the
        ' only one printed.
        If incluirFirmas Then
            reporte.IdFirma1.Visible = True
            reporte.IdFirma2.Visible = True
            reporte.LbFirma1.Visible = True
            reporte.LbFirma2.Visible = True
            reporte.IdFirma1.Text = reportSesion.Empresa.NombreGerente
            reporte.IdFirma2.Text = reportSesion.Empresa.NombreContador
            reporte.Tp.Text = "Tp: " & reportSesion.Empresa.TpContador

        Else
            reporte.LbFirma1.Visible = False
            reporte.LbFirma2.Visible = False

            reporte.IdFirma1Linea.Visible = False
            reporte.IdFirma1.Visible = False
            reporte.IdFirma2Linea.Visible = False
            reporte.IdFirma2.Visible = False
            reporte.Tp.Visible = False

        End If


        ' The report is bound to a list holding exactly one BalanceGeneralNota. Its two properties
        ' carry the balance lines and the notes, so the report has a single data row.
        Dim listaFinalNotas As New List(Of BalanceGeneralNota)

        Dim reporteNota = New BalanceGeneralNota
        reporteNota.BalanceGeneral = listaBalanceGereneral
        reporteNota.NotasEstadosFinancieros = listaNotas

        listaFinalNotas.Add(reporteNota)

        reporte.DataSource = listaFinalNotas

        Return reporte
    End Function

    ''' <summary>
    ''' Builds the income statement. It sets a period header from the months and shows level bands
    ''' and signatures. Account codes are optional, and hiding them shifts the labels left.
    ''' Comparison columns and a notes subreport are also optional.
    ''' </summary>
    Public Shared Function GetRptEstadoResultadoEstandar(
        MesDesde As Integer,
        MesHasta As Integer,
        Nivel As Integer,
        Oficina As Integer,
        incluirFirmas As Boolean,
        incluirCodCuentas As Boolean,
        listaEstadosResultados As List(Of EstadoResultados),
        reportSesion As ReportSesionInfo,
        Optional ByVal EsComparacion As Boolean = False,
        Optional ByVal nomMesH As String = Nothing,
        Optional ByVal nomMesComp As String = Nothing,
        Optional listaNotas As List(Of NotasEstadosFinancieros) = Nothing) As DevExpress.XtraReports.UI.XtraReport

        ' The header period runs from day 1 of MesDesde to the last day of MesHasta in the session
        ' working year. DaysInMonth picks that last day, so MesHasta 2 gives 29 in a leap year and
        ' 28 otherwise. A month outside 1–12 makes the Date constructor throw, and Oficina 0 is
        ' left out of the text.
        Dim Documentacion As New rptEstadoResultado
        ' Poner encabezado
        Dim ParametrosTxt As String = ("Desde el  " &
                                       New Date(reportSesion.FechaTrabajo.Year, MesDesde, 1).ToShortDateString &
                                       "  Hasta el  " &
                                       New Date(reportSesion.FechaTrabajo.Year, MesHasta, DateTime.DaysInMonth(reportSesion.FechaTrabajo.Year, MesHasta)).ToShortDateString &
                                       If(Oficina <> 0, " Oficina: " & Oficina.ToString, "") & " Nivel: " & Nivel.ToString)

        Documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera("Estado de Resultado", reportSesion, True, ParametrosTxt, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        Documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        ' Band numbering here is one lower than in the balance reports. Nivel 3 hides
        ' DetailReport3 and DetailReport2 and keeps DetailReport1 and DetailReport. Nivel 1 or
        ' less hides all four.
        If Nivel < 5 Then
            Documentacion.DetailReport3.Visible = False
        End If
        If Nivel < 4 Then
            Documentacion.DetailReport2.Visible = False
        End If
        If Nivel < 3 Then
            Documentacion.DetailReport1.Visible = False
        End If
        If Nivel < 2 Then
            Documentacion.DetailReport.Visible = False
        End If


        If incluirFirmas Then
            Documentacion.ReportFooter.Visible = True
            ' IIf evaluates both of its arguments before choosing and returns Object. A null or
            ' empty name ends up as Nothing for the label text.
            Documentacion.IdFirma1.Text =
                IIf(
                    String.IsNullOrEmpty(reportSesion.Empresa.NombreGerente),
                    Nothing,
                    reportSesion.Empresa.NombreGerente)
            Documentacion.IdFirma2.Text =
                IIf(
                    String.IsNullOrEmpty(reportSesion.Empresa.NombreContador),
                    Nothing,
                    reportSesion.Empresa.NombreContador)
            Documentacion.IdFirma3.Text =
                IIf(
                    String.IsNullOrEmpty(reportSesion.Empresa.NomRf),
                    Nothing,
                    reportSesion.Empresa.NomRf)
            ' A card number prints only if it has more than one character. An empty or
            ' one-character value gives an empty label, and TpContador must not be Nothing for
            ' Length to work.
            Documentacion.Tp.Text =
                IIf(
                    reportSesion.Empresa.TpContador.Length > 1,
                    "Tarjeta Profesional: " & reportSesion.Empresa.TpContador,
                    "")
            Documentacion.TP2.Text =
                IIf(
                    reportSesion.Empresa.TpRf.Length > 1,
                    "Tarjeta Profesional: " & reportSesion.Empresa.TpRf,
                    "")

        Else
            ' The report footer is hidden only when no notes list was passed. With a list, even an
            ' empty one, it stays visible and only the three signature panels are hidden.
            If listaNotas Is Nothing Then Documentacion.ReportFooter.Visible = False
            Documentacion.pnlRepresentanteLegal.Visible = False
            Documentacion.pnlContador.Visible = False
            Documentacion.PanelRevisor.Visible = False
        End If


        ' When codes are hidden, the offset is XrLabel2's original left position. Example: a LeftF
        ' of 40 moves XrLabel2 and XrLabel3 to 0. XrLabel7, XrLabel10 and XrLabel15 move 40 to the
        ' left. All five labels grow 40 wider, so XrLabel2 and the three moved labels keep their
        ' right edges.
        Dim varDesplazamiento As Decimal = 0
        If incluirCodCuentas = False Then
            Documentacion.codigo1.Visible = False
            Documentacion.codigo2.Visible = False
            Documentacion.codigo3.Visible = False
            Documentacion.codigo4.Visible = False
            Documentacion.codigo5.Visible = False

            varDesplazamiento = Documentacion.XrLabel2.LeftF

            Documentacion.XrLabel2.LeftF = 0
            Documentacion.XrLabel2.WidthF = Documentacion.XrLabel2.WidthF + varDesplazamiento

            Documentacion.XrLabel3.LeftF = 0
            Documentacion.XrLabel3.WidthF = Documentacion.XrLabel3.WidthF + varDesplazamiento

            Documentacion.XrLabel7.LeftF = Documentacion.XrLabel7.LeftF - varDesplazamiento
            Documentacion.XrLabel7.WidthF = Documentacion.XrLabel7.WidthF + varDesplazamiento

            Documentacion.XrLabel10.LeftF = Documentacion.XrLabel10.LeftF - varDesplazamiento
            Documentacion.XrLabel10.WidthF = Documentacion.XrLabel10.WidthF + varDesplazamiento

            Documentacion.XrLabel15.LeftF = Documentacion.XrLabel15.LeftF - varDesplazamiento
            Documentacion.XrLabel15.WidthF = Documentacion.XrLabel15.WidthF + varDesplazamiento

        Else
            Documentacion.codigo1.Visible = True
            Documentacion.codigo2.Visible = True
            Documentacion.codigo3.Visible = True
            Documentacion.codigo4.Visible = True
            Documentacion.codigo5.Visible = True
        End If


        ' The comparison layout is only switched on here. When EsComparacion is false these panels
        ' are left untouched and both month names are ignored.
        If EsComparacion Then
            Documentacion.PageHeaderDesc.Visible = True
            Documentacion.Panel1.Visible = True
            Documentacion.Panel2.Visible = True
            Documentacion.Panel3.Visible = True
            Documentacion.Panel4.Visible = True
            Documentacion.Panel5.Visible = True
            Documentacion.LbMesComp.Text = nomMesComp
            Documentacion.LbMesCorte.Text = nomMesH
        End If

        If listaNotas IsNot Nothing AndAlso listaNotas.Count > 0 Then
            Dim subreporteNotas As New rptNotasEstadosFinancieros
            subreporteNotas.DataSource = listaNotas
            subreporteNotas.subHeader.Visible = False
            subreporteNotas.PageFooter.Visible = False
            Documentacion.SubBandNota.Visible = True
            Documentacion.subReportNota.ReportSource = subreporteNotas
        End If

        Documentacion.DataSource = listaEstadosResultados

        Return Documentacion
    End Function

    ''' <summary>
    ''' Builds the trial balance with third parties. Each grouped account line gets the detail lines
    ''' of the same account unless third parties are excluded and the line is marked. The level-1
    ''' lines are then totalled into the footer labels.
    ''' </summary>
    Public Shared Function GetRptBalanceTercero(
        ExcluirTerceros As Boolean,
        listaBalancePruebaAgrupado As List(Of BalancesPrueba),
        listaBalancePrueba As List(Of BalancesPrueba),
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptBalancePrueba
        documentacion.GrpCentroCosto.Visible = False
        documentacion.DetailTercero.Visible = True
        ' The header gets Nothing as its parameter text, so no filter values are printed under the
        ' title.
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            "Balance de Prueba con Terceros",
            reportSesion,
            True,
            Nothing,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)



        ' Matching compares Cuenta across the whole detail list for every grouped line, so the
        ' work grows with grouped lines times detail lines.
        For Each linea In listaBalancePruebaAgrupado

            Dim ExTercero As Boolean = False
            ' With ExcluirTerceros set, a line whose Disponible is True keeps whatever Terceros it
            ' already had. Without it, the flag is ignored and every line gets its matches.
            If ExcluirTerceros = True Then
                ExTercero = linea.Disponible
            End If

            If ExTercero = False Then
                ' ToList gives each grouped line its own list of matching detail lines. An account
                ' with no detail lines gets an empty list, not Nothing.
                linea.Terceros = listaBalancePrueba.Where(Function(t) t.Cuenta = linea.Cuenta).ToList
            End If


        Next


        ' Only lines with Nivel 1 are added. Example: two level-1 lines with SA 100 and 50 give
        ' TotalSA 150 whatever the deeper lines hold. The "n2" format prints two decimals with
        ' group separators.
        Dim TotalSA As Decimal = 0
        Dim ToTalDB As Decimal = 0
        Dim TotalCR As Decimal = 0
        Dim TotalSF As Decimal = 0

        For Each linea In listaBalancePruebaAgrupado
            If linea.Nivel = 1 Then
                TotalSA = TotalSA + linea.SA
                ToTalDB = ToTalDB + linea.DB
                TotalCR = TotalCR + linea.CR
                TotalSF = TotalSF + linea.SF
            End If

        Next

        documentacion.lbTotalSA.Text = TotalSA.ToString("n2")
        documentacion.lbTotalDB.Text = ToTalDB.ToString("n2")
        documentacion.lbTotalCR.Text = TotalCR.ToString("n2")
        documentacion.lbTotalSF.Text = TotalSF.ToString("n2")

        documentacion.DataSource = listaBalancePruebaAgrupado

        Return documentacion

    End Function

    ''' <summary>
    ''' Uses the same report class as the third-party balance, but hides the report footer and
    ''' computes no totals. GrpCentroCosto and DetailTercero are not touched here.
    ''' </summary>
    Public Shared Function GetRptBalanceCentroCostosTerceros(
        listaBalancePruebaAgrupado As List(Of BalancesPrueba),
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptBalancePrueba


        ' Poner encabezado
        documentacion.ReportFooter.Visible = False
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            "Balance de Prueba por Centro de Costos",
            reportSesion,
            True,
            Nothing,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        documentacion.DataSource = listaBalancePruebaAgrupado

        Return documentacion

    End Function

    ''' <summary>
    ''' Builds the comparative statement of financial position. It hides the Nivel2–Nivel5 bands
    ''' like the other balances and adds optional signatures. The two period captions arrive as
    ''' strings that are already formatted.
    ''' </summary>
    Public Shared Function GetRptBalanceComparativo(
        listaBalance As List(Of BalanceGeneral),
        nivel As Integer,
        oficina As Integer,
        fechaCorte As String,
        fechaComparacion As String,
        incluirFirmas As Boolean,
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptBalanceComparativo
        Dim ParametrosTxt As String = $"Nivel: {nivel} - N° Oficina: {oficina}"
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            "Estado de Situacion Financiera",
            reportSesion,
            True,
            ParametrosTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)

        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        ' Nivel 2 hides Nivel5, Nivel4 and Nivel3 and keeps Nivel2. Any level below 2 hides all
        ' four.
        If nivel < 5 Then
            documentacion.Nivel5.Visible = False
        End If
        If nivel < 4 Then
            documentacion.Nivel4.Visible = False
        End If
        If nivel < 3 Then
            documentacion.Nivel3.Visible = False
        End If
        If nivel < 2 Then
            documentacion.Nivel2.Visible = False
        End If

        If incluirFirmas Then
            documentacion.IdFirma1.Text = reportSesion.Empresa.NombreGerente
            documentacion.IdFirma2.Text = reportSesion.Empresa.NombreContador
            documentacion.IdFirma3.Text = reportSesion.Empresa.NomRf
            documentacion.lbTp.Text = "Tp: " & reportSesion.Empresa.TpContador
            documentacion.lbTp2.Text = "Tp: " & reportSesion.Empresa.TpRf
        Else
            documentacion.IdFirma1Linea.Visible = False
            documentacion.IdFirma2Linea.Visible = False
            documentacion.IdFirma3Linea.Visible = False
            documentacion.IdFirma1.Visible = False
            documentacion.IdFirma2.Visible = False
            documentacion.IdFirma3.Visible = False
            documentacion.lbRepresentante.Visible = False
            documentacion.lbContador.Visible = False
            documentacion.lbRevisor.Visible = False
            documentacion.lbTp.Visible = False
            documentacion.lbTp2.Visible = False
        End If


        'poner los titulos'
        documentacion.lbFechaCorte.Text = fechaCorte
        documentacion.lbFechaComparacion.Text = fechaComparacion

        documentacion.DataSource = listaBalance

        Return documentacion

    End Function

    ''' <summary>
    ''' Builds the withholding certificates for the session working year. The header shows the
    ''' company's city, and the footer carries the user's login and terminal.
    ''' </summary>
    Public Shared Function GetRptRetencionCertificados(
        listaRetencionCertificados As List(Of RetencionCertificados),
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rtpRetencionCertificados2

        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            "Certificado de Retenciones Año " & reportSesion.FechaTrabajo.Year.ToString,
            reportSesion,
            True,
            ($"Retenciones Consignadas en: {reportSesion.Empresa.Ciudad}"),
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing
        )
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(
            reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, Nothing)


        documentacion.DataSource = listaRetencionCertificados

        Return documentacion

    End Function

    ''' <summary>
    ''' Uses the same report class as GetRptRetencionCertificados, but binds a list of Retencion.
    ''' The caller supplies the header parameter text, which is empty by default.
    ''' </summary>
    Public Shared Function GetRptRetencionCertificados2(
        listaRetencionCertificados As List(Of Retencion),
        reportSesion As ReportSesionInfo,
        Optional ParametrosTxt As String = "") _
    As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rtpRetencionCertificados2

        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            "Certificado de Retenciones Año " & reportSesion.FechaTrabajo.Year.ToString,
            reportSesion,
            True,
            ParametrosTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(
            reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, Nothing)


        documentacion.DataSource = listaRetencionCertificados

        Return documentacion

    End Function

    ''' <summary>
    ''' Builds the receivables or payables status report. TipoDetalle picks the wording, and the
    ''' rows are filtered by due status. It also builds the parameter text and hides optional
    ''' columns. It chooses whether account or third party forms the outer group and registers
    ''' print-time handlers that fill a bookmark tree.
    ''' </summary>
    Public Shared Function GetRptCuentaCPEstadoCartera(
        reportSesion As ReportSesionInfo,
        todosLosEstados As Boolean,
        soloVencidas As Boolean,
        soloPorVencer As Boolean,
        venceEntre As Boolean,
        cuentaDesde As String,
        cuentaHasta As String,
        nitDesde As String,
        nitHasta As String,
        listaEstadoCarte As List(Of SaldosDetalles),
        TipoDetalle As String,
        Optional fechaDesde As Date = Nothing,
        Optional fechaHasta As Date = Nothing,
        Optional estadoCartera As Boolean = False,
        Optional agruparPor As String = Nothing,
        Optional incluirCuotaEstablecimiento As Boolean = False,
        Optional incluirDireccionTelefono As Boolean = False,
        Optional incluirObservaciones As Boolean = False,
        Optional incluyeTodasOficinas As Boolean = False
    ) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptCuentaCPEstadoCartera

        ' Poner encabezado
        reporte.subHeader.ReportSource =
            ReportController.GetReporteCabecera("Estado Cuentas", reportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)
        ' The title and the parameter text are only known after the steps below. The header set
        ' above is therefore replaced near the end with the final title and text.
        Dim paramsTxt As String = ""
        ' "C" maps to 0 and "P" to 1, and any other value stays -1. Every IIf below tests for 0,
        ' so -1 gets the payables wording, just like "P".
        Dim MyTipoDetalle As Integer = -1
        If TipoDetalle = "C" Then
            MyTipoDetalle = 0
        ElseIf TipoDetalle = "P" Then
            MyTipoDetalle = 1
        End If
        ' poner titulo
        Dim titulo As String =
            IIf(MyTipoDetalle = 0, "Estado de Cuentas por Cobrar", "Estado de Cuentas por Pagar")
        reporte.lbTipoCPTotal.Text =
            IIf(MyTipoDetalle = 0, "Total cartera:", "Total cuentas por pagar:")
        ' The flags are checked in this order and only the first true one applies. Example:
        ' soloVencidas and venceEntre both true keep only the overdue rows and ignore the dates.
        ' With no flag set the list is not filtered and no status line is printed.
        If todosLosEstados = True Then ' hay que quitar el filtro
            paramsTxt = "TODOS LOS ESTADOS"
        ElseIf soloVencidas = True Then
            paramsTxt = "SOLO LOS VENCIDOS"
            listaEstadoCarte = listaEstadoCarte.Where(Function(s) s.Vencido = True).ToList
        ElseIf soloPorVencer = True Then
            paramsTxt = "SOLO POR VENCER"
            listaEstadoCarte = listaEstadoCarte.Where(Function(s) s.Vencido = False).ToList
        ElseIf venceEntre = True Then
            paramsTxt = "VENCEN ENTRE  " & fechaDesde.ToString("dd/MM/yyyy") & " - " & fechaHasta.ToString("dd/MM/yyyy")
            ' Both bounds are exclusive, so a row due exactly on fechaDesde or fechaHasta is
            ' dropped. The time part takes part in the comparison, and an omitted date is Nothing,
            ' which for Date is Date.MinValue.
            listaEstadoCarte = listaEstadoCarte.Where(Function(s) s.FechaVence > fechaDesde And s.FechaVence < fechaHasta).ToList
        Else
            paramsTxt = ""
        End If

        Dim ValorParametros As String = ""

        If Not String.IsNullOrEmpty(paramsTxt) Then
            ValorParametros = ValorParametros & paramsTxt & vbCrLf
        End If

        ' Either range prints when at least one of its bounds is not blank. The account range has
        ' no separator at its end, so a NIT range that follows starts on the same line with two
        ' spaces.
        If Not String.IsNullOrWhiteSpace(cuentaDesde) Or Not String.IsNullOrWhiteSpace(cuentaHasta) Then
            ValorParametros = ValorParametros & "Cuenta Desde:  " & cuentaDesde & "  Cuenta Hasta:  " & cuentaHasta
        End If

        If Not String.IsNullOrWhiteSpace(nitDesde) Or Not String.IsNullOrWhiteSpace(nitHasta) Then
            ValorParametros = ValorParametros & "  Nit Desde:  " & nitDesde & "  Nit Hasta:  " & nitHasta
        End If

        ' The group band is made invisible and also removed from the report's Bands collection, so
        ' it produces no output at all.
        If estadoCartera = False Then
            reporte.titleCartera.Visible = False
            reporte.lbTextoVencido.Visible = False
            reporte.PieTextoVence.Visible = False
            reporte.GrpTextoVence.Visible = False
            reporte.Bands.Remove(reporte.GrpTextoVence)
        End If

        If incluirObservaciones = False Then
            reporte.lbObservaciones.Visible = False
        End If
        ' Grouping by account later sets lbDireccionCuenta and lbCorreoCuenta visible again. That
        ' choice overrides this one for those two labels.
        If incluirDireccionTelefono = False Then
            reporte.lbDireccionTercero.Visible = False
            reporte.lbCorreoTercero.Visible = False
            reporte.lbDireccionCuenta.Visible = False
            reporte.lbCorreoCuenta.Visible = False
        End If
        If incluirCuotaEstablecimiento = False Then
            reporte.lbTitleCuota.Visible = False
            reporte.lbCuota.Visible = False
        End If
        If incluyeTodasOficinas = True Then
            reporte.GrpOficina.Visible = True
        End If

        ' se usa en el grupo
        Dim reportByCuenta As Boolean = String.Equals(agruparPor, "Cuenta", StringComparison.OrdinalIgnoreCase)
        ' agruparPor is compared ignoring case, so "cuenta" and "CUENTA" both group by account.
        ' Nothing or any other value groups by third party.
        Dim campoGrupoExterno As String = If(reportByCuenta, "Cuenta", "Tercero")
        Dim campoNombreGrupoExterno As String = If(reportByCuenta, "NomCuenta", "NombreTer")

        Dim campoGrupoInterno As String = If(reportByCuenta, "Tercero", "Cuenta")
        Dim campoNombreGrupoInterno As String = If(reportByCuenta, "NombreTer", "NomCuenta")

        ' The two group bands keep their names, but their fields are swapped. GrpTercero is
        ' always the outer group and gets whichever field campoGrupoExterno names.
        reporte.GrpTercero.GroupFields.Clear()
        ' Each group's fields are cleared first, so each band groups on exactly one field in
        ' ascending order. GrpTercero is always the outer group.
        reporte.GrpTercero.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField(campoGrupoExterno, DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending))
        reporte.GrpCuenta.GroupFields.Clear()
        reporte.GrpCuenta.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField(campoGrupoInterno, DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending))

        If reportByCuenta Then

            ' When grouping by account, the outer labels show the account code as plain text. The
            ' inner labels show the third-party number formatted with "{0:N0}", e.g. 1234567 as
            ' "1,234,567" in a culture that groups with commas.
            reporte.lbTercero.TextFormatString = ""
            reporte.lbTercero.ExpressionBindings.Clear()
            reporte.lbTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuenta]"))

            reporte.lbNombreTercero.ExpressionBindings.Clear()
            reporte.lbNombreTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCuenta]"))


            reporte.lbCuenta.TextFormatString = "{0:N0}"
            reporte.lbCuenta.ExpressionBindings.Clear()
            reporte.lbCuenta.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Tercero]"))
            reporte.lbNombreCuenta.ExpressionBindings.Clear()
            reporte.lbNombreCuenta.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreTer]"))

            reporte.lbDireccionTercero.Visible = False
            reporte.lbCorreoTercero.Visible = False

            reporte.lbDireccionCuenta.Visible = True
            reporte.lbCorreoCuenta.Visible = True


        Else

            reporte.lbTercero.TextFormatString = "{0:N0}"

            ' In third-party grouping the total label loses its first expression binding, so the
            ' static caption set next is what prints. The label must carry at least one binding,
            ' or the index throws.
            reporte.lbTotalCuenta.ExpressionBindings.Remove(reporte.lbTotalCuenta.ExpressionBindings(0))
            reporte.lbTotalCuenta.Text = IIf(MyTipoDetalle = 0, "Total Deudor:", "Total Acreedor:")

        End If

        ' The report bookmark is the root of the document map. lbCuenta's bookmarks nest under
        ' lbTercero's, so each outer entry has its inner entries beneath it.
        reporte.Bookmark = "Tabla de Contenido"
        reporte.lbCuenta.BookmarkParent = reporte.lbTercero


        ' Both handlers capture these two variables, which carry the last captions from one band
        ' to the next while the document is built.
        Dim ultimoHeaderTercero As String = Nothing
        Dim ultimoHeaderCuenta As String = Nothing

        ' Builds a bookmark caption from the current row by joining code and name with two spaces.
        ' Example: "13" and "Clientes" give "13  Clientes", and an empty name gives just the code.
        ' Convert.ToString turns a missing value into an empty string.
        Dim obtenerHeader As Func(Of String, String, String) =
            Function(campoCodigo As String, campoNombre As String) As String
                Dim codigo As String = Convert.ToString(reporte.GetCurrentColumnValue(campoCodigo)).Trim()
                Dim nombre As String = Convert.ToString(reporte.GetCurrentColumnValue(campoNombre)).Trim()
                If Not String.IsNullOrEmpty(nombre) Then
                    Return codigo & "  " & nombre
                Else
                    Return codigo
                End If
            End Function


        ' An outer header gets a bookmark only when its caption differs from the previous outer
        ' caption. A repeated or empty caption clears the bookmark, so the map gets no duplicate
        ' or blank entry.
        AddHandler reporte.GrpTercero.BeforePrint,
            Sub(s As Object, e As System.ComponentModel.CancelEventArgs)
                Dim headerTercero = obtenerHeader(campoGrupoExterno, campoNombreGrupoExterno)
                If String.IsNullOrEmpty(headerTercero) OrElse String.Equals(headerTercero, ultimoHeaderTercero, StringComparison.Ordinal) Then
                    reporte.lbTercero.Bookmark = Nothing
                    Return
                End If

                ultimoHeaderTercero = headerTercero
                ' Clearing the inner caption lets the first inner group under a new outer group
                ' get a bookmark, even when it matches the last inner caption of the previous
                ' outer group. Example: the same account under two different third parties gets an
                ' entry under each.
                ultimoHeaderCuenta = Nothing
                reporte.lbTercero.Bookmark = headerTercero
            End Sub

        AddHandler reporte.GrpCuenta.BeforePrint,
            Sub(s As Object, e As System.ComponentModel.CancelEventArgs)
                Dim headerCuenta = obtenerHeader(campoGrupoInterno, campoNombreGrupoInterno)
                ' Inner headers follow the same rule: an empty caption, or one that repeats the
                ' previous inner caption, gets no bookmark.
                If String.IsNullOrEmpty(headerCuenta) OrElse String.Equals(headerCuenta, ultimoHeaderCuenta, StringComparison.Ordinal) Then
                    reporte.lbCuenta.Bookmark = Nothing
                    Return
                End If

                ultimoHeaderCuenta = headerCuenta
                reporte.lbCuenta.Bookmark = headerCuenta
            End Sub

        'titulos encabezado:   Ciudad Fecha Hora
        reporte.subHeader.ReportSource =
            ReportController.GetReporteCabecera(
                titulo,
                reportSesion,
                True,
                ValorParametros,
                TipoLogoReporte.LogoEmpresa,
                TipoLogoReporte.Automatico,
                Nothing)

        ' Poner los datos
        reporte.DataSource = listaEstadoCarte


        Return reporte

    End Function

    ''' <summary>
    ''' Builds the movements report used for the retention and VAT views. OrdenaPorDocumento sets
    ''' the document grouping, and the two flags set the base column caption. Grouping by person
    ''' type applies only to retention.
    ''' </summary>
    Public Shared Function GetRptMovimientos(
        listaSaldos As List(Of SaldosAuxiliares),
        TituloReporte As String,
        ctaDesde As String,
        ctaHasta As String,
        fechaDesde As String,
        fechaHasta As String,
        reportSesion As ReportSesionInfo,
        mostrarBaseRet As Boolean,
        mostrarBaseIva As Boolean,
        Optional OrdenaPorDocumento As Byte = 0
    ) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptMovimientos
        ' Person-type grouping starts with no fields and hidden. Only the retention case adds its
        ' group field back.
        reporte.GrpTipoPErsona.GroupFields.Clear()
        reporte.GrpTipoPErsona.Visible = False
        reporte.GrpTipoDoc.Visible = False
        reporte.PieTipoDoc.Visible = False


        ' Value 0 clears the document group fields, so rows are not grouped by document. Value 1
        ' shows the group header, and value 2 also shows its footer.
        If OrdenaPorDocumento > 0 Then
            reporte.GrpTipoDoc.Visible = True

            If OrdenaPorDocumento = 2 Then
                reporte.PieTipoDoc.Visible = True
            End If
        Else
            reporte.GrpTipoDoc.GroupFields.Clear()
        End If

        ' Retention wins when both flags are set: the caption becomes "Base Ret." and the VAT
        ' branch is skipped. Either base hides the quota and cost-centre columns. With neither
        ' flag, the base column and its sum are hidden instead.
        If mostrarBaseRet Or mostrarBaseIva Then
            If mostrarBaseRet Then
                reporte.lbBaseRet.Text = "Base Ret."
                Dim group As New DevExpress.XtraReports.UI.GroupField("TerceroTipoPersona", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)
                reporte.GrpTipoPErsona.GroupFields.Add(group)
                reporte.GrpTipoPErsona.Visible = True
                reporte.PieTipoPersona.Visible = True
                reporte.PanelTotTipoper.Visible = True

            ElseIf mostrarBaseIva Then
                reporte.lbBaseRet.Text = "Base Iva"
            End If

            reporte.lbCuota.Visible = False
            reporte.lbCuotaValor.Visible = False
            reporte.lbCc.Visible = False
            reporte.lbCcValor.Visible = False
        Else
            reporte.lbBaseRet.Visible = False
            reporte.lbBaseRetValor.Visible = False
            reporte.lbSumaBaseRet.Visible = False
        End If
        Dim paramsTxt As String
        paramsTxt = "Cuenta Desde: " & ctaDesde & "      Hasta: " & ctaHasta & "         Fecha Desde: " & fechaDesde & "       Hasta: " & fechaHasta

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
            TituloReporte,
            reportSesion,
            True,
            paramsTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        ' This footer gets the user's login and terminal plus a fixed caption, unlike most reports
        ' here, which pass Nothing for all three.
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, "PELDENIX SQL - Contabilidad")

        reporte.DataSource = listaSaldos
        Return reporte
    End Function

    ''' <summary>
    ''' Builds the daily journal. Flags print or blank the company name and NIT. Page numbers start
    ''' from NumeroInicial, and a page break per group is optional.
    ''' </summary>
    Public Shared Function GetRptLibroDiario(
        ImprimirNombreEmpresa As Boolean,
        ImprimirNitEmpresa As Boolean,
        ImprimirNumeroPaginas As Boolean,
        InciarHojaDia As Boolean,
        NumeroInicial As Integer,
        listaLibroDiaro As List(Of LibroDiario),
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptLibroDiario

        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        If ImprimirNombreEmpresa Then
            reporte.lbEmpresa.Text = reportSesion.Empresa.Nombre
        Else
            reporte.lbEmpresa.Text = ""
        End If
        If ImprimirNitEmpresa Then
            reporte.lbNit.Text = reportSesion.Empresa.Nit
        Else
            reporte.lbNit.Text = ""
        End If
        ' With page numbers, numbering starts at NumeroInicial, so 101 makes the first page print
        ' 101. Without them, the caption is blanked and the number label is hidden.
        If ImprimirNumeroPaginas Then
            reporte.lbNumPagina.StartPageNumber = NumeroInicial
        Else
            reporte.lbNomPagina.Text = ""
            reporte.lbNumPagina.Visible = False
        End If

        ' BeforeBandExceptFirstEntry starts a new page before each occurrence of the group footer
        ' band except the first one.
        If InciarHojaDia Then
            reporte.pieGrupo.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        End If

        reporte.DataSource = listaLibroDiaro

        Return reporte
    End Function

    ''' <summary>
    ''' Builds the auxiliary ledger for one account. The opening and closing balances are read from
    ''' the first and last rows, and only rows with a non-zero Item are printed.
    ''' </summary>
    Public Shared Function GetRptMovimientoAuxiliar(
        ctaDesde As String,
        ctaHasta As String,
        fechaDesde As String,
        fechaHasta As String,
        listaMovimientoAuxiliar As List(Of MovimientoAuxiliar),
        CuentaActual As PlanDeCuentas,
        reportSesion As ReportSesionInfo,
        Optional MostarSaldos As Boolean = True) _
    As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptMovimientosAuxiliar

        Dim paramsTxt As String
        paramsTxt = "Cuenta desde:      " & ctaDesde & "    Hasta:     " & ctaHasta & "    Fecha desde:     " & fechaDesde &
           "    Hasta:     " & fechaHasta


        ' Poner encabezado
        reporte.lbCuenta.Text = CuentaActual.Codigo
        reporte.lbNombreCuenta.Text = CuentaActual.NombreCuenta

        ' The list must contain at least one row and already be in ledger order. The opening
        ' balance comes from the first row and the closing balance from the last. Example:
        ' SaldoAnterior 500 on the first row and SaldoFinal 750 on the last print 500.00 and
        ' 750.00.
        reporte.lbSaldoAnterior.Text = listaMovimientoAuxiliar.Item(0).SaldoAnterior.ToString("n2")
        reporte.lbSATotal.Text = listaMovimientoAuxiliar.Item(0).SaldoAnterior.ToString("n2")

        reporte.lbSaldoFinalTotal.Text = listaMovimientoAuxiliar(listaMovimientoAuxiliar.Count - 1).SaldoFinal.ToString("n2")

        ' The header subreport shows the account and date ranges on one line, spaced out with runs
        ' of blanks.
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
           "Libro Auxiliar de Cuentas LOCAL",
           reportSesion,
           True,
           paramsTxt,
           TipoLogoReporte.LogoEmpresa,
           TipoLogoReporte.Automatico,
           Nothing)

        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        If MostarSaldos = False Then
            reporte.XrLabel5.Visible = False
            reporte.lbSaldoAnterior.Visible = False
            reporte.lbSaldoFinalTotal.Visible = False
            reporte.XrLabel1.Visible = False
            reporte.XrLabel21.Text = ""
        End If

        ' Rows with Item 0 still supply the balances read above but are not printed. Where builds
        ' a new list, so the caller's list keeps all its rows.
        reporte.DataSource = listaMovimientoAuxiliar.Where(Function(a As MovimientoAuxiliar) a.Item <> 0).ToList
        Return reporte
    End Function
    ''' <summary>
    ''' Builds the trial balance. The header shows office, account range and date range on two
    ''' lines. TipoBalance sets which bands are visible, and the footer carries the level-1 totals.
    ''' </summary>
    Public Shared Function GetRptBalancePrueba(
        Oficina As String,
        CuentaDesde As String,
        CuentaHasta As String,
        FechaDesde As String,
        FechaHasta As String,
        listaBalancePrueba As List(Of BalancesPrueba),
        TipoBalance As String,
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptBalancePrueba
        reporte.GrpCentroCosto.Visible = False
        reporte.DetailTercero.Visible = False

        Dim paramsTxt As String
        paramsTxt = "Oficina: " & Oficina & "      Cuenta Desde: " & CuentaDesde &
                  "      Cuenta Hasta: " & CuentaHasta
        paramsTxt = paramsTxt & vbCrLf & "Fecha Desde: " & FechaDesde _
            & "  Fecha Hasta: " & FechaHasta

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
            "Balance de Prueba - Contabilidad LOCAL",
            reportSesion,
            True,
            paramsTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        ' Both grouping parts start hidden. "Estandar" shows the third-party detail, and
        ' "CentroCostos" shows it plus the cost-centre group. Any other value leaves both hidden,
        ' and the comparison is case-sensitive.
        If TipoBalance = "Estandar" Then
            reporte.DetailTercero.Visible = True
        ElseIf TipoBalance = "CentroCostos" Then
            reporte.GrpCentroCosto.Visible = True
            reporte.DetailTercero.Visible = True
        End If

        Dim TotalSA As Decimal = 0
        Dim ToTalDB As Decimal = 0
        Dim TotalCR As Decimal = 0
        Dim TotalSF As Decimal = 0

        ' This is the same level-1 summation as in the third-party balance, so deeper lines do not
        ' enter the totals.
        For Each linea In listaBalancePrueba
            If linea.Nivel = 1 Then
                TotalSA = TotalSA + linea.SA
                ToTalDB = ToTalDB + linea.DB
                TotalCR = TotalCR + linea.CR
                TotalSF = TotalSF + linea.SF
            End If

        Next

        reporte.lbTotalSA.Text = TotalSA.ToString("n2")
        reporte.lbTotalDB.Text = ToTalDB.ToString("n2")
        reporte.lbTotalCR.Text = TotalCR.ToString("n2")
        reporte.lbTotalSF.Text = TotalSF.ToString("n2")

        reporte.DataSource.DataSource = listaBalancePrueba

        Return reporte
    End Function

    ''' <summary>
    ''' Builds the third-party balances per account. esTerceroEstab only changes the column caption
    ''' so that it mentions the establishment. The header passes TipoLogoReporte.Ninguno as its
    ''' first logo setting.
    ''' </summary>
    Public Shared Function GetRptSaldoTerceroPorCuenta(
        listaSaldos As List(Of BelneLio.SaldosTerceros),
        esTerceroEstab As Boolean,
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptSaldoCuentaPorTercero
        If esTerceroEstab Then
            reporte.lbTerceroEstab.Text = ""
            reporte.lbTerceroEstab.Text = "Nombre Cuenta / tercero - Establecimiento"
        End If


        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
            "Saldo de Terceros por Cuentas",
            reportSesion,
            True,
            Nothing,
            TipoLogoReporte.Ninguno,
            TipoLogoReporte.Automatico,
            Nothing)

        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(
            reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, Nothing)

        reporte.DataSource = listaSaldos
        Return reporte

    End Function
    ''' <summary>
    ''' Wraps one document in a one-element list so the subreport binds to a collection and prints
    ''' that document once. The report is then built so it is ready to embed.
    ''' </summary>
    Public Shared Function GetRptDocumentoSubReporte(
        docContabilidad As Documento) _
   As DevExpress.XtraReports.UI.XtraReport

        Dim reporteDoc As New rptDocumentoSubReporte

        Dim listaDocumentos As New List(Of Documento)
        listaDocumentos.Add(docContabilidad)
        reporteDoc.DataSource = listaDocumentos

        reporteDoc.CreateDocument()
        Return reporteDoc

    End Function
    ''' <summary>
    ''' Works like the accounting subreport but also embeds a payment-forms subreport. That
    ''' subreport is built by the billing report controller from the document's Otros entries whose
    ''' Clase is "FP", with Nothing as the second argument.
    ''' </summary>
    Public Shared Function GetRptDocInventarioSubReporte(
        docInventario As DocumentoInventarioConsulta) _
   As DevExpress.XtraReports.UI.XtraReport

        Dim reporteDoc As New rptDocInventarioSubReporte

        Dim listaDocumentos As New List(Of DocumentoInventarioConsulta)
        listaDocumentos.Add(docInventario)
        ' Otros must not be Nothing, since Where is called on it directly.
        reporteDoc.subRptFormasPago.ReportSource = ReportControllerFacturacion.GetRptFacturaModoPago(docInventario.Otros.Where(Function(o) o.Clase = "FP").ToList, Nothing)

        reporteDoc.DataSource = listaDocumentos

        reporteDoc.CreateDocument()

        Return reporteDoc

    End Function
    ''' <summary>
    ''' Puts the accounting and inventory views of one movement as two subreports under one header
    ''' and footer. Each subreport is built inside its own function before this report builds.
    ''' </summary>
    Public Shared Function GetRptDocContabInventario(
        docContabilidad As Documento,
        docInventario As DocumentoInventarioConsulta,
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptDocContabInventario

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
                "Movimientos de Documentos",
                reportSesion,
                True,
                Nothing,
                TipoLogoReporte.LogoEmpresa,
                TipoLogoReporte.Automatico,
                Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(
            reportSesion.Usuario.Login, reportSesion.Usuario.Terminal, Nothing)

        reporte.subRptDocContabilidad.ReportSource = GetRptDocumentoSubReporte(docContabilidad)
        reporte.subRptDocInventario.ReportSource = GetRptDocInventarioSubReporte(docInventario)

        reporte.CreateDocument()
        Return reporte
    End Function


    ''' <summary>
    ''' Builds the general ledger and balances book. Company name, title, NIT and page numbering are
    ''' each optional, and the footer carries level-1 totals for the four amount columns.
    ''' </summary>
    Public Shared Function GetRptLibroMayorBalance(
        reportSesion As ReportSesionInfo,
        listaBalances As List(Of BalancesPrueba),
        imprimeNombreEmp As Boolean,
        imprimeTitulo As Boolean,
        imprimeNitEmp As Boolean,
        imprimeNPagina As Boolean,
        Optional numeroIncia As Integer = 1) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte = New rptLibroMayoryBalance
        reporte.lbNomEmpresa.Text = reportSesion.Empresa.Nombre
        reporte.lbNit.Text = reportSesion.Empresa.Nit
        ' The "MMM-yyyy" format uses the current culture's abbreviated month name.
        reporte.fecha.Text = reportSesion.FechaTrabajo.ToString("MMM-yyyy")

        'subFooter
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        If imprimeNombreEmp = False Then
            reporte.lbNomEmpresa.Visible = False
        End If

        If imprimeTitulo = False Then
            reporte.lbTitulo.Visible = False
        End If

        If imprimeNitEmp = False Then
            reporte.lbNit.Visible = False
        End If

        ' With numbering, pages count from numeroIncia, which defaults to 1. Without it, both the
        ' number and its caption are hidden.
        If imprimeNPagina Then
            reporte.lbPagina.StartPageNumber = numeroIncia
        Else
            reporte.lbPagina.Visible = False
            reporte.TextoPagina.Visible = False
        End If

        ' Each total filters and sums the list again. An empty list, or one without level-1 lines,
        ' gives 0.00.
        Dim TotalSA As Decimal = listaBalances.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.SA)
        Dim ToTalDB As Decimal = listaBalances.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.DB)
        Dim TotalCR As Decimal = listaBalances.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.CR)
        Dim TotalSF As Decimal = listaBalances.Where(Function(d) d.Nivel = 1).Sum(Function(d) d.SF)

        reporte.DataSource = listaBalances

        reporte.ToTalSA.Text = TotalSA.ToString("n2")
        reporte.TotalSF.Text = TotalSF.ToString("n2")
        reporte.TotalDB.Text = ToTalDB.ToString("n2")
        reporte.TotalCR.Text = TotalCR.ToString("n2")
        reporte.CreateDocument()

        Return reporte

    End Function
    Public Shared Function GetRptMovimientosComprobante(
        reportSesion As ReportSesionInfo,
        lista As List(Of Documento),
        fechaDesde As String,
        fechaHasta As String,
        Optional Tipo As String = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte = New rptComprobantesMovimientos

        Dim paramsTxt As String
        If Not String.IsNullOrWhiteSpace(Tipo) Then
            paramsTxt = "Comprobante " & Tipo & vbTab
        Else
            paramsTxt = "Comprobante " & "TODOS" & vbTab
        End If
        paramsTxt = paramsTxt & "Fecha desde: " & fechaDesde _
            & "  Hasta: " & fechaHasta

        'subHeader
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
           "INFORME GENERAL DE COMPROBANTES",
           reportSesion,
           True,
           paramsTxt,
           TipoLogoReporte.LogoEmpresa,
           TipoLogoReporte.Automatico,
           Nothing)

        'subFooter
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        reporte.DataSource = lista
        reporte.CreateDocument()

        Return reporte

    End Function
    ''' <summary>
    ''' Builds the transfers printout. Office names are filled only when those offices are given.
    ''' The header and user label are set only when there is at least one transfer; with Nothing or
    ''' an empty list the report is still built, and those parts are left untouched.
    ''' </summary>
    Public Shared Function GetRptTraslados(
        reportSesion As ReportSesionInfo,
        Optional OfiOrigen As Oficina = Nothing,
        Optional OfiDestino As Oficina = Nothing,
        Optional trasladoActualImprime As List(Of TrasladosBusqueda) = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte = New rptTraslados

        If Not IsNothing(OfiOrigen) Then
            reporte.lbNombreOficinaOrigen.Text = OfiOrigen.Nombre
        End If

        If Not IsNothing(OfiDestino) Then
            reporte.lbNombreOficinaDestino.Text = OfiDestino.Nombre
        End If

        If Not IsNothing(trasladoActualImprime) AndAlso trasladoActualImprime.Count > 0 Then
            'subHeader
            reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(reportSesion.Oficina.NombreComercial, reportSesion, True, "", TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)

            reporte.lbUsuario.Text = reportSesion.Usuario.Login
        End If

        reporte.DataSource = trasladoActualImprime
        reporte.CreateDocument()

        Return reporte

    End Function

    ''' <summary>
    ''' Builds the third-party movements report. Document grouping is optional, and office and
    ''' company labels come from the session. Rows can be filtered to one third party and are then
    ''' cleaned through FiltrarParaReporte before binding.
    ''' </summary>
    Public Shared Function GetRptMovimientosTercero(
        listaSaldos As List(Of SaldosAuxiliares),
        TituloReporte As String,
        ctaDesde As String,
        ctaHasta As String,
        fechaDesde As String,
        fechaHasta As String,
        reportSesion As ReportSesionInfo,
        Optional Tercero As Long = 0,
        Optional OrdenaPorDocumento As Byte = 0) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptMovimientosTerceroNew
        reporte.GrpTipoDoc.Visible = False
        reporte.PieTipoDoc.Visible = False

        If OrdenaPorDocumento > 0 Then

            ' Document grouping adds voucher type and voucher id as two group fields and sets
            ' AgrupaPorDocumento on the report. The footer is shown only for value 2.
            reporte.GrpTipoDoc.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("DocumentoTipoComprobante"))
            reporte.GrpTipoDoc.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("DocumentoIdComprobante"))
            reporte.AgrupaPorDocumento = True
            reporte.GrpTipoDoc.Visible = True

            If OrdenaPorDocumento = 2 Then
                reporte.PieTipoDoc.Visible = True
            End If
        End If

        reporte.LblOficina.Text = $"Oficina : {reportSesion.Oficina.Codigo} {reportSesion.Oficina.Nombre}"
        reporte.LblNombreEmpresa.Text = reportSesion.Oficina.NombreComercial
        ' FormatNumber with 0 decimals groups the NIT digits according to the current culture.
        reporte.LblNit.Text = $"Nit: {FormatNumber(reportSesion.Empresa.Nit, 0)}"

        ' Tercero 0, the default, or any negative value keeps every third party.
        If Tercero > 0 Then
            listaSaldos = listaSaldos.Where(Function(a) a.Tercero = Tercero).ToList
        End If

        ' The report is bound to this filtered list, so the printed movements come from
        ' listaFinal, after the third-party filter.
        Dim listaFinal As List(Of SaldosAuxiliares) = FiltrarParaReporte(listaSaldos)
        Dim paramsTxt As String
        paramsTxt = $"Cuenta Desde: {ctaDesde}      Hasta: {ctaHasta}         Fecha Desde: {fechaDesde}       Hasta: {fechaHasta}"

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
            TituloReporte,
            reportSesion,
            True,
            paramsTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        reporte.DataSource = listaFinal

        Return reporte
    End Function
    ''' <summary>
    ''' Returns copies of the accounts with trimmed movement lists. A movement stays only if its
    ''' Detalle does not contain "Saldo Anterior", a case-sensitive match, and its Item is above 0.
    ''' Example: items 0, 1 and 2, where item 1 is a "Saldo Anterior" line, keep only item 2.
    ''' </summary>
    Public Shared Function FiltrarParaReporte(
        lista As List(Of SaldosAuxiliares)
    ) As List(Of SaldosAuxiliares)
        Return lista.Select(
            Function(cuenta)
                Dim cuentaLimpia As SaldosAuxiliares = cuenta.Clonar()
                cuentaLimpia.Movimientos = cuenta.Movimientos.Where(
                    Function(m) (Not m.Detalle.Contains("Saldo Anterior")) And m.Item > 0
                    ).ToList
                Return cuentaLimpia
            End Function).ToList
    End Function
    ''' <summary>
    ''' Entry point for the movement reports. It writes a running balance onto every movement of the
    ''' given accounts, then passes the list to the third-party report or to the general movements
    ''' report, depending on tipo.
    ''' </summary>
    Public Shared Function GetRptMovimenSeleccion(
        tipo As String,
        ByRef listaSaldos As List(Of SaldosAuxiliares),
        TituloReporte As String,
        ctaDesde As String,
        ctaHasta As String,
        fechaDesde As String,
        fechaHasta As String,
        reportSesion As ReportSesionInfo,
        Optional Tercero As Long = 0,
        Optional OrdenaPorDocumento As Byte = 0) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New DevExpress.XtraReports.UI.XtraReport

        ' The balance is written into the movement objects the caller passed in. Example:
        ' SaldoAnterior 100, then a debit of 50, then a credit of 30 give SaldoFinalManual values
        ' of 150 and 120.
        listaSaldos.ForEach(
        Sub(cuenta)
            Dim saldoActual As Decimal = cuenta.SaldoAnterior
            ' Movements are added up in list order, so the list must already be sorted. The
            ' running balance covers movements that the third-party report later filters out, so
            ' the printed balances still include them.
            cuenta.Movimientos.ForEach(
                Sub(mov)
                    saldoActual += mov.Debitos - mov.Creditos
                    mov.SaldoFinalManual = saldoActual
                End Sub)
        End Sub)

        ' tipo is compared case-sensitively. "Tercero" goes to the third-party report, while
        ' "Retencion" and "Iva" go to the movements report with the matching base column. Any
        ' other value goes to the movements report with no base column.
        If tipo = "Tercero" Then
            ' hay un informe por tercero'
            reporte = GetRptMovimientosTercero(
        listaSaldos,
        TituloReporte,
        ctaDesde,
        ctaHasta,
        fechaDesde,
        fechaHasta,
        reportSesion,
        Tercero,
        OrdenaPorDocumento)
        Else
            ' hay un informe por para iva y retencion es diferente'
            Dim mayBaseRet As Boolean = False
            Dim mayBaseIva As Boolean = False
            If tipo = "Retencion" Then
                mayBaseRet = True
            End If

            If tipo = "Iva" Then
                mayBaseIva = True
            End If

            ' poner el reporte
            reporte = GetRptMovimientos(
         listaSaldos,
         TituloReporte,
         ctaDesde,
         ctaHasta,
         fechaDesde,
         fechaHasta,
         reportSesion,
         mayBaseRet,
         mayBaseIva,
         OrdenaPorDocumento)
        End If

        Return reporte
    End Function


    ''' <summary>
    ''' Builds the VAT summary by type. The header parameter text comes from the account and date
    ''' ranges, and the summary rows are bound directly.
    ''' </summary>
    Public Shared Function GetRptInformeResumenIva(
        listaSaldos As List(Of InformeResumenIva),
        ctaDesde As String,
        ctaHasta As String,
        fechaDesde As String,
        fechaHasta As String,
        reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptInformeResumenIva
        Dim paramsTxt As String
        paramsTxt = "Cuenta Desde: " & ctaDesde & "      Hasta: " & ctaHasta & "         Fecha Desde: " & fechaDesde & "       Hasta: " & fechaHasta

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
            "Libro Auxiliar de IVA - Resumido por Tipo de IVA",
            reportSesion,
            True,
            paramsTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)

        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)
        reporte.DataSource = listaSaldos

        Return reporte
    End Function
    ''' <summary>
    ''' Has the same structure as the VAT summary, but for withholding summary rows and with its own
    ''' title.
    ''' </summary>
    Public Shared Function GetRptInformeResumenRetencion(
       listaSaldos As List(Of InformeResumenRetenciones),
       ctaDesde As String,
       ctaHasta As String,
       fechaDesde As String,
       fechaHasta As String,
       reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptInformeResumenRetencion
        Dim paramsTxt As String
        paramsTxt = "Cuenta Desde: " & ctaDesde & "      Hasta: " & ctaHasta & "         Fecha Desde: " & fechaDesde & "       Hasta: " & fechaHasta

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
           "Libro Auxiliar de Retenciones - Resumido por Tipo de Retención",
           reportSesion,
           True,
           paramsTxt,
           TipoLogoReporte.LogoEmpresa,
           TipoLogoReporte.Automatico,
           Nothing)

        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)
        reporte.DataSource = listaSaldos

        Return reporte
    End Function
    Public Shared Function GetRptListarDocumentos(
   reportSesion As ReportSesionInfo,
   lista As List(Of Documento),
   fechaDesde As String,
   fechaHasta As String,
   Tipo As Comprobante) As DevExpress.XtraReports.UI.XtraReport


        Dim reporte As New rptListarDocumentos

        Dim paramsTxt As String
        If Not IsNothing(Tipo) Then
            ' Example: a TipoComprobante of "A" and an IdComprobante of 3 give "A-3", and Chr(9)
            ' then adds a tab before the date range.
            Dim codComp As String = $"{Tipo.TipoComprobante}-{Tipo.IdComprobante}"
            paramsTxt = $"Comprobante: {codComp} {Tipo.DescripcionComprobante}{Chr(9)}"
        Else

            paramsTxt = $"Comprobante: TODOS{Chr(9)}"
        End If
        paramsTxt = paramsTxt & "Fecha desde: " & fechaDesde _
            & "  Hasta: " & fechaHasta

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
          "LISTADO DE DOCUMENTOS CONTABLES",
          reportSesion,
          True,
          paramsTxt,
          TipoLogoReporte.LogoEmpresa,
          TipoLogoReporte.Automatico,
          Nothing)

        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)
        reporte.DataSource = lista

        reporte.CreateDocument()
        Return reporte

    End Function
    ''' <summary>
    ''' Builds the standalone notes report. The financial statements embed this same class with its
    ''' header and page footer hidden; here the header is shown, with the optional fecha as its
    ''' parameter line.
    ''' </summary>
    Public Shared Function GetRptNotasEstadosFinancieros(
 reportSesion As ReportSesionInfo,
 lista As List(Of NotasEstadosFinancieros),
 Optional fecha As String = Nothing) As DevExpress.XtraReports.UI.XtraReport


        Dim reporte As New rptNotasEstadosFinancieros

        Dim paramsTxt As String = ""

        ' Only a non-Nothing fecha is appended. Without it the parameter text stays empty.
        If Not IsNothing(fecha) Then
            paramsTxt += fecha
        End If

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
             "NOTAS A LOS ESTADOS FINANCIEROS",
             reportSesion,
             True,
             paramsTxt,
             TipoLogoReporte.LogoEmpresa,
             TipoLogoReporte.Automatico,
             Nothing)

        reporte.DataSource = lista
        reporte.CreateDocument()
        Return reporte

    End Function
    ''' <summary>
    ''' Builds the cash flow statement. The header shows the month range and the working year, and
    ''' the signature section covers the manager and the accountant. The notes subreport follows the
    ''' same footer rule as the income statement.
    ''' </summary>
    Public Shared Function GetRptFlujoEfectivo(
reportSesion As ReportSesionInfo,
lista As List(Of FlujoEfectivo),
mesDesde As String,
mesHasta As String,
incluirFirmas As Boolean,
Optional listaNotas As List(Of NotasEstadosFinancieros) = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptFlujoEfectivo

        Dim paramsTxt As String = ""

        paramsTxt += $"Desde {mesDesde} Hasta {mesHasta} De {reportSesion.FechaTrabajo.Year}"

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(
             "ESTADO DE FLUJO DE EFECTIVO",
             reportSesion,
             True,
             paramsTxt,
             TipoLogoReporte.LogoEmpresa,
             TipoLogoReporte.Automatico,
             Nothing)


        If incluirFirmas Then
            reporte.ReportFooter.Visible = True
            reporte.IdFirma1.Text =
                IIf(
                    String.IsNullOrEmpty(reportSesion.Empresa.NombreGerente),
                    Nothing,
                    reportSesion.Empresa.NombreGerente)
            reporte.IdFirma2.Text =
                IIf(
                    String.IsNullOrEmpty(reportSesion.Empresa.NombreContador),
                    Nothing,
                    reportSesion.Empresa.NombreContador)
            ' This is the same card-number rule as the income statement: the value needs more than
            ' one character to print.
            reporte.Tp.Text =
                IIf(
                    reportSesion.Empresa.TpContador.Length > 1,
                    "Tarjeta Profesional: " & reportSesion.Empresa.TpContador,
                    "")
        Else
            If listaNotas Is Nothing Then reporte.ReportFooter.Visible = False
            reporte.pnlRepresentanteLegal.Visible = False
            reporte.pnlContador.Visible = False
        End If

        If listaNotas IsNot Nothing AndAlso listaNotas.Count > 0 Then
            Dim subreporteNotas As New rptNotasEstadosFinancieros
            subreporteNotas.DataSource = listaNotas
            subreporteNotas.subHeader.Visible = False
            subreporteNotas.PageFooter.Visible = False
            reporte.SubBandNota.Visible = True
            reporte.subReportNota.ReportSource = subreporteNotas
        End If

        reporte.DataSource = lista
        reporte.CreateDocument()
        Return reporte

    End Function
    ''' <summary>
    ''' Builds the summary aging report. parametroMenu sets the title and the payables captions, and
    ''' rango360 sets the bucket captions. Grouping can optionally be swapped so that the third
    ''' party comes first.
    ''' </summary>
    Public Shared Function GetRptCuentaCPEdadResumido(
       reportSesion As ReportSesionInfo,
       listaCuentasEdad As List(Of SaldosDetalles),
       parametroMenu As String,
       cuentaDesde As String,
       cuentaHasta As String,
       fechaCorte As Date,
       rango360 As Boolean,
       incluyeTodasOficinas As Boolean,
       Optional agruparPor As String = "") As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptCuentaCPEdadResumido
        Dim paramsTxt As String = ""
        Dim tituloTxt As String = ""
        ' parametroMenu must match one of the two values exactly. Any other value leaves the title
        ' empty and keeps the receivable captions untouched.
        If parametroMenu = "resumido,cobrar" Then
            tituloTxt = "Informe Resumido de Cuentas por Cobrar por Edades de Mora"
        ElseIf parametroMenu = "resumido,pagar" Then
            tituloTxt = "Informe Resumido de Cuentas por Pagar por Edades de Mora"
            documentacion.lbTitleTercero.Text = "Acreedor:"
            documentacion.lbTotalCuentas.Text = "Total Cuentas por Pagar:"

        End If

        paramsTxt = paramsTxt & $"Fecha de Corte: {fechaCorte.ToShortDateString} {vbLf} Cuenta Desde: {cuentaDesde} Hasta: {cuentaHasta} De {reportSesion.FechaTrabajo.Year}"

        ' Poner encabezado
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            tituloTxt,
            reportSesion,
            True,
            paramsTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        ' With rango360 false the bucket captions become 1–90, 91–180, 181–360, 361–720 and over
        ' 720. The seventh column, with its sums and totals, is hidden.
        If rango360 = False Then
            documentacion.lbTitleRango2.Text = "de 1 a 90"
            documentacion.lbTitleRango3.Text = "de 91 a 180"
            documentacion.lbTitleRango4.Text = "de 181 a 360"
            documentacion.lbTitleRango5.Text = "de 361 a 720"
            documentacion.lbTitleRango6.Text = "> 720"

            documentacion.lbTitleRango7.Visible = False
            documentacion.lbValorRango7.Visible = False
            documentacion.lbSumaRango7.Visible = False
            documentacion.lbTotalSumasRango7.Visible = False

        End If

        If incluyeTodasOficinas = True Then
            documentacion.GrupoOficina.Visible = True
        End If

        ' Any agruparPor other than exactly "cuenta" swaps the roles, including the default "" and
        ' "Cuenta". The account labels then show the third party and the reverse, and the account
        ' group groups by Tercero.
        If Not agruparPor = "cuenta" Then
            If parametroMenu = "resumido,cobrar" Then
                documentacion.lbCuenta.Text = "Deudor:"
                documentacion.lbTotalGrupo.Text = "Total Deudor:"
            Else
                documentacion.lbCuenta.Text = "Acreedor:"
                documentacion.lbTotalGrupo.Text = "Total Acreedor:"
            End If
            ' Each swap removes the label's first binding and adds a new one. Every label changed
            ' here must already carry at least one binding, or the index throws.
            documentacion.lbValorCuenta.ExpressionBindings.Remove(documentacion.lbValorCuenta.ExpressionBindings(0))
            documentacion.lbValorCuenta.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Tercero"))

            documentacion.lbNombreCuenta.ExpressionBindings.Remove(documentacion.lbNombreCuenta.ExpressionBindings(0))
            documentacion.lbNombreCuenta.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NombreTer"))

            documentacion.lbTitleTercero.Text = "Cuenta:"
            documentacion.lbValorTercero.ExpressionBindings.Remove(documentacion.lbValorTercero.ExpressionBindings(0))
            documentacion.lbValorTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Cuenta"))

            documentacion.lbNombreTercero.ExpressionBindings.Remove(documentacion.lbNombreTercero.ExpressionBindings(0))
            documentacion.lbNombreTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NomCuenta"))

            documentacion.GrupoCuentas.GroupFields.Remove(documentacion.GrupoCuentas.GroupFields(0))
            documentacion.GrupoCuentas.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("Tercero"))

            ' "{0:#,#}" groups the digits and prints nothing for 0. Example: 1234567 prints as
            ' "1,234,567" with comma grouping.
            documentacion.lbValorCuenta.TextFormatString = "{0:#,#}"
            documentacion.lbValorTercero.TextFormatString.Remove(0)

        End If

        documentacion.DataSource = listaCuentasEdad
        documentacion.CreateDocument()

        Return documentacion

    End Function

    ''' <summary>
    ''' Builds the detailed aging report with the same rules as the summary version, matching on
    ''' "cobrar" or "pagar". It adds an optional description column. When swapping, both group bands
    ''' exchange their fields.
    ''' </summary>
    Public Shared Function GetRptCuentaCPEdadDetallado(
          reportSesion As ReportSesionInfo,
          listaCuentasEdad As List(Of SaldosDetalles),
          parametroMenu As String,
          cuentaDesde As String,
          cuentaHasta As String,
          fechaCorte As Date,
          rango360 As Boolean,
          incluyeDescripcion As Boolean,
          incluyeTodasOficinas As Boolean,
          Optional agruparPor As String = ""
) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptCuentaCPEdadDetallado
        Dim paramsTxt As String = ""
        Dim tituloTxt As String = ""
        If parametroMenu = "cobrar" Then
            tituloTxt = "Informe General de Cuentas por Cobrar por Edades de Mora"
        ElseIf parametroMenu = "pagar" Then
            tituloTxt = "Informe General de Cuentas por Pagar por Edades de Mora"
            documentacion.lbTitleTercero.Text = "Acreedor:"
            documentacion.lbTotalCuentas.Text = "Total Cuentas por Pagar:"

        End If

        paramsTxt = paramsTxt & $"Fecha de Corte: {fechaCorte.ToShortDateString} {vbLf} Cuenta Desde: {cuentaDesde} Hasta: {cuentaHasta} De {reportSesion.FechaTrabajo.Year}"

        ' Poner encabezado
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            tituloTxt,
            reportSesion,
            True,
            paramsTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        If rango360 = False Then
            documentacion.lbTitleRango2.Text = "de 1 a 90"
            documentacion.lbTitleRango3.Text = "de 91 a 180"
            documentacion.lbTitleRango4.Text = "de 181 a 360"
            documentacion.lbTitleRango5.Text = "de 361 a 720"
            documentacion.lbTitleRango6.Text = "> 720"

            documentacion.lbTitleRango7.Visible = False
            documentacion.lbValorRango7.Visible = False
            documentacion.lbSumaRango7.Visible = False

            ' The detailed layout has two account-total labels for the seventh bucket, and both
            ' are hidden along with the bucket.
            documentacion.lbTotalCuentaRango7.Visible = False
            documentacion.lbTotalCuentasRango7.Visible = False
        End If

        If incluyeDescripcion = True Then
            documentacion.lbObservaciones.Visible = True
        End If
        If incluyeTodasOficinas = True Then
            documentacion.GrupoOficina.Visible = True
        End If

        If Not agruparPor = "cuenta" Then
            If parametroMenu = "cobrar" Then
                documentacion.lbTitleCuenta.Text = "Deudor:"
                documentacion.lbTotalCuenta.Text = "Total Deudor:"
            Else
                documentacion.lbTitleCuenta.Text = "Acreedor:"
                documentacion.lbTotalCuenta.Text = "Total Acreedor:"
            End If

            documentacion.lbValorCuenta.ExpressionBindings.Remove(documentacion.lbValorCuenta.ExpressionBindings(0))
            documentacion.lbValorCuenta.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Tercero"))

            documentacion.lbNombreCuenta.ExpressionBindings.Remove(documentacion.lbNombreCuenta.ExpressionBindings(0))
            documentacion.lbNombreCuenta.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NombreTer"))

            documentacion.lbTitleTercero.Text = "Cuenta:"
            documentacion.lbValorTercero.ExpressionBindings.Remove(documentacion.lbValorTercero.ExpressionBindings(0))
            documentacion.lbValorTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Cuenta"))

            documentacion.lbNombreTercero.ExpressionBindings.Remove(documentacion.lbNombreTercero.ExpressionBindings(0))
            documentacion.lbNombreTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NomCuenta"))

            ' GrupoCuenta now groups by Tercero and GrupoTercero by Cuenta. The band names stay
            ' the same, but their fields are exchanged.
            documentacion.GrupoCuenta.GroupFields.Remove(documentacion.GrupoCuenta.GroupFields(0))
            documentacion.GrupoCuenta.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("Tercero"))

            documentacion.GrupoTercero.GroupFields.Remove(documentacion.GrupoTercero.GroupFields(0))
            documentacion.GrupoTercero.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("Cuenta"))

            documentacion.lbValorCuenta.TextFormatString = "{0:#,#}"
            documentacion.lbValorTercero.TextFormatString.Remove(0)
        End If

        documentacion.DataSource = listaCuentasEdad
        documentacion.CreateDocument()

        Return documentacion

    End Function

    ''' <summary>
    ''' Builds the receivables report by salesperson. It can add an office group and an observation
    ''' column, swap to third-party-first grouping, and print one section per salesperson.
    ''' </summary>
    Public Shared Function GetRptCarteraVendedor(
        reportSesion As ReportSesionInfo,
        listaEstadoCartera As List(Of SaldosDetalles),
        cuentaDesde As String,
        cuentaHasta As String,
        incluirObservaciones As Boolean,
        agruparPor As String,
        informesSeparados As Boolean,
        incluyeTodasOficinas As Boolean
    ) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptCarteraVendedor
        Dim titulo As String = "Informe General de Cartera por Vendedor"
        Dim paramsTxt As String = $"Cuenta Desde: {cuentaDesde}  Hasta: {cuentaHasta}"

        ' Poner encabezado
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            titulo,
            reportSesion,
            True,
            paramsTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        If incluirObservaciones = False Then
            documentacion.lbObservaciones.Visible = False
        End If

        If incluyeTodasOficinas Then
            documentacion.GrupoOficina.Visible = True
        End If

        ' Only the exact value "Tercero" swaps. Group fields and labels change places as in the
        ' aging reports, the third-party code is right-aligned with digit grouping, and the
        ' third-party address is hidden.
        If agruparPor = "Tercero" Then
            documentacion.GrupoCuenta.GroupFields.Remove(documentacion.GrupoCuenta.GroupFields(0))
            documentacion.GrupoCuenta.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("Tercero"))
            documentacion.GrupoTercero.GroupFields.Remove(documentacion.GrupoTercero.GroupFields(0))
            documentacion.GrupoTercero.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("Cuenta"))

            documentacion.lbTercero.ExpressionBindings.Remove(documentacion.lbTercero.ExpressionBindings(0))
            documentacion.lbTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Cuenta"))
            documentacion.lbNombreTercero.ExpressionBindings.Remove(documentacion.lbNombreTercero.ExpressionBindings(0))
            documentacion.lbNombreTercero.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NomCuenta"))

            documentacion.lbCuenta.ExpressionBindings.Remove(documentacion.lbCuenta.ExpressionBindings(0))
            documentacion.lbCuenta.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Tercero"))
            documentacion.lbNombreCuenta.ExpressionBindings.Remove(documentacion.lbNombreCuenta.ExpressionBindings(0))
            documentacion.lbNombreCuenta.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NombreTer"))
            documentacion.lbCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
            documentacion.lbCuenta.TextFormatString = "{0:#,#}"
            documentacion.lbDireccionTercero.Visible = False
            ' The footers follow the swap: the third-party total closes the outer group and the
            ' subtotal the inner one.
            documentacion.PieGrupoTercero.Level = 2
            documentacion.PieGrupoCuenta.Level = 0
        Else
            ' Without the swap it is the account address that is hidden, so only one address label
            ' ever shows.
            documentacion.lbDireccionCuenta.Visible = False
        End If

        ' Separate reports put a page break after each salesperson footer except the last.
        ' KeepTogether and WithFirstDetail keep each account group's header with its first detail
        ' row and together where possible.
        If informesSeparados Then
            documentacion.PieGrupoVendedor.PageBreak = DevExpress.XtraReports.UI.PageBreak.AfterBandExceptLastEntry
            documentacion.GrupoCuenta.KeepTogether = True
            documentacion.GrupoCuenta.GroupUnion = DevExpress.XtraReports.UI.GroupUnion.WithFirstDetail
        End If

        documentacion.DataSource = listaEstadoCartera
        documentacion.CreateDocument()

        Return documentacion

    End Function

    ''' <summary>
    ''' Builds the receivables report by municipality, which can switch to grouping by zone.
    ''' </summary>
    Public Shared Function GetRptCarteraMunicipio(
        reportSesion As ReportSesionInfo,
        listaEstadoCartera As List(Of SaldosDetalles),
        cuentaDesde As String,
        cuentaHasta As String,
        incluirObservaciones As Boolean,
        agruparPor As String,
        incluyeTodasOficinas As Boolean
    ) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptCarteraMunicipio
        Dim titulo As String = "Informe General de Cartera Por Municipio"
        Dim paramsTxt As String = $"Cuenta Desde: {cuentaDesde}  Hasta: {cuentaHasta}"

        ' Poner encabezado
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            titulo,
            reportSesion,
            True,
            paramsTxt,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        If incluirObservaciones = False Then
            documentacion.lbObservaciones.Visible = False
        End If

        If incluyeTodasOficinas Then
            documentacion.GrupoOficina.Visible = True
        End If


        If agruparPor = "Zona" Then

            documentacion.GrupoMunicipio.GroupFields.Remove(documentacion.GrupoMunicipio.GroupFields(0))
            documentacion.GrupoMunicipio.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("ZonaNombre"))

            documentacion.lbMunicipio.Text = "ZONA:"

            documentacion.lbMunicipioNombre.ExpressionBindings.Remove(documentacion.lbMunicipioNombre.ExpressionBindings(0))
            documentacion.lbMunicipioNombre.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "ZonaNombre"))

            ' The total caption is an expression evaluated for each group, so a ZonaNombre of
            ' "Norte" prints "Total Norte:". The binding is added without removing existing ones,
            ' and the municipality case does the same with MunicipioNombre.
            documentacion.lbTitleTotalMunicipio.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Concat('Total ',[ZonaNombre],':')"))

        Else
            documentacion.lbTitleTotalMunicipio.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Concat('Total ',[MunicipioNombre], ':')"))

        End If

        documentacion.DataSource = listaEstadoCartera
        documentacion.CreateDocument()

        Return documentacion

    End Function

    ''' <summary>
    ''' Builds the collector commissions report. The header lists office, configuration, date range
    ''' and salesperson range, then each filter on its own line.
    ''' </summary>
    Public Shared Function GetRptComisionesVendedor(
        reportSesion As ReportSesionInfo,
        listaEstadoCartera As List(Of ConsultaComisionVendedor),
        oficina As Integer,
        fechaDesde As Date,
        fechaHasta As Date,
        vendedorDesde As Integer,
        vendedorHasta As Integer,
        configuracion As Integer,
        filtros As String
    ) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptComisionesVendedor
        Dim titulo As String = "Informe de Comisiones de Cobradores"
        Dim Parametros As String = $"Oficina: {oficina} Configuración: {configuracion} {vbLf} Fecha Desde: {fechaDesde.ToShortDateString}  Hasta: {fechaHasta.ToShortDateString} - Vendedor Desde:{vendedorDesde}  Hasta: {vendedorHasta}"
        If Not String.IsNullOrWhiteSpace(filtros) Then
            ' Leading and trailing commas are trimmed before splitting. Example: ",Zona 1,Vendedor
            ' 4," gives two lines. An empty entry between two adjacent commas still adds an empty
            ' line.
            For Each filtro In filtros.Trim(","c).Split(","c)
                Parametros = Parametros & vbLf & filtro
            Next
        End If

        ' Poner encabezado
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            titulo,
            reportSesion,
            True,
            Parametros,
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)


        documentacion.DataSource = listaEstadoCartera
        documentacion.CreateDocument()

        Return documentacion

    End Function

    ''' <summary>
    ''' Builds the cost-centre group listing with empty parameter text and the usual footer.
    ''' </summary>
    Public Shared Function GetRptGruposCentrosCosto(
        reportSesion As ReportSesionInfo,
        listaGrupos As List(Of CentroCostoGrupo)) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptGruposCentrosCosto
        Dim titulo As String = "Grupos de Centros de Costos"

        ' Poner encabezado
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            titulo,
            reportSesion,
            True,
            "",
            TipoLogoReporte.LogoEmpresa,
            TipoLogoReporte.Automatico,
            Nothing)
        documentacion.subFooter.ReportSource = ReportController.GetReportePiePagina(Nothing, Nothing, Nothing)

        documentacion.DataSource = listaGrupos
        documentacion.CreateDocument()

        Return documentacion

    End Function
    ''' <summary>
    ''' Builds the imported-accounts listing, whose title carries the plan code: Plan 2 ends the
    ''' title with "PLAN 2". No footer subreport is set.
    ''' </summary>
    Public Shared Function GetRptCuentasPlanContableImport(
        ByVal reportSesion As ReportSesionInfo,
        ByVal ListaImportada As List(Of Cuenta),
        ByVal Plan As Integer) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptCuentaPlanContImport
        Dim titulo As String =
            String.Format("LISTA DE CUENTAS IMPORTADAS AL CODIGO DEL PLAN {0}", Plan)


        ' Poner encabezado
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
            titulo,
            reportSesion,
            True,
            "1",
            TipoLogoReporte.Automatico,
            TipoLogoReporte.Automatico,
            Nothing)

        documentacion.DataSource = ListaImportada
        documentacion.CreateDocument()

        Return documentacion


    End Function
    ''' <summary>
    ''' Builds the modified-vouchers report, with the office text in its own label. The header gets
    ''' no parameter text, and no footer subreport is set.
    ''' </summary>
    Public Shared Function GetRptDocumentosANT(
        ByVal reportSesion As ReportSesionInfo,
        ByVal ListaDocumentosAnt As List(Of DocumentoContabilidadANT),
        ByVal Oficina As String) As DevExpress.XtraReports.UI.XtraReport

        Dim documentacion As New rptDocumentosANT
        Dim titulo As String = " REPORTE DE COMPROBANTES MODIFICADOS "

        documentacion.LbOficina.Text = Oficina

        ' Poner encabezado
        documentacion.subHeader.ReportSource = ReportController.GetReporteCabecera(
        titulo,
        reportSesion,
        True,
        Nothing,
        TipoLogoReporte.LogoEmpresa,
        TipoLogoReporte.Automatico,
        Nothing)


        documentacion.DataSource = ListaDocumentosAnt
        documentacion.CreateDocument()

        Return documentacion


    End Function


End Class
