' Builds DevExpress report objects for sales, commissions, production, conversion, price-change
' and sticker printing, and fills each one from lists or documents the caller supplies. Each
' function creates a designer report class and switches bands, cells and bindings on or off from
' its flags. Most attach a shared header subreport from ReportController.GetReporteCabecera, and
' either a footer subreport or user and terminal labels, before setting DataSource. Some functions
' call CreateDocument so the pages are built before returning; the rest leave page generation to
' the caller. GetRptImprimirStickersPreview reuses GetRptImprimirStickers with fixed sample data.
Imports VelraRo
Imports ZalvaBex

Partial Public Class ReportControllerFacturacion

    ''' <summary>
    ''' Builds the product sales report. tipoMenu picks the title and which columns or bands show,
    ''' and agruparPor picks the group key and what the header labels bind to. Values other than the
    ''' ones tested leave the title empty ("mes"/"vendedor") or give an ungrouped layout
    ''' (agruparPor). listaMeses is handed to the report as is.
    ''' </summary>
    Public Shared Function GetRptVentasProductos(ByVal reportSesion As ReportSesionInfo, ByVal tipoMenu As String, ByVal ListaVentasProductos As List(Of VentasProductos), ByVal agruparPor As String, _
                                            ByVal listaMeses As List(Of CodigoNombreTipo), Optional ByVal mesDesde As CodigoNombreTipo = Nothing, Optional ByVal mesHasta As CodigoNombreTipo = Nothing) _
                                            As DevExpress.XtraReports.UI.XtraReport


        Dim reporte As New rptInformeVentasProductos
        Dim rangoMes As String = ""


        ' The optional months are added one after the other. With both given the subtitle reads "
        ' Mes Desde: X  Mes Hasta: Y "; with only mesHasta it holds just the "Hasta" part; with
        ' neither it stays empty.
        If Not IsNothing(mesDesde) Then
            rangoMes = String.Format(" Mes Desde: {0} ", mesDesde.Nombre)
        End If
        If Not IsNothing(mesHasta) Then
            rangoMes += String.Format(" Mes Hasta: {0} ", mesHasta.Nombre)
        End If

        Dim titulo As String = ""

        If tipoMenu = "mes" Then
            titulo = "Informe de Ventas de Productos Mes a Mes"
            ' The month-by-month view hides the total value and quantity columns, both their
            ' titles and their cells.
            reporte.celdaTituloVentaTotal.Visible = False
            reporte.celdaTituloCantidad.Visible = False
            reporte.celdaVentaTotal.Visible = False
            reporte.celdaCantidad.Visible = False
        ElseIf tipoMenu = "vendedor" Then
            titulo = "Informe de Ventas de Productos por Vendedor"
            ' Hiding the Detail band means only the group header and footer rows print for the
            ' vendor view.
            reporte.Detail.Visible = False
        End If


        If agruparPor = "producto" Then
            ' Each grouping branch both rebinds the two header labels and adds one GroupField to
            ' the same band, so the label text matches the key the rows are grouped on.
            reporte.lbCodigo.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Codigo"))
            reporte.lbNombreProducto.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Nombre"))

            Dim grupo As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField
            grupo.FieldName = "Codigo"

            reporte.GrupoProducto.GroupFields.Add(grupo)

        ElseIf agruparPor = "vendedor" Then
            reporte.lbProducto.Text = "Vendedor:"
            reporte.lbCodigo.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Codvendedor"))
            reporte.lbNombreProducto.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Vendedor"))

            Dim grupo As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField
            grupo.FieldName = "Codvendedor"

            reporte.GrupoProducto.GroupFields.Add(grupo)

        ElseIf agruparPor = "categoria" Then
            reporte.lbProducto.Text = "Categoria:"
            reporte.lbCodigo.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Categoria"))
            reporte.lbNombreProducto.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "NombreCategoria"))

            Dim grupo As DevExpress.XtraReports.UI.GroupField = New DevExpress.XtraReports.UI.GroupField
            ' Category rows are grouped by NombreCategoria, not by the Categoria code bound to
            ' lbCodigo, so categories that share a name fall into one group.
            grupo.FieldName = "NombreCategoria"

            reporte.GrupoProducto.GroupFields.Add(grupo)

        Else
            ' No GroupField is added here, so the report is not grouped and the group footer is
            ' hidden.
            reporte.lbCodigo.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Codigo"))
            reporte.lbNombreProducto.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "Nombre"))
            reporte.PieGrupo.Visible = False
        End If

        ' The month range string is passed as the header subtitle; it can be empty.
        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, rangoMes, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal, Nothing)

        reporte.ListaMeses = listaMeses
        reporte.DataSource = ListaVentasProductos

        Return reporte

    End Function

    ''' <summary>
    ''' Builds the vendor sales report. When acumularCategoria is True it collapses to one row per
    ''' vendor total: it hides the value, VAT and return columns and the vendor group bands, and
    ''' reuses the category column for the vendor name.
    ''' </summary>
    Public Shared Function GetRptVentasProductosVendedorCategoria(ByVal reportSesion As ReportSesionInfo, ByVal ListaVentasProductos As List(Of VentasProductos), ByVal acumularCategoria As Boolean, _
                                            Optional ByVal mesDesde As CodigoNombreTipo = Nothing, Optional ByVal mesHasta As CodigoNombreTipo = Nothing) _
                                            As DevExpress.XtraReports.UI.XtraReport


        Dim reporte As New rptVentaProductosVendedorCategoria
        Dim rangoMes As String = ""
        Dim titulo As String = ""

        If Not IsNothing(mesDesde) Then
            rangoMes = String.Format(" Mes Desde: {0} ", mesDesde.Nombre)
        End If
        If Not IsNothing(mesHasta) Then
            rangoMes += String.Format(" Mes Hasta: {0} ", mesHasta.Nombre)
        End If

        If acumularCategoria Then
            reporte.tituloValorVenta.Visible = False
            reporte.tituloValorIva.Visible = False
            reporte.tituloDevolucion.Visible = False
            reporte.tituloDevIva.Visible = False
            reporte.celdaValorVenta.Visible = False
            reporte.celdaValorIva.Visible = False
            reporte.celdaDevolucion.Visible = False
            reporte.celdaDevIva.Visible = False
            reporte.totalValorVenta.Visible = False
            reporte.totalValorIva.Visible = False
            reporte.totalDevolucion.Visible = False
            reporte.totalDevIva.Visible = False
            reporte.GrupoVendedor.Visible = False
            reporte.PieGrupoVendedor.Visible = False
            reporte.tituloCategoria.Text = "Nombre del Vendedor"
            ' Removes the binding at index 0 before adding the vendor binding, so the cell has to
            ' carry at least one binding from the designer or this line throws. The cell then
            ' shows only the vendor name.
            reporte.celdaCategoria.ExpressionBindings.Remove(reporte.celdaCategoria.ExpressionBindings(0))
            reporte.celdaCategoria.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[Vendedor]"))

            titulo = "Informe de Ventas por Vendedor Acumuladas"
        Else
            titulo = "Informe de Ventas por Vendedor Acumuladas por Categoria"
        End If

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, rangoMes, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal, Nothing)


        reporte.DataSource = ListaVentasProductos

        Return reporte

    End Function


    ''' <summary>
    ''' Builds the conversion configuration report. It shows the products and concepts detail
    ''' subreports only when at least one conversion in the list has entries of that kind. An empty
    ''' list leaves both flags False and hides both.
    ''' </summary>
    Public Shared Function GetRptInformeConfigConversiones(reportSesion As ReportSesionInfo, listaEnsamblesConProductos As List(Of Conversion)) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptEnsambleAsignarProducto
        Dim hayProductos As Boolean
        Dim hayConceptos As Boolean

        ' A single conversion with any items is enough to turn a flag on; the flags are never set
        ' back to False.
        For Each ens As Conversion In listaEnsamblesConProductos
            If ens.ListaConceptos.Count > 0 Then
                hayConceptos = True
            End If
            If ens.ListaProductoEnsamble.Count > 0 Then
                hayProductos = True
            End If

        Next

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Configuracion Conversion de Productos", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)


        ' This report prints the user and terminal in its own labels, not in a footer subreport.
        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.lbTerminal.Text = reportSesion.Usuario.Terminal

        reporte.DetailReportListProductos.Visible = hayProductos
        reporte.DetailReportListConceptos.Visible = hayConceptos


        reporte.DataSource = listaEnsamblesConProductos
        ' CreateDocument builds the pages here, so later changes to the report object do not show
        ' up until the document is built again.
        reporte.CreateDocument()
        Return reporte

    End Function

    ''' <summary>
    ''' Both lists are optional. With only the sales list the cartera detail is hidden, and with
    ''' only the cartera list the sales detail is hidden. With both lists both details show and the
    ''' cartera title wins, because it is assigned second. With neither list the title stays empty
    ''' and both details keep their designer visibility.
    ''' </summary>
    Public Shared Function GetRptInformeRangosComisiones(ByVal reportSesion As ReportSesionInfo, Optional InformeRangosVentas As List(Of ZalvaBex.RangoComisionVentas) = Nothing, Optional InformeRangosCartera As List(Of ZalvaBex.RangoComision) = Nothing) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptRangoComisiones
        Dim Titulo As String = ""

        If Not IsNothing(InformeRangosVentas) Then
            Titulo = "Rangos de Comisiones por Ventas"
            reporte.DetalleCartera.Visible = Not IsNothing(InformeRangosCartera)
            reporte.DetalleVentas.DataSource = InformeRangosVentas
        End If

        If Not IsNothing(InformeRangosCartera) Then
            Titulo = "Rangos de Comisiones por Cartera"
            reporte.DetalleVentas.Visible = Not IsNothing(InformeRangosVentas)
            reporte.DetalleCartera.DataSource = InformeRangosCartera
        End If

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(Titulo, reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal, Nothing)

        Return reporte

    End Function

    ''' <summary>
    ''' Lists the products whose price changed, with the user and terminal labels, and builds the
    ''' pages before returning.
    ''' </summary>
    Public Shared Function GetRptInformeProductosCambianPrecio(reportSesion As ReportSesionInfo, ListaInforme As List(Of ZalvaBex.InformeProductosCambianPrecio)) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptInformeProductosCambiaPrecios

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Informe de Productos Cambian de Precio", reportSesion, True, "", TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)


        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.lbTerminal.Text = reportSesion.Usuario.Terminal
        reporte.DataSource = ListaInforme
        reporte.CreateDocument()
        Return reporte

    End Function


    ''' <summary>
    ''' configuracion must not be Nothing, because its NombreConfiguracion goes into the subtitle.
    ''' </summary>
    Public Shared Function GetRptInformeComisionesVendedorVentas(reportSesion As ReportSesionInfo, fechaDesde As Date, fechaHasta As Date, ByVal ListaComisiones As List(Of ZalvaBex.ComisionVendedorVentas),
                                                                 configuracion As ZalvaBex.RangoComisionVentas) As DevExpress.XtraReports.UI.XtraReport
        Dim reporte As New rptInformeComisionesVendedorVentas
        Dim Titulo = "Informe de Comisiones por Vendedor"

        ' vbLf splits the subtitle into two lines: the date range first, then the configuration
        ' name. Dates use the current culture's short format.
        Dim rango As String = String.Format("Fecha Desde: {0} Hasta: {1} {2} Configuración: {3}", fechaDesde.ToShortDateString, fechaHasta.ToShortDateString, vbLf, configuracion.NombreConfiguracion)


        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(Titulo, reportSesion, True, rango, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.subFooter.ReportSource = ReportController.GetReportePiePagina(reportSesion.Usuario.Nombre, reportSesion.Usuario.Terminal, Nothing)
        reporte.DataSource = ListaComisiones
        Return reporte

    End Function


    ''' <summary>
    ''' Stickers have no header or footer. The product list and design go to the report's own
    ''' properties instead of DataSource, so the report class decides how to lay them out. The
    ''' design defaults to the barcode variant.
    ''' </summary>
    Public Shared Function GetRptImprimirStickers(listaProductos As List(Of InformeProductosCambianPrecio), Optional diseno As DisenoSticker = DisenoSticker.ConCodigoBarras) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptImprimirStickers
        reporte.ListaProductos = listaProductos
        reporte.Diseno = diseno
        Return reporte

    End Function

    Public Shared Function GetRptImprimirStickersPreview(diseno As DisenoSticker) As DevExpress.XtraReports.UI.XtraReport

        ' Uses the sample list so a design can be previewed without real products, and builds the
        ' document so it can be shown at once.
        Dim reporte As DevExpress.XtraReports.UI.XtraReport = GetRptImprimirStickers(StickersDemo, diseno)
        reporte.CreateDocument()
        Return reporte

    End Function

    ''' <summary>
    ''' Returns two fixed sample products each time it is called, giving the preview realistic
    ''' names, prices, weights and barcodes.
    ''' </summary>
    Private Shared Function StickersDemo() As List(Of InformeProductosCambianPrecio)
        Dim ListaDemo As New List(Of InformeProductosCambianPrecio)
        ListaDemo.Add(New InformeProductosCambianPrecio With {.Producto = "001297", .Nombre = "PINTURA METALICA PALO DE ROSA F 242 30 ML", .Descripcion = "UNIDAD",
                                                     .Presenta = 1, .Cantidad = 1, .ValorMedio = 4400D, .Peso = 0, .CodigoBarras = "7701234567890"})

        ListaDemo.Add(New InformeProductosCambianPrecio With {.Producto = "002480", .Nombre = "QUESO CAMPESINO", .Descripcion = "BANDEJA",
                                                      .Presenta = 1, .Cantidad = 1, .ValorMedio = 12500D, .Peso = 500, .CodigoBarras = "7709876543210"})

        Return ListaDemo

    End Function


    ''' <summary>
    ''' Reporte de stickers con tamaño personalizado esperado en cm (ancho x alto)
    ''' </summary>
    Public Shared Function GetRptImprimirStickersConMedida(listaProductos As List(Of InformeProductosCambianPrecio), anchoEtiquetaCm As Double, altoEtiquetaCm As Double) As DevExpress.XtraReports.UI.XtraReport
        ' Any exception while building or resizing makes the function return Nothing, so callers
        ' must check for it.
        Try
            ' Base DevExpress: 500 puntos ancho, 270 puntos alto para etiqueta estándar
            Dim anchoPuntos As Integer = CInt(anchoEtiquetaCm * 100)
            ' The centimetre sizes are multiplied by 100 and rounded by CInt. For example, 4 cm by
            ' 2.5 cm gives a page of 400 by 250.
            Dim altoPuntos As Integer = CInt(altoEtiquetaCm * 100)

            ' Calcular factores de escalado para redimensionar controles proporcionalmente
            ' Base: 500 puntos ancho, 270 puntos alto
            ' Escalado: etiqueta más grande = factor > 1 (aumenta tamaño)
            ' Escalado: etiqueta más pequeña = factor < 1 (reduce tamaño)
            Dim factorAncho As Double = anchoPuntos / 500.0
            ' With the 400 by 250 example, factorAncho is 0.8 and factorAlto is about 0.926.
            ' Positions and widths scale by the first and heights by the second, so controls
            ' stretch unevenly when the label's proportions differ from the 500 by 270 base.
            Dim factorAlto As Double = altoPuntos / 270.0
            Dim factorEscala As Double = (factorAncho + factorAlto) / 2.0

            Dim reporte As New rptImprimirStickersMedida
            reporte.DataSource = listaProductos
            ' Asignar tamaño del documento (ancho y alto)
            reporte.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
            reporte.PageWidth = anchoPuntos
            reporte.PageHeight = altoPuntos
            ' Zero margins let the page size equal the label size, so the scaled controls fill the
            ' whole label.
            reporte.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 0)

            ' Redimensionar TODOS los controles proporcionalmente
            For Each controlReporte As DevExpress.XtraReports.UI.XRControl In reporte.AllControls(Of DevExpress.XtraReports.UI.XRControl)()
                ' Redimensionar posición y tamaño
                controlReporte.LocationF = New PointF(controlReporte.LocationF.X * CSng(factorAncho), controlReporte.LocationF.Y * CSng(factorAlto))
                ' Every control in the report is scaled once, by its own X, Y, width and height.
                ' Calling this again on the same report would scale the controls a second time.
                controlReporte.SizeF = New SizeF(controlReporte.SizeF.Width * CSng(factorAncho), controlReporte.SizeF.Height * CSng(factorAlto))
            Next

            Return reporte
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' mesDesde and mesHasta are inserted into the subtitle exactly as given, with no formatting or
    ''' check.
    ''' </summary>
    Public Shared Function GetRptInformeRotacionProductos(reportSesion As ReportSesionInfo, listaRProductos As List(Of RotacionProductos), mesDesde As String, mesHasta As String) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptProductoRotacion
        Dim titulo As String = "ROTACION PRODUCTOS DE INVENTARIO CANTIDAD Y VALORES"
        Dim rango As String = String.Format("Mes Desde : {0}           Mes Hasta : {1} ", mesDesde, mesHasta)

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera(titulo, reportSesion, True, rango, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)


        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.lbTerminal.Text = reportSesion.Usuario.Terminal
        reporte.DataSource = listaRProductos
        reporte.CreateDocument()
        Return reporte

    End Function

    ''' <summary>
    ''' Builds the production note for one inventory document. The document is wrapped in a one-item
    ''' list because DataSource binds to a collection.
    ''' </summary>
    Public Shared Function GetRptNotaProduccion(ByVal documento As DocumentoInventarioConsulta, ByVal reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptNotaProduccion
        Dim lista As New List(Of DocumentoInventarioConsulta)
        lista.Add(documento)

        reporte.DataSource = lista

        Dim totalEntrada As Decimal
        Dim totalSalida As Decimal
        ' Movements marked "D" add to the entry total and "C" to the exit total; other DC values
        ' count in neither. With no movements both totals stay 0 and print as "0.00". The format
        ' "#,0.00" turns 1234.5 into "1,234.50" in a culture that uses those separators.
        If documento.Movimientos.Count > 0 Then
            totalEntrada = documento.Movimientos.Where(Function(t) t.DC = "D").Sum(Function(t) t.Valor)
            totalSalida = documento.Movimientos.Where(Function(t) t.DC = "C").Sum(Function(t) t.Valor)
        End If

        If documento.Otros.Count = 0 Then
            ' The payment subreport is hidden when Otros is empty, but its ReportSource is still
            ' built on the next lines.
            reporte.subFormasPago.Visible = False
        End If
        reporte.lbTotalEntra.Text = totalEntrada.ToString("#,0.00")
        reporte.lbTotalSale.Text = totalSalida.ToString("#,0.00")
        reporte.subFormasPago.ReportSource = GetRptFacturaModoPago(documento.Otros, documento.TipoDocumento)

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Nota de Producción", reportSesion, True, Nothing, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        ' The document value is spelled out in words by NumeroALetras and wrapped in parentheses.
        reporte.lbValorEnLetras.Text = "( " & NumeroALetras.NumEnLetras(documento.Valor, reportSesion.Empresa, 0) & " )"
        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre

        reporte.CreateDocument()
        Return reporte

    End Function

    ''' <summary>
    ''' Builds the product conversion note for one document, using the company logo in the header.
    ''' </summary>
    Public Shared Function GetRptGenerarEnsamble(documentoConversion As ConversionDocumento, reportSesion As ReportSesionInfo) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptEnsambleGenerar
        Dim lista As New List(Of ConversionDocumento)
        lista.Add(documentoConversion)

        reporte.DataSource = lista
        ' Hides the footer band when the comment is empty, null or only whitespace.
        If String.IsNullOrWhiteSpace(documentoConversion.Comentario) Then
            reporte.ReportFooter.Visible = False
        End If

        ' Cancelled documents get an "ANULADO" watermark drawn over the pages.
        If documentoConversion.Anulado Then
            reporte.DrawWatermark = documentoConversion.Anulado
            reporte.Watermark.Text = "ANULADO"
        End If

        ' For example, type "CV" and sequence 15 would give "Documento: CV-15" followed by the
        ' long date in the current culture.
        Dim subTitulo As String = String.Format("Documento: {0}-{1}  Fecha: {2}", documentoConversion.TipoConId, documentoConversion.SecComp, documentoConversion.FechaDoc.ToLongDateString)

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Nota de Conversión de Productos", reportSesion, True, subTitulo, TipoLogoReporte.LogoEmpresa, TipoLogoReporte.Automatico, Nothing)
        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.CreateDocument()
        Return reporte

    End Function

    ''' <summary>
    ''' Lists the conditional VAT types, with the session office code as the header subtitle, and
    ''' builds the pages before returning.
    ''' </summary>
    Public Shared Function GetRptImpuestoCondicionado(reportSesion As ReportSesionInfo, listaTiposIva As List(Of TipoIvaCondicionado)) As DevExpress.XtraReports.UI.XtraReport

        Dim reporte As New rptImpuestoCondicionado

        reporte.subHeader.ReportSource = ReportController.GetReporteCabecera("Tipos de Iva Condicionados", reportSesion, True, "Oficina: " & reportSesion.Oficina.Codigo, TipoLogoReporte.Automatico, TipoLogoReporte.Automatico, Nothing)
        reporte.DataSource = listaTiposIva
        reporte.lbUsuario.Text = reportSesion.Usuario.Nombre
        reporte.lbTerminal.Text = reportSesion.Usuario.Terminal
        reporte.CreateDocument()
        Return reporte

    End Function

End Class
