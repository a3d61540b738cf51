Partial Class rptFacturaDeVentas16
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the report Designer
    'It can be modified using the report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim summary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim summary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim summary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim summary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(rptFacturaDeVentas16))
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.XrTable5 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable6 = New DevExpress.XtraReports.UI.XRTable()
        Me.rowCliente = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowDireccion = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell28 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowTelefonos = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbCllTelefonos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.idCllTelefonos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowEmail = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbCllCorreo = New DevExpress.XtraReports.UI.XRTableCell()
        Me.idCllEmail = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable7 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow10 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell30 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell31 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow11 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell34 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell35 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowVendedor = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbCllVendedor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.idCllVendedor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.subDatosOrden = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        Me.subComentario = New DevExpress.XtraReports.UI.SubBand()
        Me.idComentario = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbTituloProducto = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbTituloReferencia = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbTituloBodega = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbTituloValorImp = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.SubBandaTotalItems = New DevExpress.XtraReports.UI.SubBand()
        Me.lbTotalItems = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBandaTotalesFormaPagos = New DevExpress.XtraReports.UI.SubBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.rowTotalDescuento = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbCllTotalDescuento = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllTotalDescuento = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowSubTotal = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbCllSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllTotalSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowImpuestos = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbTotalImpuestos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllTotalImpuestos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow15 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbCllTotalFactura = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbTotalFactura = New DevExpress.XtraReports.UI.XRTableCell()
        Me.subFormasPago = New DevExpress.XtraReports.UI.XRSubreport()
        Me.SubBandImpuestos = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLabel51 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel52 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorEnLetras = New DevExpress.XtraReports.UI.XRLabel()
        Me.subImpuestos = New DevExpress.XtraReports.UI.XRSubreport()
        Me.SubBandaMensaje = New DevExpress.XtraReports.UI.SubBand()
        Me.lbMensajeLegal = New DevExpress.XtraReports.UI.XRRichText()
        Me.lbComentarioComprobante = New DevExpress.XtraReports.UI.XRRichText()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel6 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel5 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel4 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel31 = New DevExpress.XtraReports.UI.XRLabel()
        Me.idElaboro = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo2 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreProveedor = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBandCUFE = New DevExpress.XtraReports.UI.SubBand()
        Me.lbCufe = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetalleMovimientos = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Movimientos = New DevExpress.XtraReports.UI.DetailBand()
        Me.lbDetalleMovimiento = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cllProducto = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllReferencia = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllBodega = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllValorImp = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetalleComponentes = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.ComponentesPromocion = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCantidadComponente = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbComponentePromocion = New DevExpress.XtraReports.UI.XRLabel()
        Me.DocumentoInventarioConsulta = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.DetalleIndividualizado = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.DatosIndividualizado = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel53 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetalleSeriales = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Seriales = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel54 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader1 = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter1 = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.DetalleProdInd = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.DatosProdInd = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.CabProdInd = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.TituloProdInd = New DevExpress.XtraReports.UI.XRLabel()
        Me.PieProdInd = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.reportLote = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.EstiloGrey = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.EstiloWhite = New DevExpress.XtraReports.UI.XRControlStyle()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbMensajeLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbComentarioComprobante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 18.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 21.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable5, Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 367.0621!
        Me.ReportHeader.Name = "ReportHeader"
        Me.ReportHeader.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.subDatosOrden, Me.subComentario})
        '
        'XrTable5
        '
        Me.XrTable5.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrTable5.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrTable5.Dpi = 254.0!
        Me.XrTable5.LocationFloat = New DevExpress.Utils.PointFloat(0.0005818348!, 121.92!)
        Me.XrTable5.Name = "XrTable5"
        Me.XrTable5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable5.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.ResizeCellsEqually
        Me.XrTable5.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5})
        Me.XrTable5.SizeF = New System.Drawing.SizeF(1900.0!, 167.2253!)
        Me.XrTable5.StylePriority.UseBorders = False
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.XrTableCell25})
        Me.XrTableRow5.Dpi = 254.0!
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 2.2962963674950787R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.CanShrink = True
        Me.XrTableCell3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable6})
        Me.XrTableCell3.Dpi = 254.0!
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.TextFitMode = DevExpress.XtraReports.UI.TextFitMode.GrowOnly
        Me.XrTableCell3.Weight = 5.135011536375478R
        '
        'XrTable6
        '
        Me.XrTable6.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrTable6.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable6.Dpi = 254.0!
        Me.XrTable6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable6.LocationFloat = New DevExpress.Utils.PointFloat(6.784527!, 7.116516!)
        Me.XrTable6.Name = "XrTable6"
        Me.XrTable6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable6.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable6.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowCliente, Me.XrTableRow4, Me.rowDireccion, Me.rowTelefonos, Me.rowEmail})
        Me.XrTable6.SizeF = New System.Drawing.SizeF(1157.287!, 150.9894!)
        Me.XrTable6.StylePriority.UseBorders = False
        Me.XrTable6.StylePriority.UseFont = False
        '
        'rowCliente
        '
        Me.rowCliente.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell26, Me.XrTableCell27})
        Me.rowCliente.Dpi = 254.0!
        Me.rowCliente.Name = "rowCliente"
        Me.rowCliente.Weight = 1.0R
        '
        'XrTableCell26
        '
        Me.XrTableCell26.CanGrow = False
        Me.XrTableCell26.Dpi = 254.0!
        Me.XrTableCell26.Multiline = True
        Me.XrTableCell26.Name = "XrTableCell26"
        Me.XrTableCell26.StylePriority.UseTextAlignment = False
        Me.XrTableCell26.Text = "Cliente:"
        Me.XrTableCell26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell26.Weight = 0.68663910413370682R
        '
        'XrTableCell27
        '
        Me.XrTableCell27.CanGrow = False
        Me.XrTableCell27.Dpi = 254.0!
        Me.XrTableCell27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cliente].[NombreTerceroConIdentificacion]")})
        Me.XrTableCell27.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell27.Multiline = True
        Me.XrTableCell27.Name = "XrTableCell27"
        Me.XrTableCell27.StylePriority.UseFont = False
        Me.XrTableCell27.Text = "XrTableCell27"
        Me.XrTableCell27.Weight = 4.8142760240033661R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9, Me.XrTableCell11})
        Me.XrTableRow4.Dpi = 254.0!
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Dpi = 254.0!
        Me.XrTableCell9.Multiline = True
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.Text = "Estab:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell9.Weight = 0.68663910413370682R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Dpi = 254.0!
        Me.XrTableCell11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreEstabCalculado]")})
        Me.XrTableCell11.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell11.Multiline = True
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.StylePriority.UseFont = False
        Me.XrTableCell11.Text = "XrTableCell11"
        Me.XrTableCell11.Weight = 4.8142760240033661R
        '
        'rowDireccion
        '
        Me.rowDireccion.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell28, Me.XrTableCell29})
        Me.rowDireccion.Dpi = 254.0!
        Me.rowDireccion.Name = "rowDireccion"
        Me.rowDireccion.Weight = 1.0R
        '
        'XrTableCell28
        '
        Me.XrTableCell28.CanGrow = False
        Me.XrTableCell28.Dpi = 254.0!
        Me.XrTableCell28.Multiline = True
        Me.XrTableCell28.Name = "XrTableCell28"
        Me.XrTableCell28.StylePriority.UseTextAlignment = False
        Me.XrTableCell28.Text = "Dirección:"
        Me.XrTableCell28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell28.Weight = 0.6880396124924313R
        '
        'XrTableCell29
        '
        Me.XrTableCell29.CanGrow = False
        Me.XrTableCell29.Dpi = 254.0!
        Me.XrTableCell29.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DireccionTercero]")})
        Me.XrTableCell29.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell29.Multiline = True
        Me.XrTableCell29.Name = "XrTableCell29"
        Me.XrTableCell29.StylePriority.UseFont = False
        Me.XrTableCell29.Text = "XrTableCell29"
        Me.XrTableCell29.Weight = 4.8120230072335035R
        '
        'rowTelefonos
        '
        Me.rowTelefonos.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllTelefonos, Me.idCllTelefonos})
        Me.rowTelefonos.Dpi = 254.0!
        Me.rowTelefonos.Name = "rowTelefonos"
        Me.rowTelefonos.Weight = 1.0R
        '
        'lbCllTelefonos
        '
        Me.lbCllTelefonos.CanGrow = False
        Me.lbCllTelefonos.Dpi = 254.0!
        Me.lbCllTelefonos.Multiline = True
        Me.lbCllTelefonos.Name = "lbCllTelefonos"
        Me.lbCllTelefonos.StylePriority.UseTextAlignment = False
        Me.lbCllTelefonos.Text = "Telefonos:"
        Me.lbCllTelefonos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbCllTelefonos.Weight = 0.68663910413370682R
        '
        'idCllTelefonos
        '
        Me.idCllTelefonos.CanGrow = False
        Me.idCllTelefonos.Dpi = 254.0!
        Me.idCllTelefonos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TelefonosCliente]")})
        Me.idCllTelefonos.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.idCllTelefonos.Multiline = True
        Me.idCllTelefonos.Name = "idCllTelefonos"
        Me.idCllTelefonos.StylePriority.UseFont = False
        Me.idCllTelefonos.Text = "idCllTelefonos"
        Me.idCllTelefonos.Weight = 4.8142760240033661R
        '
        'rowEmail
        '
        Me.rowEmail.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllCorreo, Me.idCllEmail})
        Me.rowEmail.Dpi = 254.0!
        Me.rowEmail.Name = "rowEmail"
        Me.rowEmail.Weight = 1.0R
        '
        'lbCllCorreo
        '
        Me.lbCllCorreo.CanGrow = False
        Me.lbCllCorreo.Dpi = 254.0!
        Me.lbCllCorreo.Multiline = True
        Me.lbCllCorreo.Name = "lbCllCorreo"
        Me.lbCllCorreo.StylePriority.UseTextAlignment = False
        Me.lbCllCorreo.Text = "Correo:"
        Me.lbCllCorreo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbCllCorreo.Weight = 0.68663910413370682R
        '
        'idCllEmail
        '
        Me.idCllEmail.CanGrow = False
        Me.idCllEmail.Dpi = 254.0!
        Me.idCllEmail.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Email]")})
        Me.idCllEmail.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.idCllEmail.Multiline = True
        Me.idCllEmail.Name = "idCllEmail"
        Me.idCllEmail.StylePriority.UseFont = False
        Me.idCllEmail.Text = "idCllEmail"
        Me.idCllEmail.Weight = 4.8142760240033661R
        '
        'XrTableCell25
        '
        Me.XrTableCell25.CanShrink = True
        Me.XrTableCell25.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable7})
        Me.XrTableCell25.Dpi = 254.0!
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.TextFitMode = DevExpress.XtraReports.UI.TextFitMode.GrowOnly
        Me.XrTableCell25.Weight = 3.1718167446259569R
        '
        'XrTable7
        '
        Me.XrTable7.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable7.Dpi = 254.0!
        Me.XrTable7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable7.LocationFloat = New DevExpress.Utils.PointFloat(3.84436!, 7.116531!)
        Me.XrTable7.Name = "XrTable7"
        Me.XrTable7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable7.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable7.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow10, Me.XrTableRow11, Me.rowVendedor})
        Me.XrTable7.SizeF = New System.Drawing.SizeF(715.1222!, 90.5938!)
        Me.XrTable7.StylePriority.UseBorders = False
        Me.XrTable7.StylePriority.UseFont = False
        '
        'XrTableRow10
        '
        Me.XrTableRow10.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell30, Me.XrTableCell31})
        Me.XrTableRow10.Dpi = 254.0!
        Me.XrTableRow10.Name = "XrTableRow10"
        Me.XrTableRow10.Weight = 1.0R
        '
        'XrTableCell30
        '
        Me.XrTableCell30.Dpi = 254.0!
        Me.XrTableCell30.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ObjetoComprobante].[Titulo]")})
        Me.XrTableCell30.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell30.Multiline = True
        Me.XrTableCell30.Name = "XrTableCell30"
        Me.XrTableCell30.StylePriority.UseFont = False
        Me.XrTableCell30.Text = "XrTableCell30"
        Me.XrTableCell30.Weight = 1.5607886722943491R
        '
        'XrTableCell31
        '
        Me.XrTableCell31.Dpi = 254.0!
        Me.XrTableCell31.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FacturaNo]")})
        Me.XrTableCell31.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell31.Multiline = True
        Me.XrTableCell31.Name = "XrTableCell31"
        Me.XrTableCell31.StylePriority.UseFont = False
        Me.XrTableCell31.Text = "XrTableCell31"
        Me.XrTableCell31.Weight = 0.46508478589890192R
        '
        'XrTableRow11
        '
        Me.XrTableRow11.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell34, Me.XrTableCell35})
        Me.XrTableRow11.Dpi = 254.0!
        Me.XrTableRow11.Name = "XrTableRow11"
        Me.XrTableRow11.Weight = 1.0R
        '
        'XrTableCell34
        '
        Me.XrTableCell34.Dpi = 254.0!
        Me.XrTableCell34.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell34.Multiline = True
        Me.XrTableCell34.Name = "XrTableCell34"
        Me.XrTableCell34.StylePriority.UseFont = False
        Me.XrTableCell34.StylePriority.UseTextAlignment = False
        Me.XrTableCell34.Text = "Fecha Doc:"
        Me.XrTableCell34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell34.Weight = 0.47112504105405995R
        '
        'XrTableCell35
        '
        Me.XrTableCell35.Dpi = 254.0!
        Me.XrTableCell35.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "FormatString('{0:dd-MMMM-yyyy}',[FechaDocumento]) + ' ' + FormatString('{0:hh:mm:ss tt}',[F" &
            "echaSistema])")})
        Me.XrTableCell35.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell35.Multiline = True
        Me.XrTableCell35.Name = "XrTableCell35"
        Me.XrTableCell35.StylePriority.UseFont = False
        Me.XrTableCell35.Text = "XrTableCell35"
        Me.XrTableCell35.TextFormatString = "{0:dd - MMM - yyyy h:mm tt}"
        Me.XrTableCell35.Weight = 1.5547484171391912R
        '
        'rowVendedor
        '
        Me.rowVendedor.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllVendedor, Me.idCllVendedor})
        Me.rowVendedor.Dpi = 254.0!
        Me.rowVendedor.Name = "rowVendedor"
        Me.rowVendedor.Weight = 1.0R
        '
        'lbCllVendedor
        '
        Me.lbCllVendedor.Dpi = 254.0!
        Me.lbCllVendedor.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllVendedor.Multiline = True
        Me.lbCllVendedor.Name = "lbCllVendedor"
        Me.lbCllVendedor.StylePriority.UseFont = False
        Me.lbCllVendedor.StylePriority.UseTextAlignment = False
        Me.lbCllVendedor.Text = "Vendedor:"
        Me.lbCllVendedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbCllVendedor.Weight = 0.47112504105405995R
        '
        'idCllVendedor
        '
        Me.idCllVendedor.Dpi = 254.0!
        Me.idCllVendedor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreVendedor]")})
        Me.idCllVendedor.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.idCllVendedor.Multiline = True
        Me.idCllVendedor.Name = "idCllVendedor"
        Me.idCllVendedor.StylePriority.UseFont = False
        Me.idCllVendedor.Text = "idCllVendedor"
        Me.idCllVendedor.Weight = 1.5547484171391912R
        '
        'subHeader
        '
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(4.521042!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1895.479!, 121.92!)
        '
        'subDatosOrden
        '
        Me.subDatosOrden.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel25, Me.XrLabel23})
        Me.subDatosOrden.Dpi = 254.0!
        Me.subDatosOrden.HeightF = 30.00003!
        Me.subDatosOrden.Name = "subDatosOrden"
        Me.subDatosOrden.Visible = False
        '
        'XrLabel25
        '
        Me.XrLabel25.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrLabel25.Dpi = 254.0!
        Me.XrLabel25.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[OrdenDIAN]")})
        Me.XrLabel25.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel25.LocationFloat = New DevExpress.Utils.PointFloat(211.888!, 0.0!)
        Me.XrLabel25.Multiline = True
        Me.XrLabel25.Name = "XrLabel25"
        Me.XrLabel25.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel25.SizeF = New System.Drawing.SizeF(1688.112!, 30.00003!)
        Me.XrLabel25.StylePriority.UseFont = False
        Me.XrLabel25.StylePriority.UseTextAlignment = False
        Me.XrLabel25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel23
        '
        Me.XrLabel23.Dpi = 254.0!
        Me.XrLabel23.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(6.571798!, 0.0!)
        Me.XrLabel23.Name = "XrLabel23"
        Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel23.SizeF = New System.Drawing.SizeF(205.3162!, 30.0!)
        Me.XrLabel23.StylePriority.UseFont = False
        Me.XrLabel23.StylePriority.UseTextAlignment = False
        Me.XrLabel23.Text = "N. Orden:"
        Me.XrLabel23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'subComentario
        '
        Me.subComentario.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.idComentario, Me.XrLabel36})
        Me.subComentario.Dpi = 254.0!
        Me.subComentario.HeightF = 30.00003!
        Me.subComentario.Name = "subComentario"
        '
        'idComentario
        '
        Me.idComentario.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.idComentario.Dpi = 254.0!
        Me.idComentario.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Comentario]")})
        Me.idComentario.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.idComentario.LocationFloat = New DevExpress.Utils.PointFloat(211.888!, 0.0!)
        Me.idComentario.Multiline = True
        Me.idComentario.Name = "idComentario"
        Me.idComentario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idComentario.SizeF = New System.Drawing.SizeF(1688.112!, 30.00003!)
        Me.idComentario.StylePriority.UseFont = False
        Me.idComentario.StylePriority.UseTextAlignment = False
        Me.idComentario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel36
        '
        Me.XrLabel36.Dpi = 254.0!
        Me.XrLabel36.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(6.571788!, 0.0!)
        Me.XrLabel36.Name = "XrLabel36"
        Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel36.SizeF = New System.Drawing.SizeF(205.3162!, 30.0!)
        Me.XrLabel36.StylePriority.UseFont = False
        Me.XrLabel36.StylePriority.UseTextAlignment = False
        Me.XrLabel36.Text = "Comentario:"
        Me.XrLabel36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable3})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 41.52748!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrTable3
        '
        Me.XrTable3.BackColor = System.Drawing.Color.Black
        Me.XrTable3.Dpi = 254.0!
        Me.XrTable3.ForeColor = System.Drawing.Color.White
        Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable3.Name = "XrTable3"
        Me.XrTable3.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.XrTable3.SizeF = New System.Drawing.SizeF(1900.0!, 41.52748!)
        Me.XrTable3.StylePriority.UseBackColor = False
        Me.XrTable3.StylePriority.UseForeColor = False
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbTituloProducto, Me.lbTituloReferencia, Me.XrTableCell12, Me.XrTableCell13, Me.lbTituloBodega, Me.XrTableCell1, Me.XrTableCell15, Me.XrTableCell16, Me.XrTableCell17, Me.lbTituloValorImp, Me.XrTableCell19})
        Me.XrTableRow3.Dpi = 254.0!
        Me.XrTableRow3.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.StylePriority.UseFont = False
        Me.XrTableRow3.Weight = 1.2413994453626176R
        '
        'lbTituloProducto
        '
        Me.lbTituloProducto.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbTituloProducto.Dpi = 254.0!
        Me.lbTituloProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTituloProducto.Multiline = True
        Me.lbTituloProducto.Name = "lbTituloProducto"
        Me.lbTituloProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTituloProducto.StylePriority.UseBorders = False
        Me.lbTituloProducto.StylePriority.UseFont = False
        Me.lbTituloProducto.StylePriority.UsePadding = False
        Me.lbTituloProducto.StylePriority.UseTextAlignment = False
        Me.lbTituloProducto.Text = "Producto"
        Me.lbTituloProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbTituloProducto.Visible = False
        Me.lbTituloProducto.Weight = 164.80833932587572R
        '
        'lbTituloReferencia
        '
        Me.lbTituloReferencia.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbTituloReferencia.Dpi = 254.0!
        Me.lbTituloReferencia.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTituloReferencia.Multiline = True
        Me.lbTituloReferencia.Name = "lbTituloReferencia"
        Me.lbTituloReferencia.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTituloReferencia.StylePriority.UseBorders = False
        Me.lbTituloReferencia.StylePriority.UseFont = False
        Me.lbTituloReferencia.StylePriority.UsePadding = False
        Me.lbTituloReferencia.StylePriority.UseTextAlignment = False
        Me.lbTituloReferencia.Text = "Referencia"
        Me.lbTituloReferencia.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbTituloReferencia.Weight = 173.4229302406311R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell12.Dpi = 254.0!
        Me.XrTableCell12.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell12.StylePriority.UseBorders = False
        Me.XrTableCell12.StylePriority.UseFont = False
        Me.XrTableCell12.StylePriority.UsePadding = False
        Me.XrTableCell12.StylePriority.UseTextAlignment = False
        Me.XrTableCell12.Text = "Descripción de Producto"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell12.Weight = 1013.6012878510217R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell13.Dpi = 254.0!
        Me.XrTableCell13.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell13.Multiline = True
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell13.StylePriority.UseBorders = False
        Me.XrTableCell13.StylePriority.UseFont = False
        Me.XrTableCell13.StylePriority.UsePadding = False
        Me.XrTableCell13.StylePriority.UseTextAlignment = False
        Me.XrTableCell13.Text = "Present"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell13.Weight = 141.58958284198914R
        '
        'lbTituloBodega
        '
        Me.lbTituloBodega.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbTituloBodega.CanGrow = False
        Me.lbTituloBodega.Dpi = 254.0!
        Me.lbTituloBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTituloBodega.Multiline = True
        Me.lbTituloBodega.Name = "lbTituloBodega"
        Me.lbTituloBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTituloBodega.StylePriority.UseBorders = False
        Me.lbTituloBodega.StylePriority.UseFont = False
        Me.lbTituloBodega.StylePriority.UsePadding = False
        Me.lbTituloBodega.StylePriority.UseTextAlignment = False
        Me.lbTituloBodega.Text = "Bod"
        Me.lbTituloBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbTituloBodega.Weight = 79.253923008161137R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell1.Dpi = 254.0!
        Me.XrTableCell1.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell1.StylePriority.UseBorders = False
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Talla"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 99.7447509765625R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell15.Dpi = 254.0!
        Me.XrTableCell15.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell15.Multiline = True
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell15.StylePriority.UseBorders = False
        Me.XrTableCell15.StylePriority.UseFont = False
        Me.XrTableCell15.StylePriority.UsePadding = False
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        Me.XrTableCell15.Text = "Cant."
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell15.Weight = 99.7447509765625R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell16.Dpi = 254.0!
        Me.XrTableCell16.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell16.Multiline = True
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell16.StylePriority.UseBorders = False
        Me.XrTableCell16.StylePriority.UseFont = False
        Me.XrTableCell16.StylePriority.UsePadding = False
        Me.XrTableCell16.StylePriority.UseTextAlignment = False
        Me.XrTableCell16.Text = "Val. Unidad"
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell16.Weight = 182.4830322265625R
        '
        'XrTableCell17
        '
        Me.XrTableCell17.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell17.Dpi = 254.0!
        Me.XrTableCell17.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell17.Multiline = True
        Me.XrTableCell17.Name = "XrTableCell17"
        Me.XrTableCell17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell17.StylePriority.UseBorders = False
        Me.XrTableCell17.StylePriority.UseFont = False
        Me.XrTableCell17.StylePriority.UsePadding = False
        Me.XrTableCell17.StylePriority.UseTextAlignment = False
        Me.XrTableCell17.Text = "Iva%"
        Me.XrTableCell17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell17.Weight = 81.387939453125R
        '
        'lbTituloValorImp
        '
        Me.lbTituloValorImp.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbTituloValorImp.Dpi = 254.0!
        Me.lbTituloValorImp.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTituloValorImp.Multiline = True
        Me.lbTituloValorImp.Name = "lbTituloValorImp"
        Me.lbTituloValorImp.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTituloValorImp.StylePriority.UseBorders = False
        Me.lbTituloValorImp.StylePriority.UseFont = False
        Me.lbTituloValorImp.StylePriority.UsePadding = False
        Me.lbTituloValorImp.StylePriority.UseTextAlignment = False
        Me.lbTituloValorImp.Text = "Valor Imp."
        Me.lbTituloValorImp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbTituloValorImp.Weight = 143.18761032119053R
        '
        'XrTableCell19
        '
        Me.XrTableCell19.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell19.Dpi = 254.0!
        Me.XrTableCell19.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell19.Multiline = True
        Me.XrTableCell19.Name = "XrTableCell19"
        Me.XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell19.StylePriority.UseBorders = False
        Me.XrTableCell19.StylePriority.UseFont = False
        Me.XrTableCell19.StylePriority.UsePadding = False
        Me.XrTableCell19.StylePriority.UseTextAlignment = False
        Me.XrTableCell19.Text = "Valor Total"
        Me.XrTableCell19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell19.Weight = 179.38575086837085R
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 5.644444!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandaTotalItems, Me.SubBandaTotalesFormaPagos, Me.SubBandImpuestos, Me.SubBandaMensaje})
        '
        'XrLine1
        '
        Me.XrLine1.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1900.0!, 5.644444!)
        '
        'SubBandaTotalItems
        '
        Me.SubBandaTotalItems.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTotalItems})
        Me.SubBandaTotalItems.Dpi = 254.0!
        Me.SubBandaTotalItems.HeightF = 72.79276!
        Me.SubBandaTotalItems.Name = "SubBandaTotalItems"
        Me.SubBandaTotalItems.Visible = False
        '
        'lbTotalItems
        '
        Me.lbTotalItems.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbTotalItems.BackColor = System.Drawing.Color.Black
        Me.lbTotalItems.BorderColor = System.Drawing.Color.Black
        Me.lbTotalItems.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbTotalItems.Dpi = 254.0!
        Me.lbTotalItems.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalItems.ForeColor = System.Drawing.Color.White
        Me.lbTotalItems.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 6.618224!)
        Me.lbTotalItems.Name = "lbTotalItems"
        Me.lbTotalItems.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalItems.SizeF = New System.Drawing.SizeF(1900.0!, 58.22221!)
        Me.lbTotalItems.StylePriority.UseBackColor = False
        Me.lbTotalItems.StylePriority.UseBorderColor = False
        Me.lbTotalItems.StylePriority.UseBorders = False
        Me.lbTotalItems.StylePriority.UseFont = False
        Me.lbTotalItems.StylePriority.UseForeColor = False
        Me.lbTotalItems.StylePriority.UseTextAlignment = False
        Me.lbTotalItems.Text = "Total Items"
        Me.lbTotalItems.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'SubBandaTotalesFormaPagos
        '
        Me.SubBandaTotalesFormaPagos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1, Me.subFormasPago})
        Me.SubBandaTotalesFormaPagos.Dpi = 254.0!
        Me.SubBandaTotalesFormaPagos.HeightF = 177.2354!
        Me.SubBandaTotalesFormaPagos.Name = "SubBandaTotalesFormaPagos"
        '
        'XrTable1
        '
        Me.XrTable1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(1316.211!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowTotalDescuento, Me.rowSubTotal, Me.rowImpuestos, Me.XrTableRow15})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(583.7888!, 177.2354!)
        '
        'rowTotalDescuento
        '
        Me.rowTotalDescuento.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllTotalDescuento, Me.cllTotalDescuento})
        Me.rowTotalDescuento.Dpi = 254.0!
        Me.rowTotalDescuento.Name = "rowTotalDescuento"
        Me.rowTotalDescuento.Weight = 1.0R
        '
        'lbCllTotalDescuento
        '
        Me.lbCllTotalDescuento.Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Left
        Me.lbCllTotalDescuento.CanGrow = False
        Me.lbCllTotalDescuento.CanShrink = True
        Me.lbCllTotalDescuento.Dpi = 254.0!
        Me.lbCllTotalDescuento.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllTotalDescuento.Name = "lbCllTotalDescuento"
        Me.lbCllTotalDescuento.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbCllTotalDescuento.StylePriority.UseBorders = False
        Me.lbCllTotalDescuento.StylePriority.UseFont = False
        Me.lbCllTotalDescuento.StylePriority.UseTextAlignment = False
        Me.lbCllTotalDescuento.Text = "Descuento:"
        Me.lbCllTotalDescuento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllTotalDescuento.Weight = 0.92587587354207517R
        '
        'cllTotalDescuento
        '
        Me.cllTotalDescuento.BackColor = System.Drawing.Color.Gainsboro
        Me.cllTotalDescuento.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.cllTotalDescuento.CanGrow = False
        Me.cllTotalDescuento.CanShrink = True
        Me.cllTotalDescuento.Dpi = 254.0!
        Me.cllTotalDescuento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorDescuento])")})
        Me.cllTotalDescuento.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllTotalDescuento.Name = "cllTotalDescuento"
        Me.cllTotalDescuento.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.cllTotalDescuento.StylePriority.UseBackColor = False
        Me.cllTotalDescuento.StylePriority.UseBorders = False
        Me.cllTotalDescuento.StylePriority.UseFont = False
        Me.cllTotalDescuento.StylePriority.UseTextAlignment = False
        summary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllTotalDescuento.Summary = summary1
        Me.cllTotalDescuento.Text = "cllTotalDescuento"
        Me.cllTotalDescuento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllTotalDescuento.TextFormatString = "{0:#,##0.##}"
        Me.cllTotalDescuento.Weight = 1.0741241264579249R
        '
        'rowSubTotal
        '
        Me.rowSubTotal.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllSubTotal, Me.cllTotalSubTotal})
        Me.rowSubTotal.Dpi = 254.0!
        Me.rowSubTotal.Name = "rowSubTotal"
        Me.rowSubTotal.Weight = 1.0R
        '
        'lbCllSubTotal
        '
        Me.lbCllSubTotal.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.lbCllSubTotal.CanGrow = False
        Me.lbCllSubTotal.CanShrink = True
        Me.lbCllSubTotal.Dpi = 254.0!
        Me.lbCllSubTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllSubTotal.Name = "lbCllSubTotal"
        Me.lbCllSubTotal.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbCllSubTotal.StylePriority.UseBorders = False
        Me.lbCllSubTotal.StylePriority.UseFont = False
        Me.lbCllSubTotal.StylePriority.UseTextAlignment = False
        Me.lbCllSubTotal.Text = "Subtotal:"
        Me.lbCllSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllSubTotal.Weight = 0.92587587354207517R
        '
        'cllTotalSubTotal
        '
        Me.cllTotalSubTotal.BackColor = System.Drawing.Color.Gainsboro
        Me.cllTotalSubTotal.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cllTotalSubTotal.CanGrow = False
        Me.cllTotalSubTotal.CanShrink = True
        Me.cllTotalSubTotal.Dpi = 254.0!
        Me.cllTotalSubTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos.ValorVenta])")})
        Me.cllTotalSubTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllTotalSubTotal.Name = "cllTotalSubTotal"
        Me.cllTotalSubTotal.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.cllTotalSubTotal.StylePriority.UseBackColor = False
        Me.cllTotalSubTotal.StylePriority.UseBorders = False
        Me.cllTotalSubTotal.StylePriority.UseFont = False
        Me.cllTotalSubTotal.StylePriority.UseTextAlignment = False
        summary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllTotalSubTotal.Summary = summary2
        Me.cllTotalSubTotal.Text = "cllTotalSubTotal"
        Me.cllTotalSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllTotalSubTotal.TextFormatString = "{0:#,##0.##}"
        Me.cllTotalSubTotal.Weight = 1.0741241264579249R
        '
        'rowImpuestos
        '
        Me.rowImpuestos.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbTotalImpuestos, Me.cllTotalImpuestos})
        Me.rowImpuestos.Dpi = 254.0!
        Me.rowImpuestos.Name = "rowImpuestos"
        Me.rowImpuestos.Weight = 1.0R
        '
        'lbTotalImpuestos
        '
        Me.lbTotalImpuestos.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.lbTotalImpuestos.CanGrow = False
        Me.lbTotalImpuestos.CanShrink = True
        Me.lbTotalImpuestos.Dpi = 254.0!
        Me.lbTotalImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalImpuestos.Name = "lbTotalImpuestos"
        Me.lbTotalImpuestos.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbTotalImpuestos.StylePriority.UseBorders = False
        Me.lbTotalImpuestos.StylePriority.UseFont = False
        Me.lbTotalImpuestos.StylePriority.UseTextAlignment = False
        Me.lbTotalImpuestos.Text = "Impuestos:"
        Me.lbTotalImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbTotalImpuestos.Weight = 0.92587587354207517R
        '
        'cllTotalImpuestos
        '
        Me.cllTotalImpuestos.BackColor = System.Drawing.Color.Gainsboro
        Me.cllTotalImpuestos.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cllTotalImpuestos.CanGrow = False
        Me.cllTotalImpuestos.CanShrink = True
        Me.cllTotalImpuestos.Dpi = 254.0!
        Me.cllTotalImpuestos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos.ValorIva])")})
        Me.cllTotalImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllTotalImpuestos.Name = "cllTotalImpuestos"
        Me.cllTotalImpuestos.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.cllTotalImpuestos.StylePriority.UseBackColor = False
        Me.cllTotalImpuestos.StylePriority.UseBorders = False
        Me.cllTotalImpuestos.StylePriority.UseFont = False
        Me.cllTotalImpuestos.StylePriority.UseTextAlignment = False
        summary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllTotalImpuestos.Summary = summary3
        Me.cllTotalImpuestos.Text = "cllTotalImpuestos"
        Me.cllTotalImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllTotalImpuestos.TextFormatString = "{0:#,##0.##}"
        Me.cllTotalImpuestos.Weight = 1.0741241264579249R
        '
        'XrTableRow15
        '
        Me.XrTableRow15.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllTotalFactura, Me.lbTotalFactura})
        Me.XrTableRow15.Dpi = 254.0!
        Me.XrTableRow15.Name = "XrTableRow15"
        Me.XrTableRow15.Weight = 1.0R
        '
        'lbCllTotalFactura
        '
        Me.lbCllTotalFactura.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbCllTotalFactura.CanGrow = False
        Me.lbCllTotalFactura.CanShrink = True
        Me.lbCllTotalFactura.Dpi = 254.0!
        Me.lbCllTotalFactura.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllTotalFactura.Name = "lbCllTotalFactura"
        Me.lbCllTotalFactura.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbCllTotalFactura.StylePriority.UseBorders = False
        Me.lbCllTotalFactura.StylePriority.UseFont = False
        Me.lbCllTotalFactura.StylePriority.UseTextAlignment = False
        Me.lbCllTotalFactura.Text = "Total Factura:"
        Me.lbCllTotalFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllTotalFactura.Weight = 0.92587587354207517R
        '
        'lbTotalFactura
        '
        Me.lbTotalFactura.BackColor = System.Drawing.Color.Gainsboro
        Me.lbTotalFactura.Borders = CType((DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbTotalFactura.CanGrow = False
        Me.lbTotalFactura.CanShrink = True
        Me.lbTotalFactura.Dpi = 254.0!
        Me.lbTotalFactura.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorTotal])")})
        Me.lbTotalFactura.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalFactura.Name = "lbTotalFactura"
        Me.lbTotalFactura.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbTotalFactura.StylePriority.UseBackColor = False
        Me.lbTotalFactura.StylePriority.UseBorders = False
        Me.lbTotalFactura.StylePriority.UseFont = False
        Me.lbTotalFactura.StylePriority.UseTextAlignment = False
        summary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lbTotalFactura.Summary = summary4
        Me.lbTotalFactura.Text = "lbTotalFactura"
        Me.lbTotalFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbTotalFactura.TextFormatString = "{0:#,##0.##}"
        Me.lbTotalFactura.Weight = 1.0741241264579249R
        '
        'subFormasPago
        '
        Me.subFormasPago.CanShrink = True
        Me.subFormasPago.Dpi = 254.0!
        Me.subFormasPago.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFormasPago.Name = "subFormasPago"
        Me.subFormasPago.SizeF = New System.Drawing.SizeF(1160.0!, 46.92345!)
        '
        'SubBandImpuestos
        '
        Me.SubBandImpuestos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel51, Me.XrLabel52, Me.lbValorEnLetras, Me.subImpuestos})
        Me.SubBandImpuestos.Dpi = 254.0!
        Me.SubBandImpuestos.HeightF = 49.17965!
        Me.SubBandImpuestos.Name = "SubBandImpuestos"
        '
        'XrLabel51
        '
        Me.XrLabel51.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel51.Dpi = 254.0!
        Me.XrLabel51.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel51.LocationFloat = New DevExpress.Utils.PointFloat(4.521037!, 3.999969!)
        Me.XrLabel51.Name = "XrLabel51"
        Me.XrLabel51.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel51.SizeF = New System.Drawing.SizeF(138.7282!, 21.48753!)
        Me.XrLabel51.StylePriority.UseBorders = False
        Me.XrLabel51.StylePriority.UseFont = False
        Me.XrLabel51.StylePriority.UseTextAlignment = False
        Me.XrLabel51.Text = "Moneda:"
        Me.XrLabel51.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel52
        '
        Me.XrLabel52.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrLabel52.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel52.Dpi = 254.0!
        Me.XrLabel52.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'(' + [ObjetoMoneda].[Codigo] + ') ' + [ObjetoMoneda].[Divisa]")})
        Me.XrLabel52.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel52.LocationFloat = New DevExpress.Utils.PointFloat(143.2492!, 4.0!)
        Me.XrLabel52.Name = "XrLabel52"
        Me.XrLabel52.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel52.SizeF = New System.Drawing.SizeF(907.109!, 21.4875!)
        Me.XrLabel52.StylePriority.UseBorders = False
        Me.XrLabel52.StylePriority.UseFont = False
        Me.XrLabel52.StylePriority.UseTextAlignment = False
        Me.XrLabel52.Text = "Moneda:"
        Me.XrLabel52.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbValorEnLetras
        '
        Me.lbValorEnLetras.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbValorEnLetras.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorEnLetras.Dpi = 254.0!
        Me.lbValorEnLetras.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorEnLetras.LocationFloat = New DevExpress.Utils.PointFloat(7.982108!, 25.4875!)
        Me.lbValorEnLetras.Multiline = True
        Me.lbValorEnLetras.Name = "lbValorEnLetras"
        Me.lbValorEnLetras.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorEnLetras.SizeF = New System.Drawing.SizeF(1042.376!, 8.512461!)
        Me.lbValorEnLetras.StylePriority.UseBorders = False
        Me.lbValorEnLetras.StylePriority.UseFont = False
        Me.lbValorEnLetras.StylePriority.UseTextAlignment = False
        Me.lbValorEnLetras.Text = vbCrLf
        Me.lbValorEnLetras.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'subImpuestos
        '
        Me.subImpuestos.Dpi = 254.0!
        Me.subImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(1277.304!, 3.999917!)
        Me.subImpuestos.Name = "subImpuestos"
        Me.subImpuestos.ReportSource = New rptModeloFV002()
        Me.subImpuestos.SizeF = New System.Drawing.SizeF(622.6953!, 43.55855!)
        '
        'SubBandaMensaje
        '
        Me.SubBandaMensaje.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbMensajeLegal, Me.lbComentarioComprobante})
        Me.SubBandaMensaje.Dpi = 254.0!
        Me.SubBandaMensaje.HeightF = 10.00003!
        Me.SubBandaMensaje.Name = "SubBandaMensaje"
        '
        'lbMensajeLegal
        '
        Me.lbMensajeLegal.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbMensajeLegal.Dpi = 254.0!
        Me.lbMensajeLegal.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!)
        Me.lbMensajeLegal.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 0.0!)
        Me.lbMensajeLegal.Name = "lbMensajeLegal"
        Me.lbMensajeLegal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbMensajeLegal.SerializableRtfString = resources.GetString("lbMensajeLegal.SerializableRtfString")
        Me.lbMensajeLegal.SizeF = New System.Drawing.SizeF(1895.0!, 5.0!)
        Me.lbMensajeLegal.StylePriority.UseFont = False
        '
        'lbComentarioComprobante
        '
        Me.lbComentarioComprobante.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbComentarioComprobante.Dpi = 254.0!
        Me.lbComentarioComprobante.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!)
        Me.lbComentarioComprobante.LocationFloat = New DevExpress.Utils.PointFloat(0.0001318277!, 5.000025!)
        Me.lbComentarioComprobante.Name = "lbComentarioComprobante"
        Me.lbComentarioComprobante.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbComentarioComprobante.SerializableRtfString = resources.GetString("lbComentarioComprobante.SerializableRtfString")
        Me.lbComentarioComprobante.SizeF = New System.Drawing.SizeF(1888.46!, 5.0!)
        Me.lbComentarioComprobante.StylePriority.UseFont = False
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel12, Me.XrPanel6, Me.XrPanel5, Me.XrPanel4, Me.XrLabel2, Me.XrPageInfo2, Me.XrLabel17, Me.XrPageInfo1, Me.XrLabel22, Me.lbNombreProveedor})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 150.9353!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandCUFE})
        '
        'XrLabel12
        '
        Me.XrLabel12.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrLabel12.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel12.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel12.CanShrink = True
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(5.000003!, 120.9352!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(1895.0!, 30.00005!)
        Me.XrLabel12.StylePriority.UseBackColor = False
        Me.XrLabel12.StylePriority.UseBorders = False
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "SOFTWARE: Peldenix Sistemas Corporativos NIT: 900000000-1  PROVEEDOR TECNOLOGICO: Drameria SAS NIT: 900000000-2"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPanel6
        '
        Me.XrPanel6.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrPanel6.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel6.CanGrow = False
        Me.XrPanel6.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel34, Me.XrLabel33})
        Me.XrPanel6.Dpi = 254.0!
        Me.XrPanel6.LocationFloat = New DevExpress.Utils.PointFloat(695.8212!, 0.0!)
        Me.XrPanel6.Name = "XrPanel6"
        Me.XrPanel6.SizeF = New System.Drawing.SizeF(1204.179!, 90.93562!)
        Me.XrPanel6.StylePriority.UseBorders = False
        '
        'XrLabel34
        '
        Me.XrLabel34.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel34.Dpi = 254.0!
        Me.XrLabel34.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(784.6404!, 49.60815!)
        Me.XrLabel34.Name = "XrLabel34"
        Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel34.SizeF = New System.Drawing.SizeF(257.4866!, 29.99995!)
        Me.XrLabel34.StylePriority.UseBorders = False
        Me.XrLabel34.StylePriority.UseFont = False
        Me.XrLabel34.Text = "DE:"
        Me.XrLabel34.WordWrap = False
        '
        'XrLabel33
        '
        Me.XrLabel33.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel33.Dpi = 254.0!
        Me.XrLabel33.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(6.309875!, 49.60821!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(778.3306!, 29.99995!)
        Me.XrLabel33.StylePriority.UseBorders = False
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.Text = "Aceptada y Recibida (Firma y sello) C.C."
        Me.XrLabel33.WordWrap = False
        '
        'XrPanel5
        '
        Me.XrPanel5.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel5.CanGrow = False
        Me.XrPanel5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel32})
        Me.XrPanel5.Dpi = 254.0!
        Me.XrPanel5.LocationFloat = New DevExpress.Utils.PointFloat(420.4742!, 0.0!)
        Me.XrPanel5.Name = "XrPanel5"
        Me.XrPanel5.SizeF = New System.Drawing.SizeF(275.3471!, 90.93562!)
        Me.XrPanel5.StylePriority.UseBorders = False
        '
        'XrLabel32
        '
        Me.XrLabel32.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel32.Dpi = 254.0!
        Me.XrLabel32.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel32.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 49.6082!)
        Me.XrLabel32.Name = "XrLabel32"
        Me.XrLabel32.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel32.SizeF = New System.Drawing.SizeF(266.7921!, 29.99994!)
        Me.XrLabel32.StylePriority.UseBorders = False
        Me.XrLabel32.StylePriority.UseFont = False
        Me.XrLabel32.StylePriority.UseTextAlignment = False
        Me.XrLabel32.Text = "Revisó"
        Me.XrLabel32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel32.WordWrap = False
        '
        'XrPanel4
        '
        Me.XrPanel4.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel4.CanGrow = False
        Me.XrPanel4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel31, Me.idElaboro})
        Me.XrPanel4.Dpi = 254.0!
        Me.XrPanel4.LocationFloat = New DevExpress.Utils.PointFloat(2.785109!, 0.0!)
        Me.XrPanel4.Name = "XrPanel4"
        Me.XrPanel4.SizeF = New System.Drawing.SizeF(417.6891!, 90.93562!)
        Me.XrPanel4.StylePriority.UseBorders = False
        '
        'XrLabel31
        '
        Me.XrLabel31.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel31.Dpi = 254.0!
        Me.XrLabel31.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel31.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 49.60818!)
        Me.XrLabel31.Name = "XrLabel31"
        Me.XrLabel31.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel31.SizeF = New System.Drawing.SizeF(408.9627!, 30.0!)
        Me.XrLabel31.StylePriority.UseBorders = False
        Me.XrLabel31.StylePriority.UseFont = False
        Me.XrLabel31.StylePriority.UseTextAlignment = False
        Me.XrLabel31.Text = "Elaboró"
        Me.XrLabel31.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel31.WordWrap = False
        '
        'idElaboro
        '
        Me.idElaboro.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.idElaboro.Dpi = 254.0!
        Me.idElaboro.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Usuario]")})
        Me.idElaboro.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.idElaboro.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 4.0!)
        Me.idElaboro.Name = "idElaboro"
        Me.idElaboro.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idElaboro.SizeF = New System.Drawing.SizeF(408.9627!, 45.60821!)
        Me.idElaboro.StylePriority.UseBorders = False
        Me.idElaboro.StylePriority.UseFont = False
        Me.idElaboro.StylePriority.UseTextAlignment = False
        Me.idElaboro.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.idElaboro.WordWrap = False
        '
        'XrLabel2
        '
        Me.XrLabel2.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrLabel2.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel2.CanShrink = True
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ObjetoResolucionDIAN].[NombreResolucion]")})
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(4.521034!, 90.93568!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(1340.147!, 30.00005!)
        Me.XrLabel2.StylePriority.UseBackColor = False
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Autorización"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPageInfo2
        '
        Me.XrPageInfo2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo2.Dpi = 254.0!
        Me.XrPageInfo2.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo2.LocationFloat = New DevExpress.Utils.PointFloat(1817.979!, 90.93583!)
        Me.XrPageInfo2.Name = "XrPageInfo2"
        Me.XrPageInfo2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo2.PageInfo = DevExpress.XtraPrinting.PageInfo.Total
        Me.XrPageInfo2.SizeF = New System.Drawing.SizeF(82.021!, 30.00001!)
        Me.XrPageInfo2.StylePriority.UseFont = False
        Me.XrPageInfo2.StylePriority.UseTextAlignment = False
        Me.XrPageInfo2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel17
        '
        Me.XrLabel17.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1750.888!, 90.93581!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(67.09081!, 30.00002!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.Text = "de"
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo1.Dpi = 254.0!
        Me.XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1672.459!, 90.93572!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo1.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(78.42932!, 30.00011!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel22
        '
        Me.XrLabel22.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel22.Dpi = 254.0!
        Me.XrLabel22.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1598.92!, 90.93568!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(73.53784!, 30.00002!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.StylePriority.UseTextAlignment = False
        Me.XrLabel22.Text = "Pag:"
        Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lbNombreProveedor
        '
        Me.lbNombreProveedor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbNombreProveedor.AutoWidth = True
        Me.lbNombreProveedor.CanGrow = False
        Me.lbNombreProveedor.Dpi = 254.0!
        Me.lbNombreProveedor.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.lbNombreProveedor.LocationFloat = New DevExpress.Utils.PointFloat(1344.668!, 90.93551!)
        Me.lbNombreProveedor.Name = "lbNombreProveedor"
        Me.lbNombreProveedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreProveedor.SizeF = New System.Drawing.SizeF(254.2523!, 29.99999!)
        Me.lbNombreProveedor.StylePriority.UseFont = False
        Me.lbNombreProveedor.StylePriority.UseTextAlignment = False
        Me.lbNombreProveedor.Text = "PeldenixSQL - Facturación"
        Me.lbNombreProveedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'SubBandCUFE
        '
        Me.SubBandCUFE.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbCufe})
        Me.SubBandCUFE.Dpi = 254.0!
        Me.SubBandCUFE.HeightF = 23.7978!
        Me.SubBandCUFE.Name = "SubBandCUFE"
        '
        'lbCufe
        '
        Me.lbCufe.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbCufe.BackColor = System.Drawing.Color.Transparent
        Me.lbCufe.CanShrink = True
        Me.lbCufe.Dpi = 254.0!
        Me.lbCufe.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCufe.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lbCufe.Name = "lbCufe"
        Me.lbCufe.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCufe.SizeF = New System.Drawing.SizeF(1900.0!, 23.7978!)
        Me.lbCufe.StylePriority.UseBackColor = False
        Me.lbCufe.StylePriority.UseFont = False
        Me.lbCufe.StylePriority.UseTextAlignment = False
        Me.lbCufe.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'DetalleMovimientos
        '
        Me.DetalleMovimientos.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Movimientos, Me.DetalleComponentes, Me.DetalleIndividualizado, Me.DetalleSeriales, Me.DetalleProdInd, Me.reportLote})
        Me.DetalleMovimientos.DataMember = "Movimientos"
        Me.DetalleMovimientos.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleMovimientos.Dpi = 254.0!
        Me.DetalleMovimientos.FilterString = "[EsdePromocion] = False"
        Me.DetalleMovimientos.Level = 0
        Me.DetalleMovimientos.Name = "DetalleMovimientos"
        Me.DetalleMovimientos.Scripts.OnBeforePrint = "DetalleMovimientos_BeforePrint"
        '
        'Movimientos
        '
        Me.Movimientos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbDetalleMovimiento, Me.XrTable2})
        Me.Movimientos.Dpi = 254.0!
        Me.Movimientos.EvenStyleName = "EstiloWhite"
        Me.Movimientos.HeightF = 39.49261!
        Me.Movimientos.Name = "Movimientos"
        Me.Movimientos.OddStyleName = "EstiloGrey"
        Me.Movimientos.StyleName = "EstiloWhite"
        '
        'lbDetalleMovimiento
        '
        Me.lbDetalleMovimiento.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbDetalleMovimiento.CanShrink = True
        Me.lbDetalleMovimiento.Dpi = 254.0!
        Me.lbDetalleMovimiento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Detalle]")})
        Me.lbDetalleMovimiento.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!)
        Me.lbDetalleMovimiento.LocationFloat = New DevExpress.Utils.PointFloat(169.888!, 33.49258!)
        Me.lbDetalleMovimiento.Name = "lbDetalleMovimiento"
        Me.lbDetalleMovimiento.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbDetalleMovimiento.SizeF = New System.Drawing.SizeF(1730.112!, 6.000023!)
        Me.lbDetalleMovimiento.StylePriority.UseFont = False
        '
        'XrTable2
        '
        Me.XrTable2.Dpi = 254.0!
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 2.342638!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(1900.0!, 31.15!)
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cllProducto, Me.cllReferencia, Me.XrTableCell2, Me.XrTableCell4, Me.cllBodega, Me.XrTableCell5, Me.XrTableCell6, Me.XrTableCell7, Me.XrTableCell8, Me.cllValorImp, Me.XrTableCell10})
        Me.XrTableRow2.Dpi = 254.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 2.8220860216613968R
        '
        'cllProducto
        '
        Me.cllProducto.Dpi = 254.0!
        Me.cllProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Producto]")})
        Me.cllProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllProducto.Multiline = True
        Me.cllProducto.Name = "cllProducto"
        Me.cllProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.cllProducto.StylePriority.UseFont = False
        Me.cllProducto.StylePriority.UsePadding = False
        Me.cllProducto.Text = "cllProducto"
        Me.cllProducto.Visible = False
        Me.cllProducto.Weight = 174.70498302563553R
        '
        'cllReferencia
        '
        Me.cllReferencia.Dpi = 254.0!
        Me.cllReferencia.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ReferenciaTxt]")})
        Me.cllReferencia.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllReferencia.Multiline = True
        Me.cllReferencia.Name = "cllReferencia"
        Me.cllReferencia.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.cllReferencia.StylePriority.UseFont = False
        Me.cllReferencia.StylePriority.UsePadding = False
        Me.cllReferencia.Text = "cllReferencia"
        Me.cllReferencia.Weight = 183.83691158285342R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 254.0!
        Me.XrTableCell2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreProducto]")})
        Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.Text = "XrTableCell4"
        Me.XrTableCell2.Weight = 1077.2066690987845R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Dpi = 254.0!
        Me.XrTableCell4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Presenta]")})
        Me.XrTableCell4.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell4.Multiline = True
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "XrTableCell6"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell4.Weight = 147.35291263455549R
        '
        'cllBodega
        '
        Me.cllBodega.Dpi = 254.0!
        Me.cllBodega.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Bodega]")})
        Me.cllBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllBodega.Multiline = True
        Me.cllBodega.Name = "cllBodega"
        Me.cllBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.cllBodega.StylePriority.UseFont = False
        Me.cllBodega.StylePriority.UsePadding = False
        Me.cllBodega.StylePriority.UseTextAlignment = False
        Me.cllBodega.Text = "cllBodega"
        Me.cllBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.cllBodega.Weight = 87.199427030700115R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Dpi = 254.0!
        Me.XrTableCell5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Talla]")})
        Me.XrTableCell5.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell5.Multiline = True
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UsePadding = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell5.Weight = 105.93642975833869R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Dpi = 254.0!
        Me.XrTableCell6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cantidad]")})
        Me.XrTableCell6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell6.Multiline = True
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.StylePriority.UsePadding = False
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "XrTableCell7"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell6.TextFormatString = "{0:#,##0.##}"
        Me.XrTableCell6.Weight = 105.93642975833869R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Dpi = 254.0!
        Me.XrTableCell7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValUnidad]")})
        Me.XrTableCell7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell7.Multiline = True
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell7.StylePriority.UseFont = False
        Me.XrTableCell7.StylePriority.UsePadding = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "cllValUnidad"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell7.TextFormatString = "{0:#,##0.##}"
        Me.XrTableCell7.Weight = 193.81049834622124R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Dpi = 254.0!
        Me.XrTableCell8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TipoIva]")})
        Me.XrTableCell8.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell8.Multiline = True
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "cllPorcIva"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell8.TextFormatString = "{0:#,##0.##}"
        Me.XrTableCell8.Weight = 86.440155105887155R
        '
        'cllValorImp
        '
        Me.cllValorImp.Dpi = 254.0!
        Me.cllValorImp.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorIva]")})
        Me.cllValorImp.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllValorImp.Multiline = True
        Me.cllValorImp.Name = "cllValorImp"
        Me.cllValorImp.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.cllValorImp.StylePriority.UseFont = False
        Me.cllValorImp.StylePriority.UsePadding = False
        Me.cllValorImp.StylePriority.UseTextAlignment = False
        Me.cllValorImp.Text = "cllValorImp"
        Me.cllValorImp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cllValorImp.TextFormatString = "{0:#,##0.##}"
        Me.cllValorImp.Weight = 152.07606041542144R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Dpi = 254.0!
        Me.XrTableCell10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorTotal]")})
        Me.XrTableCell10.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell10.Multiline = True
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell10.StylePriority.UseFont = False
        Me.XrTableCell10.StylePriority.UsePadding = False
        Me.XrTableCell10.StylePriority.UseTextAlignment = False
        Me.XrTableCell10.Text = "cllValorTotal"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell10.TextFormatString = "{0:#,##0.##}"
        Me.XrTableCell10.Weight = 190.52150987461255R
        '
        'DetalleComponentes
        '
        Me.DetalleComponentes.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.ComponentesPromocion})
        Me.DetalleComponentes.DataMember = "Movimientos.ListaComponentes"
        Me.DetalleComponentes.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleComponentes.Dpi = 254.0!
        Me.DetalleComponentes.Level = 0
        Me.DetalleComponentes.Name = "DetalleComponentes"
        Me.DetalleComponentes.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'ComponentesPromocion
        '
        Me.ComponentesPromocion.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.lbCantidadComponente, Me.lbComponentePromocion})
        Me.ComponentesPromocion.Dpi = 254.0!
        Me.ComponentesPromocion.HeightF = 33.77505!
        Me.ComponentesPromocion.HierarchyPrintOptions.Indent = 50.8!
        Me.ComponentesPromocion.Name = "ComponentesPromocion"
        '
        'XrLabel1
        '
        Me.XrLabel1.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Iif(IsNullOrEmpty([Referencia]),[Producto] ,[Referencia] )" & Global.Microsoft.VisualBasic.ChrW(10))})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(92.79877!, 3.775039!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(239.5828!, 30.00001!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lbCantidadComponente
        '
        Me.lbCantidadComponente.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.lbCantidadComponente.Dpi = 254.0!
        Me.lbCantidadComponente.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadPresentacion]")})
        Me.lbCantidadComponente.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbCantidadComponente.LocationFloat = New DevExpress.Utils.PointFloat(332.3816!, 3.775039!)
        Me.lbCantidadComponente.Name = "lbCantidadComponente"
        Me.lbCantidadComponente.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCantidadComponente.SizeF = New System.Drawing.SizeF(116.0114!, 30.0!)
        Me.lbCantidadComponente.StylePriority.UseFont = False
        '
        'lbComponentePromocion
        '
        Me.lbComponentePromocion.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbComponentePromocion.Dpi = 254.0!
        Me.lbComponentePromocion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreProducto]")})
        Me.lbComponentePromocion.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbComponentePromocion.LocationFloat = New DevExpress.Utils.PointFloat(448.393!, 3.775039!)
        Me.lbComponentePromocion.Name = "lbComponentePromocion"
        Me.lbComponentePromocion.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbComponentePromocion.SizeF = New System.Drawing.SizeF(1451.607!, 30.00001!)
        Me.lbComponentePromocion.StylePriority.UseFont = False
        '
        'DocumentoInventarioConsulta
        '
        Me.DocumentoInventarioConsulta.DataSource = GetType(ZalvaBex.DocumentoInventarioConsulta)
        Me.DocumentoInventarioConsulta.Name = "DocumentoInventarioConsulta"
        '
        'DetalleIndividualizado
        '
        Me.DetalleIndividualizado.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.DatosIndividualizado})
        Me.DetalleIndividualizado.DataMember = "Movimientos.DatosIndividualizado.ListaDatos"
        Me.DetalleIndividualizado.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleIndividualizado.Dpi = 254.0!
        Me.DetalleIndividualizado.Level = 1
        Me.DetalleIndividualizado.Name = "DetalleIndividualizado"
        Me.DetalleIndividualizado.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'DatosIndividualizado
        '
        Me.DatosIndividualizado.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel53, Me.XrLabel27, Me.XrLabel24})
        Me.DatosIndividualizado.Dpi = 254.0!
        Me.DatosIndividualizado.HeightF = 34.96909!
        Me.DatosIndividualizado.HierarchyPrintOptions.Indent = 50.8!
        Me.DatosIndividualizado.MultiColumn.ColumnCount = 2
        Me.DatosIndividualizado.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.DatosIndividualizado.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.DatosIndividualizado.Name = "DatosIndividualizado"
        '
        'XrLabel53
        '
        Me.XrLabel53.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel53.AutoWidth = True
        Me.XrLabel53.Dpi = 254.0!
        Me.XrLabel53.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.XrLabel53.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel53.LocationFloat = New DevExpress.Utils.PointFloat(391.7295!, 0.0!)
        Me.XrLabel53.Name = "XrLabel53"
        Me.XrLabel53.SizeF = New System.Drawing.SizeF(558.2705!, 30.0!)
        Me.XrLabel53.StylePriority.UseFont = False
        Me.XrLabel53.WordWrap = False
        '
        'XrLabel27
        '
        Me.XrLabel27.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel27.AutoWidth = True
        Me.XrLabel27.Dpi = 254.0!
        Me.XrLabel27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreCampo]")})
        Me.XrLabel27.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(108.9531!, 0.0!)
        Me.XrLabel27.Name = "XrLabel27"
        Me.XrLabel27.SizeF = New System.Drawing.SizeF(282.7764!, 30.0!)
        Me.XrLabel27.StylePriority.UseFont = False
        Me.XrLabel27.StylePriority.UseTextAlignment = False
        Me.XrLabel27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel27.WordWrap = False
        '
        'XrLabel24
        '
        Me.XrLabel24.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel24.AutoWidth = True
        Me.XrLabel24.Dpi = 254.0!
        Me.XrLabel24.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CodigoCampo]")})
        Me.XrLabel24.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(13.29878!, 0.0!)
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(91.15668!, 30.0!)
        Me.XrLabel24.StylePriority.UseFont = False
        Me.XrLabel24.WordWrap = False
        '
        'DetalleSeriales
        '
        Me.DetalleSeriales.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Seriales, Me.ReportHeader1, Me.ReportFooter1})
        Me.DetalleSeriales.DataMember = "Movimientos.ListaSeriales"
        Me.DetalleSeriales.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleSeriales.Dpi = 254.0!
        Me.DetalleSeriales.Level = 2
        Me.DetalleSeriales.Name = "DetalleSeriales"
        Me.DetalleSeriales.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'Seriales
        '
        Me.Seriales.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel54})
        Me.Seriales.Dpi = 254.0!
        Me.Seriales.HeightF = 33.33183!
        Me.Seriales.HierarchyPrintOptions.Indent = 50.8!
        Me.Seriales.MultiColumn.ColumnCount = 8
        Me.Seriales.MultiColumn.ColumnSpacing = 5.0!
        Me.Seriales.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.Seriales.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Seriales.Name = "Seriales"
        '
        'XrLabel54
        '
        Me.XrLabel54.CanShrink = True
        Me.XrLabel54.Dpi = 254.0!
        Me.XrLabel54.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Serial]")})
        Me.XrLabel54.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel54.LocationFloat = New DevExpress.Utils.PointFloat(4.521022!, 3.00014!)
        Me.XrLabel54.Multiline = True
        Me.XrLabel54.Name = "XrLabel54"
        Me.XrLabel54.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel54.SizeF = New System.Drawing.SizeF(228.604!, 27.43402!)
        Me.XrLabel54.StylePriority.UseFont = False
        Me.XrLabel54.StylePriority.UseTextAlignment = False
        Me.XrLabel54.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel7})
        Me.ReportHeader1.Dpi = 254.0!
        Me.ReportHeader1.HeightF = 30.0!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'XrLabel7
        '
        Me.XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(6.785108!, 0.0!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(482.3235!, 30.0!)
        Me.XrLabel7.StylePriority.UseBorders = False
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Lista de Seriales del Producto"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel7.WordWrap = False
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine2})
        Me.ReportFooter1.Dpi = 254.0!
        Me.ReportFooter1.HeightF = 14.0458!
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'XrLine2
        '
        Me.XrLine2.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(2.785105!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1897.215!, 10.5834!)
        '
        'DetalleProdInd
        '
        Me.DetalleProdInd.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.DatosProdInd, Me.CabProdInd, Me.PieProdInd})
        Me.DetalleProdInd.DataMember = "Movimientos.DatosProdIndividualizado.ListadeDatosIND"
        Me.DetalleProdInd.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleProdInd.Dpi = 254.0!
        Me.DetalleProdInd.Level = 3
        Me.DetalleProdInd.Name = "DetalleProdInd"
        Me.DetalleProdInd.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'DatosProdInd
        '
        Me.DatosProdInd.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel8, Me.XrLabel9, Me.XrLabel10})
        Me.DatosProdInd.Dpi = 254.0!
        Me.DatosProdInd.HeightF = 38.03385!
        Me.DatosProdInd.HierarchyPrintOptions.Indent = 50.8!
        Me.DatosProdInd.MultiColumn.ColumnCount = 3
        Me.DatosProdInd.MultiColumn.ColumnSpacing = 5.0!
        Me.DatosProdInd.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.DatosProdInd.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.DatosProdInd.Name = "DatosProdInd"
        '
        'XrLabel8
        '
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Campo]")})
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(9.880939!, 0.0!)
        Me.XrLabel8.Multiline = True
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(251.281!, 33.55025!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "XrLabel1"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel9
        '
        Me.XrLabel9.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(308.305!, 0.0!)
        Me.XrLabel9.Multiline = True
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(321.695!, 33.55025!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.Text = "XrLabel3"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel10
        '
        Me.XrLabel10.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(265.1993!, 0.0!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(35.05295!, 33.55025!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = ":"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'CabProdInd
        '
        Me.CabProdInd.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.TituloProdInd})
        Me.CabProdInd.Dpi = 254.0!
        Me.CabProdInd.HeightF = 36.28654!
        Me.CabProdInd.Name = "CabProdInd"
        '
        'TituloProdInd
        '
        Me.TituloProdInd.BackColor = System.Drawing.Color.Transparent
        Me.TituloProdInd.Dpi = 254.0!
        Me.TituloProdInd.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.TituloProdInd.ForeColor = System.Drawing.Color.Black
        Me.TituloProdInd.LocationFloat = New DevExpress.Utils.PointFloat(7.982085!, 0.0!)
        Me.TituloProdInd.Multiline = True
        Me.TituloProdInd.Name = "TituloProdInd"
        Me.TituloProdInd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TituloProdInd.SizeF = New System.Drawing.SizeF(481.1265!, 33.55025!)
        Me.TituloProdInd.StylePriority.UseBackColor = False
        Me.TituloProdInd.StylePriority.UseFont = False
        Me.TituloProdInd.StylePriority.UseForeColor = False
        Me.TituloProdInd.StylePriority.UseTextAlignment = False
        Me.TituloProdInd.Text = "Datos del Producto Individualizado"
        Me.TituloProdInd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'PieProdInd
        '
        Me.PieProdInd.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3})
        Me.PieProdInd.Dpi = 254.0!
        Me.PieProdInd.HeightF = 10.5834!
        Me.PieProdInd.Name = "PieProdInd"
        '
        'XrLine3
        '
        Me.XrLine3.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(7.982125!, 0.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(1892.018!, 10.5834!)
        '
        'reportLote
        '
        Me.reportLote.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel5, Me.XrLabel6, Me.XrLabel11})
        Me.reportLote.Dpi = 254.0!
        Me.reportLote.HeightF = 33.55025!
        Me.reportLote.Name = "reportLote"
        '
        'XrLabel3
        '
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(6.571798!, 0.0!)
        Me.XrLabel3.Multiline = True
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(78.60557!, 33.55025!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Lote:"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Lote]")})
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(85.17737!, 0.0!)
        Me.XrLabel5.Multiline = True
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(215.0749!, 33.55025!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Lote:"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel6
        '
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(321.3802!, 0.0!)
        Me.XrLabel6.Multiline = True
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(167.7284!, 33.55025!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Vencimiento:"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel11
        '
        Me.XrLabel11.Dpi = 254.0!
        Me.XrLabel11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaVence]")})
        Me.XrLabel11.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(489.1086!, 0.0!)
        Me.XrLabel11.Multiline = True
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(215.0749!, 33.55025!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.Text = "Lote:"
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel11.TextFormatString = "{0:d/MM/yyyy}"
        '
        'EstiloGrey
        '
        Me.EstiloGrey.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.EstiloGrey.Name = "EstiloGrey"
        Me.EstiloGrey.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        '
        'EstiloWhite
        '
        Me.EstiloWhite.Name = "EstiloWhite"
        Me.EstiloWhite.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        '
        'rptFacturaDeVentas16
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.PageFooter, Me.DetalleMovimientos})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.DocumentoInventarioConsulta})
        Me.DataSource = Me.DocumentoInventarioConsulta
        Me.Dpi = 254.0!
        Me.Margins = New DevExpress.Drawing.DXMargins(0.0!, 0.0!, 18.0!, 21.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 1900
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 1.0!
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.EstiloGrey, Me.EstiloWhite})
        Me.Version = "21.1"
        Me.Watermark.Font = New DevExpress.Drawing.DXFont("Arial", 90.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Watermark.ForeColor = System.Drawing.Color.Silver
        Me.Watermark.Text = " A N U L A D O "
        Me.Watermark.TextTransparency = 162
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbMensajeLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbComentarioComprobante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
