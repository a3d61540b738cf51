<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptFacturaDeVentas
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTA: el Diseñador de componentes requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de componentes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrTable5 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTable6 = New DevExpress.XtraReports.UI.XRTable()
        rowCliente = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        rowDireccion = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell28 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell()
        rowTelefonos = New DevExpress.XtraReports.UI.XRTableRow()
        lbCllTelefonos = New DevExpress.XtraReports.UI.XRTableCell()
        idCllTelefonos = New DevExpress.XtraReports.UI.XRTableCell()
        rowEmail = New DevExpress.XtraReports.UI.XRTableRow()
        lbCllCorreo = New DevExpress.XtraReports.UI.XRTableCell()
        idCllEmail = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTable7 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow10 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell30 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell31 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow11 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell34 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell35 = New DevExpress.XtraReports.UI.XRTableCell()
        rowVendedor = New DevExpress.XtraReports.UI.XRTableRow()
        lbCllVendedor = New DevExpress.XtraReports.UI.XRTableCell()
        idCllVendedor = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        lbFechaOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        lbFechaDocOrigen = New DevExpress.XtraReports.UI.XRTableCell()
        subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        subDatosOrden = New DevExpress.XtraReports.UI.SubBand()
        XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        subComentario = New DevExpress.XtraReports.UI.SubBand()
        idComentario = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        XrPanel1 = New DevExpress.XtraReports.UI.XRPanel()
        XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        lbCllItem = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllBodega = New DevExpress.XtraReports.UI.XRTableCell()
        lbTituloCellProducto = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllReferencia = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllTalla = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllTituloValUnidad = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllPorcDesc = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllSubTotalMov = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllPorcIva = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllValorImp = New DevExpress.XtraReports.UI.XRTableCell()
        lbCllValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        SubBandaTotalItems = New DevExpress.XtraReports.UI.SubBand()
        lbTotalItems = New DevExpress.XtraReports.UI.XRLabel()
        SubBandaTotalesFormaPagos = New DevExpress.XtraReports.UI.SubBand()
        subCargosDeducciones = New DevExpress.XtraReports.UI.XRSubreport()
        XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        rowValorBruto = New DevExpress.XtraReports.UI.XRTableRow()
        lbCllValorBruto = New DevExpress.XtraReports.UI.XRTableCell()
        cllValorBruto = New DevExpress.XtraReports.UI.XRTableCell()
        rowDescuentos = New DevExpress.XtraReports.UI.XRTableRow()
        lbCllTotalDescuento = New DevExpress.XtraReports.UI.XRTableCell()
        cllTotalDescuento = New DevExpress.XtraReports.UI.XRTableCell()
        rowSubTotal = New DevExpress.XtraReports.UI.XRTableRow()
        lbCllSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        cllTotalSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        rowImpuestos = New DevExpress.XtraReports.UI.XRTableRow()
        lbTotalImpuestos = New DevExpress.XtraReports.UI.XRTableCell()
        cllTotalImpuestos = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow15 = New DevExpress.XtraReports.UI.XRTableRow()
        lbCllTotalFactura = New DevExpress.XtraReports.UI.XRTableCell()
        lbTotalFactura = New DevExpress.XtraReports.UI.XRTableCell()
        subFormasPago = New DevExpress.XtraReports.UI.XRSubreport()
        SubBandImpuestos = New DevExpress.XtraReports.UI.SubBand()
        XrLabel51 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel52 = New DevExpress.XtraReports.UI.XRLabel()
        lbValorEnLetras = New DevExpress.XtraReports.UI.XRLabel()
        subImpuestos = New DevExpress.XtraReports.UI.XRSubreport()
        SubBandaMensaje = New DevExpress.XtraReports.UI.SubBand()
        lbMensajeLegal = New DevExpress.XtraReports.UI.XRRichText()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        SubBandComentPiePagina = New DevExpress.XtraReports.UI.SubBand()
        lbComentarioComprobante = New DevExpress.XtraReports.UI.XRRichText()
        SubBandaPrincipal = New DevExpress.XtraReports.UI.SubBand()
        XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        lbNombreProveedor = New DevExpress.XtraReports.UI.XRLabel()
        XrPanel5 = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
        XrPanel4 = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel31 = New DevExpress.XtraReports.UI.XRLabel()
        idElaboro = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo2 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        XrPanel6 = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        SubBandCUFE = New DevExpress.XtraReports.UI.SubBand()
        lbCufe = New DevExpress.XtraReports.UI.XRLabel()
        DetalleMovimientos = New DevExpress.XtraReports.UI.DetailReportBand()
        Movimientos = New DevExpress.XtraReports.UI.DetailBand()
        XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        CllItem = New DevExpress.XtraReports.UI.XRTableCell()
        cllBodega = New DevExpress.XtraReports.UI.XRTableCell()
        cllCodProducto = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        CllTalla = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        cllValUnidad = New DevExpress.XtraReports.UI.XRTableCell()
        cllPocDesc = New DevExpress.XtraReports.UI.XRTableCell()
        cllSubtotal = New DevExpress.XtraReports.UI.XRTableCell()
        cllPorcIva = New DevExpress.XtraReports.UI.XRTableCell()
        cllValorImp = New DevExpress.XtraReports.UI.XRTableCell()
        cllValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        lbDetalleMovimiento = New DevExpress.XtraReports.UI.XRLabel()
        reportLote = New DevExpress.XtraReports.UI.SubBand()
        XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        DetalleComponentes = New DevExpress.XtraReports.UI.DetailReportBand()
        ComponentesPromocion = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        lbCantidadComponente = New DevExpress.XtraReports.UI.XRLabel()
        lbComponentePromocion = New DevExpress.XtraReports.UI.XRLabel()
        EncabezadoComponentes = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        DocumentoInventarioConsulta = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(components)
        DetalleIndividualizado = New DevExpress.XtraReports.UI.DetailReportBand()
        DatosIndividualizado = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel53 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
        DetalleSeriales = New DevExpress.XtraReports.UI.DetailReportBand()
        Seriales = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel54 = New DevExpress.XtraReports.UI.XRLabel()
        ReportHeader1 = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        ReportFooter1 = New DevExpress.XtraReports.UI.ReportFooterBand()
        XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        DetalleProdInd = New DevExpress.XtraReports.UI.DetailReportBand()
        DatosProdInd = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        CabProdInd = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        SecuencialProdIND = New DevExpress.XtraReports.UI.XRLabel()
        TituloProdInd = New DevExpress.XtraReports.UI.XRLabel()
        PieProdInd = New DevExpress.XtraReports.UI.ReportFooterBand()
        XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        CType(XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(lbMensajeLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(lbComentarioComprobante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 2.325082!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 16.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.Font = New DevExpress.Drawing.DXFont("Times New Roman", 7.0!)
        Me.BottomMargin.HeightF = 18.61611!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.BottomMargin.StylePriority.UseFont = False
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable5, Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.Expanded = False
        Me.ReportHeader.HeightF = 333.7289!
        Me.ReportHeader.Name = "ReportHeader"
        Me.ReportHeader.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.subDatosOrden, Me.subComentario})
        '
        'XrTable5
        '
        Me.XrTable5.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrTable5.AnchorVertical = CType((DevExpress.XtraReports.UI.VerticalAnchorStyles.Top Or DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom), DevExpress.XtraReports.UI.VerticalAnchorStyles)
        Me.XrTable5.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable5.Dpi = 254.0!
        Me.XrTable5.LocationFloat = New DevExpress.Utils.PointFloat(0.0005892166!, 121.92!)
        Me.XrTable5.Name = "XrTable5"
        Me.XrTable5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable5.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.ResizeCellsEqually
        Me.XrTable5.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5})
        Me.XrTable5.SizeF = New System.Drawing.SizeF(1754.0!, 186.809!)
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
        Me.XrTableCell3.CanGrow = False
        Me.XrTableCell3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable6})
        Me.XrTableCell3.Dpi = 254.0!
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.TextFitMode = DevExpress.XtraReports.UI.TextFitMode.GrowOnly
        Me.XrTableCell3.Weight = 5.135011536375478R
        '
        'XrTable6
        '
        Me.XrTable6.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrTable6.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom
        Me.XrTable6.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable6.Dpi = 254.0!
        Me.XrTable6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable6.LocationFloat = New DevExpress.Utils.PointFloat(6.784538!, 7.116516!)
        Me.XrTable6.Name = "XrTable6"
        Me.XrTable6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable6.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable6.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowCliente, Me.XrTableRow6, Me.rowDireccion, Me.rowTelefonos, Me.rowEmail})
        Me.XrTable6.SizeF = New System.Drawing.SizeF(1047.843!, 171.3186!)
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
        Me.XrTableCell26.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell26.Multiline = True
        Me.XrTableCell26.Name = "XrTableCell26"
        Me.XrTableCell26.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell26.StylePriority.UseFont = False
        Me.XrTableCell26.StylePriority.UsePadding = False
        Me.XrTableCell26.StylePriority.UseTextAlignment = False
        Me.XrTableCell26.Text = "Cliente:"
        Me.XrTableCell26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell26.Weight = 0.6866391041337068R
        '
        'XrTableCell27
        '
        Me.XrTableCell27.CanGrow = False
        Me.XrTableCell27.Dpi = 254.0!
        Me.XrTableCell27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cliente].[NombreTerceroConIdentificacion]")})
        Me.XrTableCell27.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell27.Multiline = True
        Me.XrTableCell27.Name = "XrTableCell27"
        Me.XrTableCell27.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell27.StylePriority.UseFont = False
        Me.XrTableCell27.StylePriority.UsePadding = False
        Me.XrTableCell27.StylePriority.UseTextAlignment = False
        Me.XrTableCell27.Text = "XrTableCell27"
        Me.XrTableCell27.Weight = 4.752482148371046R
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell9})
        Me.XrTableRow6.Dpi = 254.0!
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.CanGrow = False
        Me.XrTableCell1.Dpi = 254.0!
        Me.XrTableCell1.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Estab:"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell1.Weight = 0.6866391041337068R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.CanGrow = False
        Me.XrTableCell9.Dpi = 254.0!
        Me.XrTableCell9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreEstabCalculado]")})
        Me.XrTableCell9.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell9.Multiline = True
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrTableCell9.StylePriority.UseFont = False
        Me.XrTableCell9.StylePriority.UsePadding = False
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.Text = "XrTableCell9"
        Me.XrTableCell9.Weight = 4.752482148371046R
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
        Me.XrTableCell28.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell28.Multiline = True
        Me.XrTableCell28.Name = "XrTableCell28"
        Me.XrTableCell28.StylePriority.UseFont = False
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
        Me.XrTableCell29.Weight = 4.7502387081529935R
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
        Me.lbCllTelefonos.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllTelefonos.Multiline = True
        Me.lbCllTelefonos.Name = "lbCllTelefonos"
        Me.lbCllTelefonos.StylePriority.UseFont = False
        Me.lbCllTelefonos.StylePriority.UseTextAlignment = False
        Me.lbCllTelefonos.Text = "Telefonos:"
        Me.lbCllTelefonos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbCllTelefonos.Weight = 0.6866391041337068R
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
        Me.idCllTelefonos.Weight = 4.752482148371046R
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
        Me.lbCllCorreo.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllCorreo.Multiline = True
        Me.lbCllCorreo.Name = "lbCllCorreo"
        Me.lbCllCorreo.StylePriority.UseFont = False
        Me.lbCllCorreo.StylePriority.UseTextAlignment = False
        Me.lbCllCorreo.Text = "Correo:"
        Me.lbCllCorreo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbCllCorreo.Weight = 0.6866391041337068R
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
        Me.idCllEmail.Weight = 4.752482148371046R
        '
        'XrTableCell25
        '
        Me.XrTableCell25.CanGrow = False
        Me.XrTableCell25.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable7})
        Me.XrTableCell25.Dpi = 254.0!
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.TextFitMode = DevExpress.XtraReports.UI.TextFitMode.GrowOnly
        Me.XrTableCell25.Weight = 3.207508629255674R
        '
        'XrTable7
        '
        Me.XrTable7.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrTable7.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable7.Dpi = 254.0!
        Me.XrTable7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable7.LocationFloat = New DevExpress.Utils.PointFloat(3.84436!, 7.116531!)
        Me.XrTable7.Name = "XrTable7"
        Me.XrTable7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable7.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable7.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow10, Me.XrTableRow11, Me.rowVendedor, Me.XrTableRow4})
        Me.XrTable7.SizeF = New System.Drawing.SizeF(650.6038!, 137.0549!)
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
        Me.XrTableCell30.Weight = 1.4592383485378713R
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
        Me.XrTableCell31.Weight = 0.5407616514621287R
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
        Me.XrTableCell35.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "FormatString('{0:dd-MMMM-yyyy}',[FechaDocumento]) + ' ' + FormatString('{0:hh:mm:ss tt" &
                        "}',[FechaSistema])")})
        Me.XrTableCell35.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell35.Multiline = True
        Me.XrTableCell35.Name = "XrTableCell35"
        Me.XrTableCell35.StylePriority.UseFont = False
        Me.XrTableCell35.Text = "XrTableCell35"
        Me.XrTableCell35.TextFormatString = "{0:dd-MMMM-yyyy}"
        Me.XrTableCell35.Weight = 1.52887495894594R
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
        Me.idCllVendedor.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.idCllVendedor.Multiline = True
        Me.idCllVendedor.Name = "idCllVendedor"
        Me.idCllVendedor.StylePriority.UseFont = False
        Me.idCllVendedor.Text = "idCllVendedor"
        Me.idCllVendedor.Weight = 1.52887495894594R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbFechaOrigen, Me.lbFechaDocOrigen})
        Me.XrTableRow4.Dpi = 254.0!
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'lbFechaOrigen
        '
        Me.lbFechaOrigen.Dpi = 254.0!
        Me.lbFechaOrigen.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbFechaOrigen.Multiline = True
        Me.lbFechaOrigen.Name = "lbFechaOrigen"
        Me.lbFechaOrigen.StylePriority.UseFont = False
        Me.lbFechaOrigen.StylePriority.UseTextAlignment = False
        Me.lbFechaOrigen.Text = "Fecha Origen:"
        Me.lbFechaOrigen.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbFechaOrigen.Visible = False
        Me.lbFechaOrigen.Weight = 0.47112504105405995R
        '
        'lbFechaDocOrigen
        '
        Me.lbFechaDocOrigen.Dpi = 254.0!
        Me.lbFechaDocOrigen.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaDocumento]")})
        Me.lbFechaDocOrigen.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbFechaDocOrigen.Multiline = True
        Me.lbFechaDocOrigen.Name = "lbFechaDocOrigen"
        Me.lbFechaDocOrigen.StylePriority.UseFont = False
        Me.lbFechaDocOrigen.TextFormatString = "{0:dd - MMM - yyyy}"
        Me.lbFechaDocOrigen.Visible = False
        Me.lbFechaDocOrigen.Weight = 1.52887495894594R
        '
        'subHeader
        '
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1900.001!, 121.92!)
        '
        'subDatosOrden
        '
        Me.subDatosOrden.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel25, Me.XrLabel23})
        Me.subDatosOrden.Dpi = 254.0!
        Me.subDatosOrden.Expanded = False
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
        Me.XrLabel25.SizeF = New System.Drawing.SizeF(1542.112!, 30.00003!)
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
        Me.subComentario.Expanded = False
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
        Me.idComentario.SizeF = New System.Drawing.SizeF(1542.112!, 30.00003!)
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
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel1})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 46.81913!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrPanel1
        '
        Me.XrPanel1.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrPanel1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable3})
        Me.XrPanel1.Dpi = 254.0!
        Me.XrPanel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrPanel1.Name = "XrPanel1"
        Me.XrPanel1.SizeF = New System.Drawing.SizeF(1754.0!, 46.81913!)
        Me.XrPanel1.StylePriority.UseBorders = False
        '
        'XrTable3
        '
        Me.XrTable3.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrTable3.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable3.Dpi = 254.0!
        Me.XrTable3.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(3.307297!, 3.012574!)
        Me.XrTable3.Name = "XrTable3"
        Me.XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable3.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()

    End Sub

End Class
