Partial Class rptFacturaDeVentas18
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTA: el Diseñador de informes necesita el siguiente procedimiento.
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SummaryItem1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim SummaryItem2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim SummaryItem3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptFacturaDeVentas18))
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.subComentario = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.idComentario = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        Me.subDatosCliente = New DevExpress.XtraReports.UI.SubBand()
        Me.XrTable5 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable6 = New DevExpress.XtraReports.UI.XRTable()
        Me.rowCliente = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowDireccion = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell28 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowTelefonos = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbCllTelefonos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.idCllTelefonos = New DevExpress.XtraReports.UI.XRTableCell()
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
        Me.subDatosOrden = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbTituloCellProducto = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbCllReferencia = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbCllTituloValUnidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbCllSubTotalMov = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbCllPorcIva = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbCllValorImp = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbCllValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetalleMovimientos = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail1 = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.cllCodProducto = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllValUnidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllPocDesc = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllSubtotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllPorcIva = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllValorImp = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cllValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetalleComponentes = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.ComponentesPromocion = New DevExpress.XtraReports.UI.DetailBand()
        Me.lbCantidadComponente = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbComponentePromocion = New DevExpress.XtraReports.UI.XRLabel()
        Me.DocumentoInventarioConsulta = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.DetalleIndividualizado = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.DatosIndividualizado = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel53 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetalleSeriales = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Seriales = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel54 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail2 = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.lbTerminal = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbUsuario = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel1 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreProveedor = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo2 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrPanel4 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel31 = New DevExpress.XtraReports.UI.XRLabel()
        Me.idElaboro = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel5 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel6 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBandCUFE = New DevExpress.XtraReports.UI.SubBand()
        Me.lbCufe = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.SubBandaTotalesFormaPagos = New DevExpress.XtraReports.UI.SubBand()
        Me.subCargosDeducciones = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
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
        Me.lbComentarioComprobante = New DevExpress.XtraReports.UI.XRRichText()
        Me.lbMensajeLegal = New DevExpress.XtraReports.UI.XRRichText()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbComentarioComprobante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbMensajeLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 18.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 21.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 121.92!
        Me.ReportHeader.Name = "ReportHeader"
        Me.ReportHeader.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.subComentario, Me.subDatosCliente, Me.subDatosOrden})
        '
        'subHeader
        '
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1900.0!, 121.92!)
        '
        'subComentario
        '
        Me.subComentario.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.idComentario, Me.XrLabel36})
        Me.subComentario.Dpi = 254.0!
        Me.subComentario.HeightF = 36.27049!
        Me.subComentario.Name = "subComentario"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.9787233!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1900.0!, 5.291686!)
        '
        'idComentario
        '
        Me.idComentario.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.idComentario.Dpi = 254.0!
        Me.idComentario.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Comentario]")})
        Me.idComentario.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.idComentario.LocationFloat = New DevExpress.Utils.PointFloat(211.888!, 6.27046!)
        Me.idComentario.Multiline = True
        Me.idComentario.Name = "idComentario"
        Me.idComentario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idComentario.SizeF = New System.Drawing.SizeF(1688.111!, 30.00003!)
        Me.idComentario.StylePriority.UseFont = False
        Me.idComentario.StylePriority.UseTextAlignment = False
        Me.idComentario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel36
        '
        Me.XrLabel36.Dpi = 254.0!
        Me.XrLabel36.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(6.571788!, 6.270451!)
        Me.XrLabel36.Name = "XrLabel36"
        Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel36.SizeF = New System.Drawing.SizeF(205.3162!, 30.0!)
        Me.XrLabel36.StylePriority.UseFont = False
        Me.XrLabel36.StylePriority.UseTextAlignment = False
        Me.XrLabel36.Text = "Comentario:"
        Me.XrLabel36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'subDatosCliente
        '
        Me.subDatosCliente.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable5})
        Me.subDatosCliente.Dpi = 254.0!
        Me.subDatosCliente.HeightF = 140.1148!
        Me.subDatosCliente.Name = "subDatosCliente"
        '
        'XrTable5
        '
        Me.XrTable5.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrTable5.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable5.Dpi = 254.0!
        Me.XrTable5.LocationFloat = New DevExpress.Utils.PointFloat(0.0005753039!, 0.0!)
        Me.XrTable5.Name = "XrTable5"
        Me.XrTable5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable5.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.ResizeCellsEqually
        Me.XrTable5.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5})
        Me.XrTable5.SizeF = New System.Drawing.SizeF(1900.0!, 135.0657!)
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
        Me.XrTable6.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrTable6.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable6.Dpi = 254.0!
        Me.XrTable6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable6.LocationFloat = New DevExpress.Utils.PointFloat(6.784527!, 7.116516!)
        Me.XrTable6.Name = "XrTable6"
        Me.XrTable6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable6.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable6.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowCliente, Me.XrTableRow4, Me.rowDireccion, Me.rowTelefonos})
        Me.XrTable6.SizeF = New System.Drawing.SizeF(1152.42!, 120.7915!)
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
        Me.XrTableCell26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell26.Weight = 0.6866391041337068R
        '
        'XrTableCell27
        '
        Me.XrTableCell27.CanGrow = False
        Me.XrTableCell27.Dpi = 254.0!
        Me.XrTableCell27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cliente].[NombreTerceroConIdentificacion]")})
        Me.XrTableCell27.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrTableCell27.Multiline = True
        Me.XrTableCell27.Name = "XrTableCell27"
        Me.XrTableCell27.StylePriority.UseFont = False
        Me.XrTableCell27.Text = "XrTableCell27"
        Me.XrTableCell27.Weight = 4.815391204438476R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2})
        Me.XrTableRow4.Dpi = 254.0!
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Dpi = 254.0!
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Estab:"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell1.Weight = 0.6866391041337068R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 254.0!
        Me.XrTableCell2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreEstabCalculado]")})
        Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrTableCell2.Multiline = True
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.Text = "XrTableCell2"
        Me.XrTableCell2.Weight = 4.815391204438476R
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
        Me.XrTableCell28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell28.Weight = 0.6880396124924313R
        '
        'XrTableCell29
        '
        Me.XrTableCell29.CanGrow = False
        Me.XrTableCell29.Dpi = 254.0!
        Me.XrTableCell29.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DireccionTercero]")})
        Me.XrTableCell29.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrTableCell29.Multiline = True
        Me.XrTableCell29.Name = "XrTableCell29"
        Me.XrTableCell29.StylePriority.UseFont = False
        Me.XrTableCell29.Text = "XrTableCell29"
        Me.XrTableCell29.Weight = 4.813138014842697R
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
        Me.lbCllTelefonos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllTelefonos.Weight = 0.6866391041337068R
        '
        'idCllTelefonos
        '
        Me.idCllTelefonos.CanGrow = False
        Me.idCllTelefonos.Dpi = 254.0!
        Me.idCllTelefonos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TelefonosCliente]")})
        Me.idCllTelefonos.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.idCllTelefonos.Multiline = True
        Me.idCllTelefonos.Name = "idCllTelefonos"
        Me.idCllTelefonos.StylePriority.UseFont = False
        Me.idCllTelefonos.Text = "idCllTelefonos"
        Me.idCllTelefonos.Weight = 4.815391204438477R
        '
        'XrTableCell25
        '
        Me.XrTableCell25.CanShrink = True
        Me.XrTableCell25.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable7})
        Me.XrTableCell25.Dpi = 254.0!
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.TextFitMode = DevExpress.XtraReports.UI.TextFitMode.GrowOnly
        Me.XrTableCell25.Weight = 3.207508629255674R
        '
        'XrTable7
        '
        Me.XrTable7.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable7.Dpi = 254.0!
        Me.XrTable7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable7.LocationFloat = New DevExpress.Utils.PointFloat(3.844238!, 7.116652!)
        Me.XrTable7.Name = "XrTable7"
        Me.XrTable7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable7.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable7.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow10, Me.XrTableRow11, Me.rowVendedor})
        Me.XrTable7.SizeF = New System.Drawing.SizeF(701.6625!, 90.5938!)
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
        Me.XrTableCell30.Multiline = True
        Me.XrTableCell30.Name = "XrTableCell30"
        Me.XrTableCell30.Text = "XrTableCell30"
        Me.XrTableCell30.Weight = 1.0535761849857719R
        '
        'XrTableCell31
        '
        Me.XrTableCell31.Dpi = 254.0!
        Me.XrTableCell31.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FacturaNo]")})
        Me.XrTableCell31.Multiline = True
        Me.XrTableCell31.Name = "XrTableCell31"
        Me.XrTableCell31.Text = "XrTableCell31"
        Me.XrTableCell31.Weight = 0.9107243444977623R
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
        Me.XrTableCell34.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrTableCell34.Multiline = True
        Me.XrTableCell34.Name = "XrTableCell34"
        Me.XrTableCell34.StylePriority.UseFont = False
        Me.XrTableCell34.StylePriority.UseTextAlignment = False
        Me.XrTableCell34.Text = "Fecha Doc:"
        Me.XrTableCell34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell34.Weight = 0.47112504105405995R
        '
        'XrTableCell35
        '
        Me.XrTableCell35.Dpi = 254.0!
        Me.XrTableCell35.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "FormatString('{0:dd-MMMM-yyyy}',[FechaDocumento]) + ' ' + FormatString('{0:hh:mm:ss tt}',[" & _
                            "FechaSistema])")})
        Me.XrTableCell35.Multiline = True
        Me.XrTableCell35.Name = "XrTableCell35"
        Me.XrTableCell35.Text = "XrTableCell35"
        Me.XrTableCell35.TextFormatString = "{0:dd - MMM - yyyy h:mm tt}"
        Me.XrTableCell35.Weight = 1.4931754884294741R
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
        Me.lbCllVendedor.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbCllVendedor.Multiline = True
        Me.lbCllVendedor.Name = "lbCllVendedor"
        Me.lbCllVendedor.StylePriority.UseFont = False
        Me.lbCllVendedor.StylePriority.UseTextAlignment = False
        Me.lbCllVendedor.Text = "Vendedor:"
        Me.lbCllVendedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllVendedor.Weight = 0.47112504105405995R
        '
        'idCllVendedor
        '
        Me.idCllVendedor.Dpi = 254.0!
        Me.idCllVendedor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreVendedor]")})
        Me.idCllVendedor.Multiline = True
        Me.idCllVendedor.Name = "idCllVendedor"
        Me.idCllVendedor.Text = "idCllVendedor"
        Me.idCllVendedor.Weight = 1.4931754884294741R
        '
        'subDatosOrden
        '
        Me.subDatosOrden.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel23, Me.XrLabel25})
        Me.subDatosOrden.Dpi = 254.0!
        Me.subDatosOrden.HeightF = 30.00003!
        Me.subDatosOrden.Name = "subDatosOrden"
        Me.subDatosOrden.Visible = False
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
        Me.XrLabel23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel25
        '
        Me.XrLabel25.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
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
        Me.XrLabel25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'PageHeader
        '
        Me.PageHeader.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable3})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 66.5638!
        Me.PageHeader.Name = "PageHeader"
        Me.PageHeader.StylePriority.UseBorders = False
        '
        'XrTable3
        '
        Me.XrTable3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrTable3.BackColor = System.Drawing.Color.Gainsboro
        Me.XrTable3.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable3.Dpi = 254.0!
        Me.XrTable3.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable3.Name = "XrTable3"
        Me.XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable3.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.XrTable3.SizeF = New System.Drawing.SizeF(1899.999!, 66.56379!)
        Me.XrTable3.StylePriority.UseBackColor = False
        Me.XrTable3.StylePriority.UseBorders = False
        Me.XrTable3.StylePriority.UseFont = False
        Me.XrTable3.StylePriority.UseTextAlignment = False
        Me.XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbTituloCellProducto, Me.XrTableCell14, Me.lbCllReferencia, Me.XrTableCell16, Me.XrTableCell18, Me.lbCllTituloValUnidad, Me.lbCllSubTotalMov, Me.lbCllPorcIva, Me.lbCllValorImp, Me.lbCllValorTotal})
        Me.XrTableRow3.Dpi = 254.0!
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'lbTituloCellProducto
        '
        Me.lbTituloCellProducto.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbTituloCellProducto.Dpi = 254.0!
        Me.lbTituloCellProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTituloCellProducto.Multiline = True
        Me.lbTituloCellProducto.Name = "lbTituloCellProducto"
        Me.lbTituloCellProducto.StylePriority.UseBorders = False
        Me.lbTituloCellProducto.StylePriority.UseFont = False
        Me.lbTituloCellProducto.Text = "Referencia"
        Me.lbTituloCellProducto.Weight = 1.238779729688977R
        Me.lbTituloCellProducto.WordWrap = False
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell14.Dpi = 254.0!
        Me.XrTableCell14.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell14.Multiline = True
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.StylePriority.UseBorders = False
        Me.XrTableCell14.StylePriority.UseFont = False
        Me.XrTableCell14.Text = "Descripción de Producto"
        Me.XrTableCell14.Weight = 3.632124756687613R
        '
        'lbCllReferencia
        '
        Me.lbCllReferencia.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbCllReferencia.Dpi = 254.0!
        Me.lbCllReferencia.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllReferencia.Multiline = True
        Me.lbCllReferencia.Name = "lbCllReferencia"
        Me.lbCllReferencia.StylePriority.UseBorders = False
        Me.lbCllReferencia.StylePriority.UseFont = False
        Me.lbCllReferencia.StylePriority.UseTextAlignment = False
        Me.lbCllReferencia.Text = "Bod"
        Me.lbCllReferencia.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbCllReferencia.Weight = 0.4663662473544649R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell16.Dpi = 254.0!
        Me.XrTableCell16.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell16.Multiline = True
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.StylePriority.UseBorders = False
        Me.XrTableCell16.StylePriority.UseFont = False
        Me.XrTableCell16.StylePriority.UseTextAlignment = False
        Me.XrTableCell16.Text = "Unid."
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell16.Weight = 0.6062859887316888R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell18.Dpi = 254.0!
        Me.XrTableCell18.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell18.Multiline = True
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.StylePriority.UseBorders = False
        Me.XrTableCell18.StylePriority.UseFont = False
        Me.XrTableCell18.StylePriority.UseTextAlignment = False
        Me.XrTableCell18.Text = "Cant."
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell18.Weight = 0.477188441241725R
        '
        'lbCllTituloValUnidad
        '
        Me.lbCllTituloValUnidad.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbCllTituloValUnidad.Dpi = 254.0!
        Me.lbCllTituloValUnidad.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllTituloValUnidad.Multiline = True
        Me.lbCllTituloValUnidad.Name = "lbCllTituloValUnidad"
        Me.lbCllTituloValUnidad.StylePriority.UseBorders = False
        Me.lbCllTituloValUnidad.StylePriority.UseFont = False
        Me.lbCllTituloValUnidad.StylePriority.UseTextAlignment = False
        Me.lbCllTituloValUnidad.Text = "Val. Unidad"
        Me.lbCllTituloValUnidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllTituloValUnidad.Weight = 1.0259853131527479R
        '
        'lbCllSubTotalMov
        '
        Me.lbCllSubTotalMov.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbCllSubTotalMov.Dpi = 254.0!
        Me.lbCllSubTotalMov.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllSubTotalMov.Multiline = True
        Me.lbCllSubTotalMov.Name = "lbCllSubTotalMov"
        Me.lbCllSubTotalMov.StylePriority.UseBorders = False
        Me.lbCllSubTotalMov.StylePriority.UseFont = False
        Me.lbCllSubTotalMov.StylePriority.UseTextAlignment = False
        Me.lbCllSubTotalMov.Text = "SubTotal"
        Me.lbCllSubTotalMov.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllSubTotalMov.Weight = 0.9379333147104246R
        '
        'lbCllPorcIva
        '
        Me.lbCllPorcIva.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbCllPorcIva.Dpi = 254.0!
        Me.lbCllPorcIva.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllPorcIva.Multiline = True
        Me.lbCllPorcIva.Name = "lbCllPorcIva"
        Me.lbCllPorcIva.StylePriority.UseBorders = False
        Me.lbCllPorcIva.StylePriority.UseFont = False
        Me.lbCllPorcIva.StylePriority.UseTextAlignment = False
        Me.lbCllPorcIva.Text = "Iva%"
        Me.lbCllPorcIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbCllPorcIva.Weight = 0.6336057743859325R
        '
        'lbCllValorImp
        '
        Me.lbCllValorImp.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbCllValorImp.Dpi = 254.0!
        Me.lbCllValorImp.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllValorImp.Multiline = True
        Me.lbCllValorImp.Name = "lbCllValorImp"
        Me.lbCllValorImp.StylePriority.UseBorders = False
        Me.lbCllValorImp.StylePriority.UseFont = False
        Me.lbCllValorImp.StylePriority.UseTextAlignment = False
        Me.lbCllValorImp.Text = "Valor Imp."
        Me.lbCllValorImp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllValorImp.Weight = 0.9379262649879143R
        '
        'lbCllValorTotal
        '
        Me.lbCllValorTotal.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbCllValorTotal.Dpi = 254.0!
        Me.lbCllValorTotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllValorTotal.Multiline = True
        Me.lbCllValorTotal.Name = "lbCllValorTotal"
        Me.lbCllValorTotal.StylePriority.UseBorders = False
        Me.lbCllValorTotal.StylePriority.UseFont = False
        Me.lbCllValorTotal.StylePriority.UseTextAlignment = False
        Me.lbCllValorTotal.Text = "Valor Total"
        Me.lbCllValorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllValorTotal.Weight = 0.9379258513648971R
        '
        'DetalleMovimientos
        '
        Me.DetalleMovimientos.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail1, Me.DetalleComponentes, Me.DetalleIndividualizado, Me.DetalleSeriales, Me.DetailReport})
        Me.DetalleMovimientos.DataMember = "Movimientos"
        Me.DetalleMovimientos.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleMovimientos.Dpi = 254.0!
        Me.DetalleMovimientos.Level = 0
        Me.DetalleMovimientos.Name = "DetalleMovimientos"
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2})
        Me.Detail1.Dpi = 254.0!
        Me.Detail1.HeightF = 66.56!
        Me.Detail1.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail1.Name = "Detail1"
        '
        'XrTable2
        '
        Me.XrTable2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrTable2.Dpi = 254.0!
        Me.XrTable2.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable2.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(1899.999!, 66.55999!)
        Me.XrTable2.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.cllCodProducto, Me.XrTableCell4, Me.XrTableCell6, Me.XrTableCell7, Me.cllValUnidad, Me.cllPocDesc, Me.cllSubtotal, Me.cllPorcIva, Me.cllValorImp, Me.cllValorTotal})
        Me.XrTableRow2.Dpi = 254.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'cllCodProducto
        '
        Me.cllCodProducto.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cllCodProducto.Dpi = 254.0!
        Me.cllCodProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DatosProducto].[Referencia]")})
        Me.cllCodProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllCodProducto.Multiline = True
        Me.cllCodProducto.Name = "cllCodProducto"
        Me.cllCodProducto.StylePriority.UseBorders = False
        Me.cllCodProducto.StylePriority.UseFont = False
        Me.cllCodProducto.StylePriority.UseTextAlignment = False
        Me.cllCodProducto.Text = "cllCodProducto"
        Me.cllCodProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.cllCodProducto.Weight = 1.9270111489842925R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell4.Dpi = 254.0!
        Me.XrTableCell4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreProducto]")})
        Me.XrTableCell4.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseBorders = False
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "XrTableCell4"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell4.Weight = 5.650015355171028R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell6.Dpi = 254.0!
        Me.XrTableCell6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Bodega]")})
        Me.XrTableCell6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell6.Multiline = True
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseBorders = False
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "XrTableCell6"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell6.Weight = 0.7254694866444632R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell7.Dpi = 254.0!
        Me.XrTableCell7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Presenta]")})
        Me.XrTableCell7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell7.Multiline = True
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.StylePriority.UseBorders = False
        Me.XrTableCell7.StylePriority.UseFont = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "XrTableCell7"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell7.Weight = 0.9431195799382311R
        '
        'cllValUnidad
        '
        Me.cllValUnidad.BackColor = System.Drawing.Color.Gainsboro
        Me.cllValUnidad.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cllValUnidad.Dpi = 254.0!
        Me.cllValUnidad.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cantidad]")})
        Me.cllValUnidad.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllValUnidad.Multiline = True
        Me.cllValUnidad.Name = "cllValUnidad"
        Me.cllValUnidad.StylePriority.UseBackColor = False
        Me.cllValUnidad.StylePriority.UseBorders = False
        Me.cllValUnidad.StylePriority.UseFont = False
        Me.cllValUnidad.StylePriority.UseTextAlignment = False
        Me.cllValUnidad.Text = "cllValUnidad"
        Me.cllValUnidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cllValUnidad.TextFormatString = "{0:#,##0.##}"
        Me.cllValUnidad.Weight = 0.7422992744164613R
        '
        'cllPocDesc
        '
        Me.cllPocDesc.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cllPocDesc.Dpi = 254.0!
        Me.cllPocDesc.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValUnidad]")})
        Me.cllPocDesc.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllPocDesc.Multiline = True
        Me.cllPocDesc.Name = "cllPocDesc"
        Me.cllPocDesc.StylePriority.UseBorders = False
        Me.cllPocDesc.StylePriority.UseFont = False
        Me.cllPocDesc.StylePriority.UseTextAlignment = False
        Me.cllPocDesc.Text = "cllPocDesc"
        Me.cllPocDesc.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllPocDesc.TextFormatString = "{0:#,##0.##}"
        Me.cllPocDesc.Weight = 1.5959910507669988R
        '
        'cllSubtotal
        '
        Me.cllSubtotal.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cllSubtotal.Dpi = 254.0!
        Me.cllSubtotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorVenta]")})
        Me.cllSubtotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllSubtotal.Multiline = True
        Me.cllSubtotal.Name = "cllSubtotal"
        Me.cllSubtotal.StylePriority.UseBorders = False
        Me.cllSubtotal.StylePriority.UseFont = False
        Me.cllSubtotal.StylePriority.UseTextAlignment = False
        Me.cllSubtotal.Text = "cllSubtotal"
        Me.cllSubtotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllSubtotal.TextFormatString = "{0:#,##0.##}"
        Me.cllSubtotal.Weight = 1.4590185797993724R
        '
        'cllPorcIva
        '
        Me.cllPorcIva.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cllPorcIva.Dpi = 254.0!
        Me.cllPorcIva.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TipoIva]")})
        Me.cllPorcIva.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllPorcIva.Multiline = True
        Me.cllPorcIva.Name = "cllPorcIva"
        Me.cllPorcIva.StylePriority.UseBorders = False
        Me.cllPorcIva.StylePriority.UseFont = False
        Me.cllPorcIva.StylePriority.UseTextAlignment = False
        Me.cllPorcIva.Text = "cllPorcIva"
        Me.cllPorcIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllPorcIva.TextFormatString = "{0:#,##0.##}"
        Me.cllPorcIva.Weight = 0.9856181989844626R
        '
        'cllValorImp
        '
        Me.cllValorImp.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cllValorImp.Dpi = 254.0!
        Me.cllValorImp.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorIva]")})
        Me.cllValorImp.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllValorImp.Multiline = True
        Me.cllValorImp.Name = "cllValorImp"
        Me.cllValorImp.StylePriority.UseBorders = False
        Me.cllValorImp.StylePriority.UseFont = False
        Me.cllValorImp.StylePriority.UseTextAlignment = False
        Me.cllValorImp.Text = "cllValorImp"
        Me.cllValorImp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllValorImp.TextFormatString = "{0:#,##0.##}"
        Me.cllValorImp.Weight = 1.4590067433281135R
        '
        'cllValorTotal
        '
        Me.cllValorTotal.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.cllValorTotal.Dpi = 254.0!
        Me.cllValorTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorTotal]")})
        Me.cllValorTotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllValorTotal.Multiline = True
        Me.cllValorTotal.Name = "cllValorTotal"
        Me.cllValorTotal.StylePriority.UseBorders = False
        Me.cllValorTotal.StylePriority.UseFont = False
        Me.cllValorTotal.StylePriority.UseTextAlignment = False
        Me.cllValorTotal.Text = "cllValorTotal"
        Me.cllValorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllValorTotal.TextFormatString = "{0:#,##0.##}"
        Me.cllValorTotal.Weight = 1.4590072838083872R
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
        Me.ComponentesPromocion.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbCantidadComponente, Me.lbComponentePromocion})
        Me.ComponentesPromocion.Dpi = 254.0!
        Me.ComponentesPromocion.HeightF = 32.40413!
        Me.ComponentesPromocion.HierarchyPrintOptions.Indent = 50.8!
        Me.ComponentesPromocion.Name = "ComponentesPromocion"
        '
        'lbCantidadComponente
        '
        Me.lbCantidadComponente.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbCantidadComponente.Dpi = 254.0!
        Me.lbCantidadComponente.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadPresentacion]")})
        Me.lbCantidadComponente.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbCantidadComponente.LocationFloat = New DevExpress.Utils.PointFloat(254.0693!, 0.0!)
        Me.lbCantidadComponente.Name = "lbCantidadComponente"
        Me.lbCantidadComponente.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCantidadComponente.SizeF = New System.Drawing.SizeF(93.044!, 30.0!)
        Me.lbCantidadComponente.StylePriority.UseFont = False
        '
        'lbComponentePromocion
        '
        Me.lbComponentePromocion.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbComponentePromocion.Dpi = 254.0!
        Me.lbComponentePromocion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreProducto]")})
        Me.lbComponentePromocion.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbComponentePromocion.LocationFloat = New DevExpress.Utils.PointFloat(347.1133!, 0.0!)
        Me.lbComponentePromocion.Name = "lbComponentePromocion"
        Me.lbComponentePromocion.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbComponentePromocion.SizeF = New System.Drawing.SizeF(340.8723!, 30.0!)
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
        Me.DatosIndividualizado.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel24, Me.XrLabel27, Me.XrLabel53})
        Me.DatosIndividualizado.Dpi = 254.0!
        Me.DatosIndividualizado.HeightF = 30.0!
        Me.DatosIndividualizado.HierarchyPrintOptions.Indent = 50.8!
        Me.DatosIndividualizado.Name = "DatosIndividualizado"
        '
        'XrLabel24
        '
        Me.XrLabel24.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.XrLabel24.AutoWidth = True
        Me.XrLabel24.Dpi = 254.0!
        Me.XrLabel24.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CodigoCampo]")})
        Me.XrLabel24.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(4.577637E-05!, 0.0!)
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(91.15668!, 30.0!)
        Me.XrLabel24.StylePriority.UseFont = False
        Me.XrLabel24.WordWrap = False
        '
        'XrLabel27
        '
        Me.XrLabel27.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.XrLabel27.AutoWidth = True
        Me.XrLabel27.Dpi = 254.0!
        Me.XrLabel27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreCampo]")})
        Me.XrLabel27.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(91.15669!, 0.0!)
        Me.XrLabel27.Name = "XrLabel27"
        Me.XrLabel27.SizeF = New System.Drawing.SizeF(203.8598!, 30.0!)
        Me.XrLabel27.StylePriority.UseFont = False
        Me.XrLabel27.WordWrap = False
        '
        'XrLabel53
        '
        Me.XrLabel53.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.XrLabel53.AutoWidth = True
        Me.XrLabel53.Dpi = 254.0!
        Me.XrLabel53.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.XrLabel53.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel53.LocationFloat = New DevExpress.Utils.PointFloat(295.0165!, 0.0!)
        Me.XrLabel53.Name = "XrLabel53"
        Me.XrLabel53.SizeF = New System.Drawing.SizeF(259.9648!, 30.0!)
        Me.XrLabel53.StylePriority.UseFont = False
        Me.XrLabel53.WordWrap = False
        '
        'DetalleSeriales
        '
        Me.DetalleSeriales.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Seriales})
        Me.DetalleSeriales.DataMember = "Movimientos.ListaSeriales"
        Me.DetalleSeriales.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleSeriales.Dpi = 254.0!
        Me.DetalleSeriales.Level = 2
        Me.DetalleSeriales.Name = "DetalleSeriales"
        Me.DetalleSeriales.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'Seriales
        '
        Me.Seriales.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel7, Me.XrLabel54})
        Me.Seriales.Dpi = 254.0!
        Me.Seriales.HeightF = 30.12139!
        Me.Seriales.HierarchyPrintOptions.Indent = 50.8!
        Me.Seriales.Name = "Seriales"
        '
        'XrLabel7
        '
        Me.XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(240.8401!, 0.0!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(91.15666!, 30.0!)
        Me.XrLabel7.StylePriority.UseBorders = False
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Serial:"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel7.WordWrap = False
        '
        'XrLabel54
        '
        Me.XrLabel54.Dpi = 254.0!
        Me.XrLabel54.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Serial]")})
        Me.XrLabel54.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel54.LocationFloat = New DevExpress.Utils.PointFloat(331.9968!, 0.0!)
        Me.XrLabel54.Multiline = True
        Me.XrLabel54.Name = "XrLabel54"
        Me.XrLabel54.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel54.SizeF = New System.Drawing.SizeF(200.7411!, 29.99998!)
        Me.XrLabel54.StylePriority.UseFont = False
        '
        'DetailReport
        '
        Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail2})
        Me.DetailReport.DataMember = "Movimientos.DatosProdIndividualizado.ListadeDatosIND"
        Me.DetailReport.DataSource = Me.DocumentoInventarioConsulta
        Me.DetailReport.Dpi = 254.0!
        Me.DetailReport.Level = 3
        Me.DetailReport.Name = "DetailReport"
        Me.DetailReport.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'Detail2
        '
        Me.Detail2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel1})
        Me.Detail2.Dpi = 254.0!
        Me.Detail2.HeightF = 29.99998!
        Me.Detail2.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail2.MultiColumn.ColumnCount = 2
        Me.Detail2.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.DownThenAcross
        Me.Detail2.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail2.Name = "Detail2"
        '
        'XrLabel3
        '
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(460.3197!, 0.0!)
        Me.XrLabel3.Multiline = True
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(489.6803!, 29.99998!)
        Me.XrLabel3.StylePriority.UseFont = False
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Campo]")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel1.Multiline = True
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(460.3197!, 29.99998!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTerminal, Me.lbUsuario, Me.XrPanel1, Me.XrLabel5, Me.XrLabel6, Me.XrLabel2, Me.XrLabel4, Me.lbNombreProveedor, Me.XrLabel22, Me.XrPageInfo1, Me.XrLabel17, Me.XrPageInfo2, Me.XrPanel4, Me.XrPanel5, Me.XrPanel6})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 180.9358!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandCUFE})
        '
        'lbTerminal
        '
        Me.lbTerminal.Dpi = 254.0!
        Me.lbTerminal.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbTerminal.LocationFloat = New DevExpress.Utils.PointFloat(774.8116!, 120.9358!)
        Me.lbTerminal.Multiline = True
        Me.lbTerminal.Name = "lbTerminal"
        Me.lbTerminal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTerminal.SizeF = New System.Drawing.SizeF(235.9201!, 29.99998!)
        Me.lbTerminal.StylePriority.UseFont = False
        Me.lbTerminal.StylePriority.UseTextAlignment = False
        Me.lbTerminal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbUsuario
        '
        Me.lbUsuario.Dpi = 254.0!
        Me.lbUsuario.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbUsuario.LocationFloat = New DevExpress.Utils.PointFloat(481.8253!, 120.9356!)
        Me.lbUsuario.Multiline = True
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbUsuario.SizeF = New System.Drawing.SizeF(235.9201!, 29.99998!)
        Me.lbUsuario.StylePriority.UseFont = False
        Me.lbUsuario.StylePriority.UseTextAlignment = False
        Me.lbUsuario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPanel1
        '
        Me.XrPanel1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel1.CanGrow = False
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel8})
        Me.XrPanel1.Dpi = 254.0!
        Me.XrPanel1.LocationFloat = New DevExpress.Utils.PointFloat(717.7454!, 30.00005!)
        Me.XrPanel1.Name = "XrPanel1"
        Me.XrPanel1.SizeF = New System.Drawing.SizeF(295.1909!, 90.93562!)
        Me.XrPanel1.StylePriority.UseBorders = False
        '
        'XrLabel8
        '
        Me.XrLabel8.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(8.554993!, 49.6082!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(266.7921!, 29.99994!)
        Me.XrLabel8.StylePriority.UseBorders = False
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Fecha de Recibido"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel8.WordWrap = False
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(420.4742!, 120.9356!)
        Me.XrLabel5.Multiline = True
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(61.35104!, 29.99998!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Por:"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel6
        '
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(717.7454!, 120.9356!)
        Me.XrLabel6.Multiline = True
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(57.06622!, 29.99998!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.Text = "PC:"
        '
        'XrLabel2
        '
        Me.XrLabel2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel2.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel2.CanShrink = True
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ObjetoResolucionDIAN].[NombreResolucion]")})
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(7.982152!, 0.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(1867.017!, 30.00005!)
        Me.XrLabel2.StylePriority.UseBackColor = False
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Autorización"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel4
        '
        Me.XrLabel4.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel4.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel4.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel4.CanShrink = True
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(4.521091!, 150.9358!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(1895.479!, 30.00004!)
        Me.XrLabel4.StylePriority.UseBackColor = False
        Me.XrLabel4.StylePriority.UseBorders = False
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "SOFTWARE: Ejemplo Software Ltda NIT: 000000000-0  PROVEEDOR TECNOLOGICO: Pr" & _
            "oveedor Ejemplo SAS NIT: 000000000-0"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNombreProveedor
        '
        Me.lbNombreProveedor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbNombreProveedor.CanGrow = False
        Me.lbNombreProveedor.Dpi = 254.0!
        Me.lbNombreProveedor.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.lbNombreProveedor.LocationFloat = New DevExpress.Utils.PointFloat(1362.794!, 120.9357!)
        Me.lbNombreProveedor.Name = "lbNombreProveedor"
        Me.lbNombreProveedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreProveedor.SizeF = New System.Drawing.SizeF(241.2537!, 30.00002!)
        Me.lbNombreProveedor.StylePriority.UseFont = False
        Me.lbNombreProveedor.StylePriority.UseTextAlignment = False
        Me.lbNombreProveedor.Text = "PeldenixSQL - Facturación"
        Me.lbNombreProveedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel22
        '
        Me.XrLabel22.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel22.Dpi = 254.0!
        Me.XrLabel22.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1604.048!, 120.9357!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(68.4099!, 30.00002!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.StylePriority.UseTextAlignment = False
        Me.XrLabel22.Text = "Pag:"
        Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo1.Dpi = 254.0!
        Me.XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1672.459!, 120.9357!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo1.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(78.42932!, 30.00011!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel17
        '
        Me.XrLabel17.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1750.888!, 120.9358!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(67.09081!, 30.00002!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.Text = "de"
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPageInfo2
        '
        Me.XrPageInfo2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo2.Dpi = 254.0!
        Me.XrPageInfo2.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo2.LocationFloat = New DevExpress.Utils.PointFloat(1817.979!, 120.9358!)
        Me.XrPageInfo2.Name = "XrPageInfo2"
        Me.XrPageInfo2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo2.PageInfo = DevExpress.XtraPrinting.PageInfo.Total
        Me.XrPageInfo2.SizeF = New System.Drawing.SizeF(82.021!, 30.00001!)
        Me.XrPageInfo2.StylePriority.UseFont = False
        Me.XrPageInfo2.StylePriority.UseTextAlignment = False
        Me.XrPageInfo2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPanel4
        '
        Me.XrPanel4.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel4.CanGrow = False
        Me.XrPanel4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel31, Me.idElaboro})
        Me.XrPanel4.Dpi = 254.0!
        Me.XrPanel4.LocationFloat = New DevExpress.Utils.PointFloat(2.785109!, 30.00005!)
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
        Me.XrLabel31.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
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
        'XrPanel5
        '
        Me.XrPanel5.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel5.CanGrow = False
        Me.XrPanel5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel32})
        Me.XrPanel5.Dpi = 254.0!
        Me.XrPanel5.LocationFloat = New DevExpress.Utils.PointFloat(420.4742!, 30.00005!)
        Me.XrPanel5.Name = "XrPanel5"
        Me.XrPanel5.SizeF = New System.Drawing.SizeF(297.2712!, 90.93562!)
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
        Me.XrLabel32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel32.WordWrap = False
        '
        'XrPanel6
        '
        Me.XrPanel6.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPanel6.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel6.CanGrow = False
        Me.XrPanel6.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel34, Me.XrLabel33})
        Me.XrPanel6.Dpi = 254.0!
        Me.XrPanel6.LocationFloat = New DevExpress.Utils.PointFloat(1012.937!, 30.00005!)
        Me.XrPanel6.Name = "XrPanel6"
        Me.XrPanel6.SizeF = New System.Drawing.SizeF(887.064!, 90.93562!)
        Me.XrPanel6.StylePriority.UseBorders = False
        '
        'XrLabel34
        '
        Me.XrLabel34.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel34.Dpi = 254.0!
        Me.XrLabel34.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(611.9377!, 49.60823!)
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
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(6.309875!, 49.60816!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(605.6278!, 29.99995!)
        Me.XrLabel33.StylePriority.UseBorders = False
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.Text = "Aceptada y Recibida (Firma y sello) C.C."
        Me.XrLabel33.WordWrap = False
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
        Me.lbCufe.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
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
        'ReportFooter
        '
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 0.0!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandaTotalesFormaPagos, Me.SubBandImpuestos, Me.SubBandaMensaje})
        '
        'SubBandaTotalesFormaPagos
        '
        Me.SubBandaTotalesFormaPagos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subCargosDeducciones, Me.XrTable1, Me.subFormasPago})
        Me.SubBandaTotalesFormaPagos.Dpi = 254.0!
        Me.SubBandaTotalesFormaPagos.HeightF = 148.9432!
        Me.SubBandaTotalesFormaPagos.Name = "SubBandaTotalesFormaPagos"
        '
        'subCargosDeducciones
        '
        Me.subCargosDeducciones.CanShrink = True
        Me.subCargosDeducciones.Dpi = 254.0!
        Me.subCargosDeducciones.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 4.539613!)
        Me.subCargosDeducciones.Name = "subCargosDeducciones"
        Me.subCargosDeducciones.SizeF = New System.Drawing.SizeF(1162.0!, 46.92345!)
        '
        'XrTable1
        '
        Me.XrTable1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(1316.211!, 9.768829!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowSubTotal, Me.rowImpuestos, Me.XrTableRow15})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(583.7888!, 132.9265!)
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
        Me.lbCllSubTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbCllSubTotal.Name = "lbCllSubTotal"
        Me.lbCllSubTotal.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbCllSubTotal.StylePriority.UseBorders = False
        Me.lbCllSubTotal.StylePriority.UseFont = False
        Me.lbCllSubTotal.StylePriority.UseTextAlignment = False
        Me.lbCllSubTotal.Text = "Subtotal:"
        Me.lbCllSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllSubTotal.Weight = 0.9258758735420752R
        '
        'cllTotalSubTotal
        '
        Me.cllTotalSubTotal.BackColor = System.Drawing.Color.Gainsboro
        Me.cllTotalSubTotal.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cllTotalSubTotal.CanGrow = False
        Me.cllTotalSubTotal.CanShrink = True
        Me.cllTotalSubTotal.Dpi = 254.0!
        Me.cllTotalSubTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos.ValorVenta])")})
        Me.cllTotalSubTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cllTotalSubTotal.Name = "cllTotalSubTotal"
        Me.cllTotalSubTotal.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.cllTotalSubTotal.StylePriority.UseBackColor = False
        Me.cllTotalSubTotal.StylePriority.UseBorders = False
        Me.cllTotalSubTotal.StylePriority.UseFont = False
        Me.cllTotalSubTotal.StylePriority.UseTextAlignment = False
        SummaryItem1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllTotalSubTotal.Summary = SummaryItem1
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
        Me.lbTotalImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalImpuestos.Name = "lbTotalImpuestos"
        Me.lbTotalImpuestos.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbTotalImpuestos.StylePriority.UseBorders = False
        Me.lbTotalImpuestos.StylePriority.UseFont = False
        Me.lbTotalImpuestos.StylePriority.UseTextAlignment = False
        Me.lbTotalImpuestos.Text = "Impuestos:"
        Me.lbTotalImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbTotalImpuestos.Weight = 0.9258758735420752R
        '
        'cllTotalImpuestos
        '
        Me.cllTotalImpuestos.BackColor = System.Drawing.Color.Gainsboro
        Me.cllTotalImpuestos.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cllTotalImpuestos.CanGrow = False
        Me.cllTotalImpuestos.CanShrink = True
        Me.cllTotalImpuestos.Dpi = 254.0!
        Me.cllTotalImpuestos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos.ValorIva])")})
        Me.cllTotalImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cllTotalImpuestos.Name = "cllTotalImpuestos"
        Me.cllTotalImpuestos.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.cllTotalImpuestos.StylePriority.UseBackColor = False
        Me.cllTotalImpuestos.StylePriority.UseBorders = False
        Me.cllTotalImpuestos.StylePriority.UseFont = False
        Me.cllTotalImpuestos.StylePriority.UseTextAlignment = False
        SummaryItem2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllTotalImpuestos.Summary = SummaryItem2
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
        Me.lbCllTotalFactura.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.lbCllTotalFactura.CanGrow = False
        Me.lbCllTotalFactura.CanShrink = True
        Me.lbCllTotalFactura.Dpi = 254.0!
        Me.lbCllTotalFactura.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbCllTotalFactura.Name = "lbCllTotalFactura"
        Me.lbCllTotalFactura.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbCllTotalFactura.StylePriority.UseBorders = False
        Me.lbCllTotalFactura.StylePriority.UseFont = False
        Me.lbCllTotalFactura.StylePriority.UseTextAlignment = False
        Me.lbCllTotalFactura.Text = "Total Factura:"
        Me.lbCllTotalFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllTotalFactura.Weight = 0.9258758735420752R
        '
        'lbTotalFactura
        '
        Me.lbTotalFactura.BackColor = System.Drawing.Color.Gainsboro
        Me.lbTotalFactura.Borders = CType((DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbTotalFactura.CanGrow = False
        Me.lbTotalFactura.CanShrink = True
        Me.lbTotalFactura.Dpi = 254.0!
        Me.lbTotalFactura.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorTotal])")})
        Me.lbTotalFactura.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalFactura.Name = "lbTotalFactura"
        Me.lbTotalFactura.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbTotalFactura.StylePriority.UseBackColor = False
        Me.lbTotalFactura.StylePriority.UseBorders = False
        Me.lbTotalFactura.StylePriority.UseFont = False
        Me.lbTotalFactura.StylePriority.UseTextAlignment = False
        SummaryItem3.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lbTotalFactura.Summary = SummaryItem3
        Me.lbTotalFactura.Text = "lbTotalFactura"
        Me.lbTotalFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbTotalFactura.TextFormatString = "{0:#,##0.##}"
        Me.lbTotalFactura.Weight = 1.0741241264579249R
        '
        'subFormasPago
        '
        Me.subFormasPago.CanShrink = True
        Me.subFormasPago.Dpi = 254.0!
        Me.subFormasPago.LocationFloat = New DevExpress.Utils.PointFloat(1.999727!, 51.46305!)
        Me.subFormasPago.Name = "subFormasPago"
        Me.subFormasPago.SizeF = New System.Drawing.SizeF(1160.0!, 46.92345!)
        '
        'SubBandImpuestos
        '
        Me.SubBandImpuestos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel51, Me.XrLabel52, Me.lbValorEnLetras, Me.subImpuestos})
        Me.SubBandImpuestos.Dpi = 254.0!
        Me.SubBandImpuestos.HeightF = 59.95283!
        Me.SubBandImpuestos.Name = "SubBandImpuestos"
        '
        'XrLabel51
        '
        Me.XrLabel51.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel51.Dpi = 254.0!
        Me.XrLabel51.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel51.LocationFloat = New DevExpress.Utils.PointFloat(4.52109!, 3.999969!)
        Me.XrLabel51.Name = "XrLabel51"
        Me.XrLabel51.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel51.SizeF = New System.Drawing.SizeF(138.7282!, 21.48753!)
        Me.XrLabel51.StylePriority.UseBorders = False
        Me.XrLabel51.StylePriority.UseFont = False
        Me.XrLabel51.StylePriority.UseTextAlignment = False
        Me.XrLabel51.Text = "Moneda:"
        Me.XrLabel51.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel52
        '
        Me.XrLabel52.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel52.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel52.Dpi = 254.0!
        Me.XrLabel52.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'(' + [ObjetoMoneda].[Codigo] + ') ' + [ObjetoMoneda].[Divisa]")})
        Me.XrLabel52.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel52.LocationFloat = New DevExpress.Utils.PointFloat(143.2493!, 4.0!)
        Me.XrLabel52.Name = "XrLabel52"
        Me.XrLabel52.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel52.SizeF = New System.Drawing.SizeF(968.109!, 21.4875!)
        Me.XrLabel52.StylePriority.UseBorders = False
        Me.XrLabel52.StylePriority.UseFont = False
        Me.XrLabel52.StylePriority.UseTextAlignment = False
        Me.XrLabel52.Text = "Moneda:"
        Me.XrLabel52.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbValorEnLetras
        '
        Me.lbValorEnLetras.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbValorEnLetras.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorEnLetras.Dpi = 254.0!
        Me.lbValorEnLetras.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorEnLetras.LocationFloat = New DevExpress.Utils.PointFloat(7.982161!, 25.4875!)
        Me.lbValorEnLetras.Multiline = True
        Me.lbValorEnLetras.Name = "lbValorEnLetras"
        Me.lbValorEnLetras.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorEnLetras.SizeF = New System.Drawing.SizeF(1103.376!, 8.512461!)
        Me.lbValorEnLetras.StylePriority.UseBorders = False
        Me.lbValorEnLetras.StylePriority.UseFont = False
        Me.lbValorEnLetras.StylePriority.UseTextAlignment = False
        Me.lbValorEnLetras.Text = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lbValorEnLetras.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'subImpuestos
        '
        Me.subImpuestos.Dpi = 254.0!
        Me.subImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(1233.305!, 0.0!)
        Me.subImpuestos.Name = "subImpuestos"
        Me.subImpuestos.ReportSource = New rptModeloFV002()
        Me.subImpuestos.SizeF = New System.Drawing.SizeF(666.6951!, 43.55855!)
        '
        'SubBandaMensaje
        '
        Me.SubBandaMensaje.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbComentarioComprobante, Me.lbMensajeLegal})
        Me.SubBandaMensaje.Dpi = 254.0!
        Me.SubBandaMensaje.HeightF = 10.0!
        Me.SubBandaMensaje.Name = "SubBandaMensaje"
        '
        'lbComentarioComprobante
        '
        Me.lbComentarioComprobante.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbComentarioComprobante.Dpi = 254.0!
        Me.lbComentarioComprobante.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!)
        Me.lbComentarioComprobante.LocationFloat = New DevExpress.Utils.PointFloat(0.0001614839!, 5.0!)
        Me.lbComentarioComprobante.Name = "lbComentarioComprobante"
        Me.lbComentarioComprobante.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbComentarioComprobante.SerializableRtfString = resources.GetString("lbComentarioComprobante.SerializableRtfString")
        Me.lbComentarioComprobante.SizeF = New System.Drawing.SizeF(1854.0!, 5.0!)
        Me.lbComentarioComprobante.StylePriority.UseFont = False
        '
        'lbMensajeLegal
        '
        Me.lbMensajeLegal.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbMensajeLegal.Dpi = 254.0!
        Me.lbMensajeLegal.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!)
        Me.lbMensajeLegal.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 0.0!)
        Me.lbMensajeLegal.Name = "lbMensajeLegal"
        Me.lbMensajeLegal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbMensajeLegal.SerializableRtfString = resources.GetString("lbMensajeLegal.SerializableRtfString")
        Me.lbMensajeLegal.SizeF = New System.Drawing.SizeF(1854.0!, 5.0!)
        Me.lbMensajeLegal.StylePriority.UseFont = False
        '
        'rptFacturaDeVentas18
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageHeader, Me.DetalleMovimientos, Me.PageFooter, Me.ReportFooter})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.DocumentoInventarioConsulta})
        Me.DataSource = Me.DocumentoInventarioConsulta
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(0.0!, 0.0!, 18.0!, 21.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 1900
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "21.1"
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbComentarioComprobante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbMensajeLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
