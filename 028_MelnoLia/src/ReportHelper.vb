' Builds DevExpress header and footer subreports from session data, and loads their logos over
' HTTP. The header builders copy company and office fields into labels, then choose logo URLs on
' the hosted API's /Media/GetImage.ashx endpoint from office and voucher flags. Each builder then
' calls CargarLogosDesdeUrl, which downloads every picture box's ImageUrl and turns the bytes into
' an image through ByteToImage, so every URL must be set before that call. The footer builders
' only fill the user and machine labels. AjustarSubreportesAlAncho aligns subreport widths with a
' container, and GetReporteErrores renders an error report off the calling thread.
Imports DevExpress.XtraReports.UI
Imports System.Threading.Tasks
Imports DevExpress.XtraPrinting.Drawing
Imports System.Drawing

''' <summary>
''' Session data read by the header builders. Empresa and Oficina are dereferenced without checks,
''' and an empty UrlPeldenixApiHosted disables all logo downloads.
''' </summary>
Public Class ReportSesionInfo    
    ''' <summary>
    ''' Nombre, Nit and Codigo are read by every header builder; Codigo becomes the id in the
    ''' empresa logo URL.
    ''' </summary>
    Public Property Empresa As VelraRo.Empresa
    ''' <summary>
    ''' GetReporteCabeceraInv and GetReporteCabeceraNomina read this office only for the name lines;
    ''' contact data and logo come from their separate oficina argument.
    ''' </summary>
    Public Property Oficina As VelraRo.Oficina
    Public Property Usuario As VelraRo.Usuario
    Public Property FechaTrabajo As DateTime
    ''' <summary>
    ''' Appended unencoded as the last query-string parameter of every logo URL built here.
    ''' </summary>
    Public Property token As String
    Public Property EmpresaProveedor As String = "PeldenixSql"
    ''' <summary>
    ''' Indica si para llamar a peldenix api si se hace llamada local o si es hosted Se utiliza cuando se actualizan logos para llamar a la media.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UrlPeldenixApiHosted As String
End Class

''' <summary>
''' Stateless factory: every member is Shared, and each call builds and returns a new report
''' instance.
''' </summary>
Public Class ReportController

    ''' <summary>
    ''' Left logo trace with documento Nothing, logoIzquierda Automatico and Oficina.UsaLogoEmpresa
    ''' True: it resolves to LogoEmpresa, so the URL becomes base &amp;
    ''' "/Media/GetImage.ashx?tipo=empresa&amp;id=" &amp; Empresa.Codigo &amp; "&amp;token=" &amp;
    ''' token.
    ''' </summary>
    Public Shared Function GetReporteCabecera(ByVal tituloInforme As String, ByVal repportSesion As ReportSesionInfo, Optional muestraDireccion As Boolean = False,
                                              Optional ByVal parametrosInforme As String = "", Optional logoIzquierda As TipoLogoReporte = TipoLogoReporte.Automatico, Optional logoDerecha As TipoLogoReporte = TipoLogoReporte.Automatico,
                                              Optional ByVal documento As ZalvaBex.DocumentoInventarioConsulta = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim Reporte As New rptCabecera
        CType(Reporte.lbNombreEmpresa, XRFieldEmbeddableControl).Text = repportSesion.Empresa.Nombre
        CType(Reporte.lbNombreOficina, XRFieldEmbeddableControl).Text = RepportSesion.Oficina.Nombre
        CType(Reporte.lbDatosEmpresa, XRFieldEmbeddableControl).Text = "Nit: " & repportSesion.Empresa.Nit
        CType(Reporte.lbNombreInforme, XRFieldEmbeddableControl).Text = tituloInforme

        ' The parameters label is hidden rather than left empty when the text is blank or
        ' whitespace.
        If Not String.IsNullOrWhiteSpace(parametrosInforme) Then
            CType(Reporte.lbParametrosInforme, XRFieldEmbeddableControl).Text = parametrosInforme
        Else
            Reporte.lbParametrosInforme.Visible = False
        End If

        If muestraDireccion = True Then
            ' Only the first phone number is shown; the label stays hidden unless muestraDireccion
            ' is True.
            CType(Reporte.lbDatosContacto, XRFieldEmbeddableControl).Text = "Dirección: " & repportSesion.Empresa.Direccion & ", Telefonos: " & repportSesion.Empresa.Telefono1
        Else
            Reporte.lbDatosContacto.Visible = False
        End If

        ' With a document, its voucher and office flags decide the logos, and the logoIzquierda
        ' and logoDerecha arguments are ignored.
        If Not IsNothing(documento) Then
            Dim comp = documento.ObjetoComprobante
            Dim ofi = documento.ObjetoOficina
            ' A header logo takes the place of the title panel: it is stretched to fill its box,
            ' and PnlTitulos is hidden.
            If (comp.UsaLogoEncabezado) Then
                Reporte.LogoMedio.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
                If Not String.IsNullOrWhiteSpace(RepportSesion.UrlPeldenixApiHosted) Then Reporte.LogoMedio.ImageUrl = RepportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=comprobanteLogoEncab&id=" & comp.Codigo & "&token=" & RepportSesion.token
                ' LogoMedio is shown even when no base URL exists, in which case it keeps whatever
                ' image the designer gave it.
                Reporte.LogoMedio.Visible = True
                Reporte.PnlTitulos.Visible = False
            Else
                ' Empresa versus oficina logo follows the document's own office flag, not the
                ' session office.
                If comp.ImprimeLogo AndAlso Not String.IsNullOrWhiteSpace(RepportSesion.UrlPeldenixApiHosted) Then
                    If ofi.UsaLogoEmpresa Then
                        Reporte.LogoIzquierda.ImageUrl = RepportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=empresa&id=" & repportSesion.Empresa.Codigo & "&token=" & RepportSesion.token
                    Else
                        Reporte.LogoIzquierda.ImageUrl = repportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=oficina&id=" & ofi.Codigo & "&token=" & repportSesion.token
                    End If
                End If
                If comp.UsaLogoD AndAlso Not String.IsNullOrWhiteSpace(repportSesion.UrlPeldenixApiHosted) Then
                    Reporte.LogoDerecha.ImageUrl = repportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=comprobanteLogoDerecha&id=" & comp.Codigo & "&token=" & repportSesion.token
                End If
            End If
        Else
            ' Automatico is resolved from the session office before any URL is built.
            If logoIzquierda = TipoLogoReporte.Automatico Then
                If RepportSesion.Oficina.UsaLogoEmpresa Then
                    logoIzquierda = TipoLogoReporte.LogoEmpresa
                Else
                    logoIzquierda = TipoLogoReporte.LogoOficina
                End If
            End If
            ' No base URL, or a value other than the two logo kinds, clears the left image.
            If String.IsNullOrWhiteSpace(RepportSesion.UrlPeldenixApiHosted) Then
                Reporte.LogoIzquierda.Image = Nothing
            ElseIf logoIzquierda = TipoLogoReporte.LogoEmpresa Then
                Reporte.LogoIzquierda.ImageUrl = RepportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=empresa&id=" & repportSesion.Empresa.Codigo & "&token=" & RepportSesion.token
            ElseIf logoIzquierda = TipoLogoReporte.LogoOficina Then
                Reporte.LogoIzquierda.ImageUrl = RepportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=oficina&id=" & RepportSesion.Oficina.Codigo & "&token=" & RepportSesion.token
            Else
                Reporte.LogoIzquierda.Image = Nothing
            End If
            ' The right logo has no Automatico resolution: the default Automatico matches neither
            ' branch and leaves LogoDerecha as designed.
            If Not String.IsNullOrWhiteSpace(RepportSesion.UrlPeldenixApiHosted) Then
                If logoDerecha = TipoLogoReporte.LogoEmpresa Then
                    Reporte.LogoDerecha.ImageUrl = RepportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=empresa&id=" & repportSesion.Empresa.Codigo & "&token=" & RepportSesion.token
                ElseIf logoDerecha = TipoLogoReporte.LogoOficina Then
                    Reporte.LogoDerecha.ImageUrl = RepportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=oficina&id=" & RepportSesion.Oficina.Codigo & "&token=" & RepportSesion.token
                End If
            End If
        End If
        ' Must run last, because it reads the ImageUrl values assigned above.
        CargarLogosDesdeUrl(Reporte)
        Return Reporte

    End Function

    ''' <summary>
    ''' Header variant with a QR code; contact data and left logo come from the oficina argument,
    ''' and the name lines come from the session.
    ''' </summary>
    Public Shared Function GetReporteCabeceraInv(ByVal reportSesion As ReportSesionInfo, ByVal oficina As VelraRo.Oficina,
                                                 Optional ByVal qrTexto As String = Nothing, Optional comprobante As ElreNor.Comprobante = Nothing, Optional ByVal urlDocDian As String = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptCabeceraInv

        ' When TipoPersona is "N", the office name comes first and the company name second; any
        ' other value reverses the order.
        If reportSesion.Empresa.TipoPersona = "N" Then
            reporte.lbLineaEmpresa1.Text = reportSesion.Oficina.Nombre
            reporte.lbLineaEmpresa2.Text = reportSesion.Empresa.Nombre
        Else
            reporte.lbLineaEmpresa1.Text = reportSesion.Empresa.Nombre
            reporte.lbLineaEmpresa2.Text = reportSesion.Oficina.Nombre
        End If

        reporte.IdLineaDatosContactoEmpresa.Text = String.Format("Direccion: {0} Telefono: {1} - {2} Ciudad: {3}", oficina.Direccion, oficina.Telefono1, oficina.Telefono2, oficina.Ciudad)
        ' When Nit is numeric, #,### groups thousands by the current culture; for example,
        ' 900123456 with digit 7 prints "Nit: 900,123,456-7" under en-US.
        reporte.lbLineaEmpresa3.Text = String.Format("Nit: {0:#,###}-{1} {2} - {3}", reportSesion.Empresa.Nit, reportSesion.Empresa.DigitoVerificacion, reportSesion.Empresa.ResponsableIVATexto, reportSesion.Empresa.ClasificacionIvaTexto)

        If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
            If oficina.UsaLogoEmpresa Then
                reporte.LogoIzquierda.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=empresa&id=" & reportSesion.Empresa.Codigo & "&token=" & reportSesion.token
            Else
                reporte.LogoIzquierda.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=oficina&id=" & oficina.Codigo & "&token=" & reportSesion.token
            End If
        End If

        ' Cleared first so the designer's text never shows; a title is set only for voucher types
        ' "DS" and "DC".
        reporte.LblEslogan.Text = ""
        reporte.LbTitulo.Text = ""
        If Not IsNothing(comprobante) Then
            If comprobante.TipoComprobante = "DS" Or comprobante.TipoComprobante = "DC" Then
                reporte.LbTitulo.Text = comprobante.Titulo
            End If
        End If
        If (Not String.IsNullOrWhiteSpace(oficina.DetalleComercial)) Then
            reporte.LblEslogan.Text = oficina.DetalleComercial
        End If

        If Not String.IsNullOrWhiteSpace(qrTexto) Then
            qrTexto = qrTexto.ToLower()
            If qrTexto.Contains("url") Then
                Dim parts As String() = qrTexto.Split(New String() {"url:"}, StringSplitOptions.None)
                qrTexto = parts(parts.Count - 1)
            End If
            reporte.qrCode.Text = qrTexto
            ' The QR links to urlDocDian when one is given, otherwise to nothing.
            reporte.qrCode.NavigateUrl = If(Not String.IsNullOrWhiteSpace(urlDocDian), urlDocDian, "")
            ' Whenever a QR is printed, it takes the right logo's place.
            reporte.LogoDerecha.Visible = False
        Else
            If Not IsNothing(comprobante) Then
                If comprobante.UsaLogoEncabezado Then
                    reporte.LogoMedio.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
                    If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then reporte.LogoMedio.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=comprobanteLogoEncab&id=" & comprobante.Codigo & "&token=" & reportSesion.token
                    reporte.LogoMedio.Visible = True
                    reporte.PnlTitulos.Visible = False
                Else
                    ' Only visibility depends on ImprimeLogo; the left logo URL set above is still
                    ' downloaded.
                    reporte.LogoIzquierda.Visible = comprobante.ImprimeLogo
                    If comprobante.UsaLogoD AndAlso Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
                        reporte.LogoDerecha.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=comprobanteLogoDerecha&id=" & comprobante.Codigo & "&token=" & reportSesion.token
                    End If
                End If
            Else
                ' With neither QR text nor a voucher, the right logo is hidden.
                reporte.LogoDerecha.Visible = False
            End If
            ' The QR box is hidden on every path that has no QR text.
            reporte.qrCode.Visible = False
        End If

        CargarLogosDesdeUrl(reporte)
        Return reporte

    End Function

    ''' <summary>
    ''' Same company lines, contact line, left logo and slogan as the Inv header, plus a title;
    ''' there is no QR, voucher or right-logo handling.
    ''' </summary>
    Public Shared Function GetReporteCabeceraNomina(ByVal Titulo As String, ByVal reportSesion As ReportSesionInfo, ByVal oficina As VelraRo.Oficina) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptCabeceraNomina
        reporte.LbTitulo.Text = Titulo


        If reportSesion.Empresa.TipoPersona = "N" Then
            reporte.lbLineaEmpresa1.Text = reportSesion.Oficina.Nombre
            reporte.lbLineaEmpresa2.Text = reportSesion.Empresa.Nombre
        Else
            reporte.lbLineaEmpresa1.Text = reportSesion.Empresa.Nombre
            reporte.lbLineaEmpresa2.Text = reportSesion.Oficina.Nombre
        End If

        reporte.IdLineaDatosContactoEmpresa.Text = String.Format("Direccion: {0} Telefono: {1} - {2} Ciudad: {3}", oficina.Direccion, oficina.Telefono1, oficina.Telefono2, oficina.Ciudad)
        reporte.lbLineaEmpresa3.Text = String.Format("Nit: {0:#,###}-{1} {2} - {3}", reportSesion.Empresa.Nit, reportSesion.Empresa.DigitoVerificacion, reportSesion.Empresa.ResponsableIVATexto, reportSesion.Empresa.ClasificacionIvaTexto)

        If Not String.IsNullOrWhiteSpace(reportSesion.UrlPeldenixApiHosted) Then
            If oficina.UsaLogoEmpresa Then
                reporte.LogoIzquierda.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=empresa&id=" & reportSesion.Empresa.Codigo & "&token=" & reportSesion.token
            Else
                reporte.LogoIzquierda.ImageUrl = reportSesion.UrlPeldenixApiHosted & "/Media/GetImage.ashx?tipo=oficina&id=" & oficina.Codigo & "&token=" & reportSesion.token
            End If
        End If

        reporte.LblEslogan.Text = ""
        If (Not String.IsNullOrWhiteSpace(oficina.DetalleComercial)) Then
            reporte.LblEslogan.Text = oficina.DetalleComercial
        End If

        CargarLogosDesdeUrl(reporte)
        Return reporte

    End Function

    ''' <summary>
    ''' Carga una imagen a partir de un Byte Array.
    ''' Enero 31 de 2023
    ''' </summary>
    ''' <param name="imageData">byte array de la imagen</param>
    ''' <returns></returns>
    Public Shared Function ByteToImage(imageData As Byte()) As ImageSource
        ' Returns an ImageSource wrapping a GDI+ image decoded from the bytes.
        Dim biImage As Image = Nothing
        ' Null data or bytes that are not a valid image throw here; CargarLogosDesdeUrl catches
        ' that per logo.
        ' The stream stays open for the image's lifetime, as GDI+ requires.
        Dim ms = New IO.MemoryStream(imageData)
        biImage = Image.FromStream(ms)
        Return New ImageSource(biImage)
    End Function

    ''' <summary>
    ''' Carga Los logos drectamente desde la dirección Url.
    ''' Enero 31 de 2023
    ''' </summary>
    ''' <param name="reporte">Reporte a manipular</param>
    Public Shared Sub CargarLogosDesdeUrl(ByVal reporte As DevExpress.XtraReports.UI.XtraReport)

        ' AllControls walks the report's control tree, so picture boxes nested in bands and panels
        ' are covered as well.
        For Each logo In reporte.AllControls(Of XRPictureBox)()
            Dim url = logo.ImageUrl
            ' Boxes with a blank ImageUrl keep their designer image untouched.
            If (Not String.IsNullOrWhiteSpace(url)) Then
                Try
                    ' Each logo gets its own WebClient, disposed after a blocking download. Any
                    ' failure, whether network, HTTP status or invalid image, is swallowed, and
                    ' that box keeps its previous image.
                    Using wb As Net.WebClient = New Net.WebClient()
                        logo.ImageSource = ByteToImage(wb.DownloadData(url))
                    End Using
                Catch ex As System.Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' usuario and pc are assigned as given, Nothing included; the module label keeps its designer
    ''' text when ModuloPeldenix is null or empty.
    ''' </summary>
    Public Shared Function GetReportePiePagina(Optional ByVal usuario As String = Nothing, Optional ByVal pc As String = Nothing, Optional ByVal ModuloPeldenix As String = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptPiePagina
        reporte.lbUsuario.Text = usuario
        reporte.lbPc.Text = pc

        If Not String.IsNullOrEmpty(ModuloPeldenix) Then
            reporte.LbModuloPeldenix.Text = ModuloPeldenix
        End If

        Return reporte

    End Function

    ''' <summary>
    ''' Same as GetReportePiePagina, but for a different footer layout and without the module label.
    ''' </summary>
    Public Shared Function GetReportePiePaginaCertRet(Optional ByVal usuario As String = Nothing, Optional ByVal pc As String = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptPiePaginaCerRet
        reporte.lbUsuario.Text = usuario
        reporte.lbPc.Text = pc
        Return reporte

    End Function
    ''' <summary>
    ''' Same pattern, for the payroll footer layout.
    ''' </summary>
    Public Shared Function GetReportePiePaginaNomina(Optional ByVal usuario As String = Nothing, Optional ByVal pc As String = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptPiePaginaNomina
        reporte.lbUsuario.Text = usuario
        reporte.lbPc.Text = pc
        Return reporte

    End Function

    ''' <summary>
    ''' Ajusta ancho y márgenes de un XtraReport contenedor y de uno o varios XRSubreport.
    ''' Útil para evitar desplazamientos/desbordes en PDF al usar subreportes de ancho similar al reporte principal.
    ''' </summary>
    ''' <param name="contenedor">Reporte principal que contiene los subreportes.</param>
    ''' <param name="subreportes">Subreportes a ajustar. Cada subreporte también ajusta su ReportSource.</param>
    ''' <remarks>Octubre 2025</remarks>
    Public Shared Sub AjustarSubreportesAlAncho(ByVal contenedor As DevExpress.XtraReports.UI.XtraReport, ByVal ParamArray subreportes() As DevExpress.XtraReports.UI.XRSubreport)
        ' A null array, or any null entry inside it, is skipped rather than raising an error.
        If contenedor Is Nothing OrElse subreportes Is Nothing Then
            Exit Sub
        End If

        ' Usable width is page width minus the side margins; for example, PageWidthF 850 with
        ' margins 50 and 50 gives 750.
        Dim contentWidth As Single = contenedor.PageWidthF - contenedor.Margins.Left - contenedor.Margins.Right
        ' A zero or negative width leaves every subreport untouched.
        If contentWidth <= 0 Then
            Exit Sub
        End If

        For Each sub1 In subreportes
            If sub1 Is Nothing Then Continue For

            ' Alinear el subreporte al ancho del contenedor y aplicar márgenes equivalentes
            Dim rptSub As DevExpress.XtraReports.UI.XtraReport = sub1.ReportSource
            If rptSub IsNot Nothing Then
                ' The inner report takes the container's page width and left/right margins but
                ' keeps its own top/bottom margins, so its printable area matches the container's.
                rptSub.PageWidthF = contenedor.PageWidthF
                rptSub.Margins = New DevExpress.Drawing.DXMargins(contenedor.Margins.Left,
                                                                  contenedor.Margins.Right,
                                                                  rptSub.Margins.Top,
                                                                  rptSub.Margins.Bottom)
                ' Ajustar ancho del subreporte al área útil del contenedor
                sub1.WidthF = contentWidth
            End If
        Next
    End Sub

    ''' <summary>
    ''' Genera reporte de mensajes de error Enero 22023
    ''' </summary>
    ''' <param name="apiRes">Respuesta de la apui</param>
    ''' <returns></returns>
    Public Shared Async Function GetReporteErrores(ByVal apiRes As VelraRo.ApiResponse) As Task(Of XtraReport)
        ' Rows come from apiRes.GetReporteError, bound through the report's object data source.
        Dim rep = New rptErrores()
        rep.ObjectDataSource1.DataSource = apiRes.GetReporteError()

        ' CreateDocument runs on the thread pool, so the caller's thread is not blocked, and the
        ' returned report already has its pages generated.
        Await Task.Run(Sub()
                           rep.CreateDocument()
                       End Sub)


        Return rep
    End Function

End Class
