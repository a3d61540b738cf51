Partial Class rptDocumentoInventario
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTA: el Diseñador de informes requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim Watermark2 As DevExpress.XtraReports.UI.XRWatermark = New DevExpress.XtraReports.UI.XRWatermark()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdtitleCantidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdtitleValorUnidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdtitleValorNoBase = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdtitleValorFletes = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdtitleSubTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdtitleValorImpuestos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdtitleValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetalleMovimientos = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Movimientos = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdPresentacion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdCantidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdValorUnidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdValorNoBase = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdValorFletes = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdValor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdValorImpuestos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.reportLote = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetalleSeriales = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Seriales = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel54 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader1 = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetalleIndividualizados = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.DatosProductoIndividualizado = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader2 = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.TituloProdInd = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.subCargosDeducciones = New DevExpress.XtraReports.UI.XRSubreport()
        Me.lbValorEnLetras = New DevExpress.XtraReports.UI.XRLabel()
        Me.tablaTotalesNotaAjuste = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdTotalEntradas = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdTotalSalidas = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tablaTotales = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdTotalValor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdTotalImpuestos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.cdTotalReport = New DevExpress.XtraReports.UI.XRTableCell()
        Me.subFormasPago = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.ValUnidadCalculado = New DevExpress.XtraReports.UI.CalculatedField()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.tbComentario = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrPanel3 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.titleFechaFact = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbFechaFactura = New DevExpress.XtraReports.UI.XRLabel()
        Me.titleFacturaNo = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel41 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel42 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNumComprobante = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbFacturaNo = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel2 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel46 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel47 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel26 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel50 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel35 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.lbUsuario = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTerminal = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreResolucion = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreProveedor = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo4 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo5 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrPanel4 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel5 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel6 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBandCufe = New DevExpress.XtraReports.UI.SubBand()
        Me.lbCufe = New DevExpress.XtraReports.UI.XRLabel()
        Me.DocumentoInventarioConsulta = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaTotalesNotaAjuste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaTotales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbComentario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 19.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'subHeader
        '
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(7.152663!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2085.847!, 70.44531!)
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 22.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 36.27796!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrTable1
        '
        Me.XrTable1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrTable1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable1.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(2095.0!, 30.0!)
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UseTextAlignment = False
        Me.XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.XrTableCell13, Me.XrTableCell4, Me.XrTableCell5, Me.XrTableCell10, Me.XrTableCell6, Me.cdtitleCantidad, Me.cdtitleValorUnidad, Me.cdtitleValorNoBase, Me.cdtitleValorFletes, Me.cdtitleSubTotal, Me.cdtitleValorImpuestos, Me.cdtitleValorTotal})
        Me.XrTableRow2.Dpi = 254.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Dpi = 254.0!
        Me.XrTableCell3.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell3.Multiline = True
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Produc"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell3.Weight = 0.60905410470335831R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Dpi = 254.0!
        Me.XrTableCell13.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell13.Multiline = True
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.StylePriority.UseFont = False
        Me.XrTableCell13.StylePriority.UseTextAlignment = False
        Me.XrTableCell13.Text = "Bd"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell13.Weight = 0.39650284364104355R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Dpi = 254.0!
        Me.XrTableCell4.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell4.Multiline = True
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Descripción del Producto"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell4.Weight = 2.8696011933183527R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Dpi = 254.0!
        Me.XrTableCell5.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell5.Multiline = True
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.Text = "Referencia"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell5.Weight = 0.89693422979415668R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Dpi = 254.0!
        Me.XrTableCell10.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell10.Multiline = True
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.StylePriority.UseFont = False
        Me.XrTableCell10.StylePriority.UseTextAlignment = False
        Me.XrTableCell10.Text = "Talla"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell10.Weight = 0.4980815829847926R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Dpi = 254.0!
        Me.XrTableCell6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell6.Multiline = True
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "Unid"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell6.Weight = 0.87114975278227844R
        '
        'cdtitleCantidad
        '
        Me.cdtitleCantidad.Dpi = 254.0!
        Me.cdtitleCantidad.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdtitleCantidad.Multiline = True
        Me.cdtitleCantidad.Name = "cdtitleCantidad"
        Me.cdtitleCantidad.StylePriority.UseFont = False
        Me.cdtitleCantidad.StylePriority.UseTextAlignment = False
        Me.cdtitleCantidad.Text = "Cant"
        Me.cdtitleCantidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.cdtitleCantidad.Weight = 0.47807192309303208R
        '
        'cdtitleValorUnidad
        '
        Me.cdtitleValorUnidad.Dpi = 254.0!
        Me.cdtitleValorUnidad.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdtitleValorUnidad.Multiline = True
        Me.cdtitleValorUnidad.Name = "cdtitleValorUnidad"
        Me.cdtitleValorUnidad.StylePriority.UseFont = False
        Me.cdtitleValorUnidad.StylePriority.UseTextAlignment = False
        Me.cdtitleValorUnidad.Text = "Val Unidad"
        Me.cdtitleValorUnidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cdtitleValorUnidad.Weight = 0.8254488425940132R
        '
        'cdtitleValorNoBase
        '
        Me.cdtitleValorNoBase.Dpi = 254.0!
        Me.cdtitleValorNoBase.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdtitleValorNoBase.Multiline = True
        Me.cdtitleValorNoBase.Name = "cdtitleValorNoBase"
        Me.cdtitleValorNoBase.StylePriority.UseFont = False
        Me.cdtitleValorNoBase.StylePriority.UseTextAlignment = False
        Me.cdtitleValorNoBase.Text = "Val No Base"
        Me.cdtitleValorNoBase.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cdtitleValorNoBase.Visible = False
        Me.cdtitleValorNoBase.Weight = 0.99165907144147231R
        '
        'cdtitleValorFletes
        '
        Me.cdtitleValorFletes.Dpi = 254.0!
        Me.cdtitleValorFletes.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdtitleValorFletes.Multiline = True
        Me.cdtitleValorFletes.Name = "cdtitleValorFletes"
        Me.cdtitleValorFletes.StylePriority.UseFont = False
        Me.cdtitleValorFletes.StylePriority.UseTextAlignment = False
        Me.cdtitleValorFletes.Text = "Val Fletes"
        Me.cdtitleValorFletes.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cdtitleValorFletes.Visible = False
        Me.cdtitleValorFletes.Weight = 0.89922924347124223R
        '
        'cdtitleSubTotal
        '
        Me.cdtitleSubTotal.Dpi = 254.0!
        Me.cdtitleSubTotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdtitleSubTotal.Multiline = True
        Me.cdtitleSubTotal.Name = "cdtitleSubTotal"
        Me.cdtitleSubTotal.StylePriority.UseFont = False
        Me.cdtitleSubTotal.StylePriority.UseTextAlignment = False
        Me.cdtitleSubTotal.Text = "SubTotal"
        Me.cdtitleSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cdtitleSubTotal.Weight = 1.0654062149864818R
        '
        'cdtitleValorImpuestos
        '
        Me.cdtitleValorImpuestos.Dpi = 254.0!
        Me.cdtitleValorImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdtitleValorImpuestos.Multiline = True
        Me.cdtitleValorImpuestos.Name = "cdtitleValorImpuestos"
        Me.cdtitleValorImpuestos.StylePriority.UseFont = False
        Me.cdtitleValorImpuestos.StylePriority.UseTextAlignment = False
        Me.cdtitleValorImpuestos.Text = "Valor Imp"
        Me.cdtitleValorImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cdtitleValorImpuestos.Weight = 0.95102526065503056R
        '
        'cdtitleValorTotal
        '
        Me.cdtitleValorTotal.Dpi = 254.0!
        Me.cdtitleValorTotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.cdtitleValorTotal.Multiline = True
        Me.cdtitleValorTotal.Name = "cdtitleValorTotal"
        Me.cdtitleValorTotal.StylePriority.UseFont = False
        Me.cdtitleValorTotal.StylePriority.UseTextAlignment = False
        Me.cdtitleValorTotal.Text = "Valor Total"
        Me.cdtitleValorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cdtitleValorTotal.Weight = 0.91603067891298172R
        '
        'DetalleMovimientos
        '
        Me.DetalleMovimientos.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Movimientos, Me.DetalleSeriales, Me.DetalleIndividualizados})
        Me.DetalleMovimientos.DataMember = "Movimientos"
        Me.DetalleMovimientos.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleMovimientos.Dpi = 254.0!
        Me.DetalleMovimientos.Level = 0
        Me.DetalleMovimientos.Name = "DetalleMovimientos"
        '
        'Movimientos
        '
        Me.Movimientos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2})
        Me.Movimientos.Dpi = 254.0!
        Me.Movimientos.HeightF = 20.4889!
        Me.Movimientos.HierarchyPrintOptions.Indent = 50.8!
        Me.Movimientos.Name = "Movimientos"
        Me.Movimientos.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.reportLote})
        '
        'XrTable2
        '
        Me.XrTable2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrTable2.Dpi = 254.0!
        Me.XrTable2.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable2.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(2095.0!, 20.0!)
        Me.XrTable2.StylePriority.UseFont = False
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.XrTableCell14, Me.XrTableCell9, Me.XrTableCell11, Me.XrTableCell12, Me.cdPresentacion, Me.cdCantidad, Me.cdValorUnidad, Me.cdValorNoBase, Me.cdValorFletes, Me.cdValor, Me.cdValorImpuestos, Me.cdValorTotal})
        Me.XrTableRow3.Dpi = 254.0!
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Dpi = 254.0!
        Me.XrTableCell8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Producto]")})
        Me.XrTableCell8.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.XrTableCell8.Multiline = True
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.Weight = 0.76096944279918479R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Dpi = 254.0!
        Me.XrTableCell14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Bodega]")})
        Me.XrTableCell14.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.XrTableCell14.Multiline = True
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.StylePriority.UseFont = False
        Me.XrTableCell14.StylePriority.UseTextAlignment = False
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell14.Weight = 0.24598254506122946R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Dpi = 254.0!
        Me.XrTableCell9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreProducto]")})
        Me.XrTableCell9.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.XrTableCell9.Multiline = True
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.StylePriority.UseFont = False
        Me.XrTableCell9.Weight = 2.8735821481032478R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Dpi = 254.0!
        Me.XrTableCell11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Referencia]")})
        Me.XrTableCell11.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.XrTableCell11.Multiline = True
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.StylePriority.UseFont = False
        Me.XrTableCell11.Weight = 0.89817860223977533R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Dpi = 254.0!
        Me.XrTableCell12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Talla]")})
        Me.XrTableCell12.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.XrTableCell12.Multiline = True
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.StylePriority.UseFont = False
        Me.XrTableCell12.StylePriority.UseTextAlignment = False
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell12.Weight = 0.49877336796176636R
        '
        'cdPresentacion
        '
        Me.cdPresentacion.Dpi = 254.0!
        Me.cdPresentacion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Iif(Len([Presenta]) < 10, [Presenta], Substring([Presenta], 0, 10))")})
        Me.cdPresentacion.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.cdPresentacion.Multiline = True
        Me.cdPresentacion.Name = "cdPresentacion"
        Me.cdPresentacion.StylePriority.UseFont = False
        Me.cdPresentacion.StylePriority.UseTextAlignment = False
        Me.cdPresentacion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.cdPresentacion.Weight = 0.87235911036179791R
        '
        'cdCantidad
        '
        Me.cdCantidad.Dpi = 254.0!
        Me.cdCantidad.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadPresentacion]")})
        Me.cdCantidad.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.cdCantidad.Multiline = True
        Me.cdCantidad.Name = "cdCantidad"
        Me.cdCantidad.StylePriority.UseFont = False
        Me.cdCantidad.StylePriority.UseTextAlignment = False
        Me.cdCantidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.cdCantidad.Weight = 0.47873445826367172R
        '
        'cdValorUnidad
        '
        Me.cdValorUnidad.Dpi = 254.0!
        Me.cdValorUnidad.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValUnidad]")})
        Me.cdValorUnidad.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.cdValorUnidad.Multiline = True
        Me.cdValorUnidad.Name = "cdValorUnidad"
        Me.cdValorUnidad.StylePriority.UseFont = False
        Me.cdValorUnidad.StylePriority.UseTextAlignment = False
        Me.cdValorUnidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdValorUnidad.TextFormatString = "{0:n2}"
        Me.cdValorUnidad.Weight = 0.8148673187668445R
        '
        'cdValorNoBase
        '
        Me.cdValorNoBase.Dpi = 254.0!
        Me.cdValorNoBase.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[VrNoBase]")})
        Me.cdValorNoBase.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.cdValorNoBase.Multiline = True
        Me.cdValorNoBase.Name = "cdValorNoBase"
        Me.cdValorNoBase.StylePriority.UseFont = False
        Me.cdValorNoBase.StylePriority.UseTextAlignment = False
        Me.cdValorNoBase.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdValorNoBase.TextFormatString = "{0:n2}"
        Me.cdValorNoBase.Visible = False
        Me.cdValorNoBase.Weight = 1.0047608029611448R
        '
        'cdValorFletes
        '
        Me.cdValorFletes.Dpi = 254.0!
        Me.cdValorFletes.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Fletes]")})
        Me.cdValorFletes.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.cdValorFletes.Multiline = True
        Me.cdValorFletes.Name = "cdValorFletes"
        Me.cdValorFletes.StylePriority.UseFont = False
        Me.cdValorFletes.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.cdValorFletes.Summary = XrSummary1
        Me.cdValorFletes.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdValorFletes.TextFormatString = "{0:n2}"
        Me.cdValorFletes.Visible = False
        Me.cdValorFletes.Weight = 0.900477503912779R
        '
        'cdValor
        '
        Me.cdValor.Dpi = 254.0!
        Me.cdValor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Iif([VrNoBase] = 0, [Valor], [Valor] - [VrNoBase])")})
        Me.cdValor.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.cdValor.Multiline = True
        Me.cdValor.Name = "cdValor"
        Me.cdValor.StylePriority.UseFont = False
        Me.cdValor.StylePriority.UseTextAlignment = False
        Me.cdValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdValor.TextFormatString = "{0:n2}"
        Me.cdValor.Weight = 1.0720388246921189R
        '
        'cdValorImpuestos
        '
        Me.cdValorImpuestos.Dpi = 254.0!
        Me.cdValorImpuestos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorIva]")})
        Me.cdValorImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.cdValorImpuestos.Multiline = True
        Me.cdValorImpuestos.Name = "cdValorImpuestos"
        Me.cdValorImpuestos.StylePriority.UseFont = False
        Me.cdValorImpuestos.StylePriority.UseTextAlignment = False
        Me.cdValorImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdValorImpuestos.TextFormatString = "{0:n2}"
        Me.cdValorImpuestos.Weight = 0.949719533868034R
        '
        'cdValorTotal
        '
        Me.cdValorTotal.Dpi = 254.0!
        Me.cdValorTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorTotal] + [Fletes]")})
        Me.cdValorTotal.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        Me.cdValorTotal.Multiline = True
        Me.cdValorTotal.Name = "cdValorTotal"
        Me.cdValorTotal.StylePriority.UseFont = False
        Me.cdValorTotal.StylePriority.UseTextAlignment = False
        Me.cdValorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdValorTotal.TextFormatString = "{0:n2}"
        Me.cdValorTotal.Weight = 0.91477177327998628R
        '
        'reportLote
        '
        Me.reportLote.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel4, Me.XrLabel5, Me.XrLabel14, Me.XrLabel6})
        Me.reportLote.Dpi = 254.0!
        Me.reportLote.HeightF = 37.31773!
        Me.reportLote.Name = "reportLote"
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaVence]")})
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(587.852!, 0.0!)
        Me.XrLabel4.Multiline = True
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(215.0749!, 33.55025!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Lote:"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel4.TextFormatString = "{0:d/MM/yyyy}"
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(420.1237!, 0.0!)
        Me.XrLabel5.Multiline = True
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(167.7284!, 33.55025!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Vencimiento:"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel14
        '
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(25.40064!, 0.0!)
        Me.XrLabel14.Multiline = True
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(78.60557!, 33.55025!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.Text = "Lote:"
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel6
        '
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Lote]")})
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(104.0062!, 0.0!)
        Me.XrLabel6.Multiline = True
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(311.7416!, 33.55025!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Lote:"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'DetalleSeriales
        '
        Me.DetalleSeriales.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Seriales, Me.ReportHeader1})
        Me.DetalleSeriales.DataMember = "Movimientos.ListaSeriales"
        Me.DetalleSeriales.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleSeriales.Dpi = 254.0!
        Me.DetalleSeriales.Expanded = False
        Me.DetalleSeriales.Level = 0
        Me.DetalleSeriales.Name = "DetalleSeriales"
        Me.DetalleSeriales.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'Seriales
        '
        Me.Seriales.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel54})
        Me.Seriales.Dpi = 254.0!
        Me.Seriales.HeightF = 36.75809!
        Me.Seriales.HierarchyPrintOptions.Indent = 50.8!
        Me.Seriales.MultiColumn.ColumnCount = 7
        Me.Seriales.MultiColumn.ColumnWidth = 300.0!
        Me.Seriales.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.Seriales.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnWidth
        Me.Seriales.Name = "Seriales"
        '
        'XrLabel54
        '
        Me.XrLabel54.Dpi = 254.0!
        Me.XrLabel54.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Serial]")})
        Me.XrLabel54.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel54.LocationFloat = New DevExpress.Utils.PointFloat(7.460014!, 2.434077!)
        Me.XrLabel54.Multiline = True
        Me.XrLabel54.Name = "XrLabel54"
        Me.XrLabel54.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel54.SizeF = New System.Drawing.SizeF(292.54!, 29.99998!)
        Me.XrLabel54.StylePriority.UseFont = False
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1})
        Me.ReportHeader1.Dpi = 254.0!
        Me.ReportHeader1.HeightF = 30.0!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'XrLabel1
        '
        Me.XrLabel1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(7.460014!, 0.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(269.4721!, 30.0!)
        Me.XrLabel1.StylePriority.UseBorders = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Lista de Seriales :"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel1.WordWrap = False
        '
        'DetalleIndividualizados
        '
        Me.DetalleIndividualizados.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.DatosProductoIndividualizado, Me.ReportHeader2})
        Me.DetalleIndividualizados.DataMember = "Movimientos.DatosProdIndividualizado.ListadeDatosIND"
        Me.DetalleIndividualizados.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleIndividualizados.Dpi = 254.0!
        Me.DetalleIndividualizados.Expanded = False
        Me.DetalleIndividualizados.Level = 1
        Me.DetalleIndividualizados.Name = "DetalleIndividualizados"
        Me.DetalleIndividualizados.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'DatosProductoIndividualizado
        '
        Me.DatosProductoIndividualizado.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel2})
        Me.DatosProductoIndividualizado.Dpi = 254.0!
        Me.DatosProductoIndividualizado.HeightF = 41.1143!
        Me.DatosProductoIndividualizado.HierarchyPrintOptions.Indent = 50.8!
        Me.DatosProductoIndividualizado.MultiColumn.ColumnCount = 3
        Me.DatosProductoIndividualizado.MultiColumn.ColumnSpacing = 5.0!
        Me.DatosProductoIndividualizado.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.DatosProductoIndividualizado.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.DatosProductoIndividualizado.Name = "DatosProductoIndividualizado"
        '
        'XrLabel3
        '
        Me.XrLabel3.AutoWidth = True
        Me.XrLabel3.CanShrink = True
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 6.5!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(294.0!, 4.999988!)
        Me.XrLabel3.Multiline = True
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(397.2663!, 29.99998!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.AutoWidth = True
        Me.XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel2.CanShrink = True
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Concat([Campo], ':')")})
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 6.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(7.460011!, 4.999985!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(286.54!, 29.99999!)
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel2.WordWrap = False
        '
        'ReportHeader2
        '
        Me.ReportHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.TituloProdInd})
        Me.ReportHeader2.Dpi = 254.0!
        Me.ReportHeader2.HeightF = 33.55025!
        Me.ReportHeader2.Name = "ReportHeader2"
        '
        'TituloProdInd
        '
        Me.TituloProdInd.BackColor = System.Drawing.Color.Black
        Me.TituloProdInd.Dpi = 254.0!
        Me.TituloProdInd.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TituloProdInd.ForeColor = System.Drawing.Color.White
        Me.TituloProdInd.LocationFloat = New DevExpress.Utils.PointFloat(3.707031!, 0.0!)
        Me.TituloProdInd.Multiline = True
        Me.TituloProdInd.Name = "TituloProdInd"
        Me.TituloProdInd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TituloProdInd.SizeF = New System.Drawing.SizeF(2089.293!, 33.55025!)
        Me.TituloProdInd.StylePriority.UseBackColor = False
        Me.TituloProdInd.StylePriority.UseFont = False
        Me.TituloProdInd.StylePriority.UseForeColor = False
        Me.TituloProdInd.StylePriority.UseTextAlignment = False
        Me.TituloProdInd.Text = "Datos del Producto Individualizado"
        Me.TituloProdInd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subCargosDeducciones, Me.lbValorEnLetras, Me.tablaTotalesNotaAjuste, Me.tablaTotales, Me.subFormasPago, Me.XrLine1})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 167.958!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'subCargosDeducciones
        '
        Me.subCargosDeducciones.CanShrink = True
        Me.subCargosDeducciones.Dpi = 254.0!
        Me.subCargosDeducciones.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 25.0!)
        Me.subCargosDeducciones.Name = "subCargosDeducciones"
        Me.subCargosDeducciones.SizeF = New System.Drawing.SizeF(1144.49!, 46.92345!)
        '
        'lbValorEnLetras
        '
        Me.lbValorEnLetras.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbValorEnLetras.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorEnLetras.Dpi = 254.0!
        Me.lbValorEnLetras.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorEnLetras.LocationFloat = New DevExpress.Utils.PointFloat(7.460017!, 147.7102!)
        Me.lbValorEnLetras.Multiline = True
        Me.lbValorEnLetras.Name = "lbValorEnLetras"
        Me.lbValorEnLetras.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorEnLetras.SizeF = New System.Drawing.SizeF(1366.376!, 8.512461!)
        Me.lbValorEnLetras.StylePriority.UseBorders = False
        Me.lbValorEnLetras.StylePriority.UseFont = False
        Me.lbValorEnLetras.StylePriority.UseTextAlignment = False
        Me.lbValorEnLetras.Text = vbCrLf
        Me.lbValorEnLetras.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tablaTotalesNotaAjuste
        '
        Me.tablaTotalesNotaAjuste.Dpi = 254.0!
        Me.tablaTotalesNotaAjuste.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTotalesNotaAjuste.LocationFloat = New DevExpress.Utils.PointFloat(1269.332!, 5.291666!)
        Me.tablaTotalesNotaAjuste.Name = "tablaTotalesNotaAjuste"
        Me.tablaTotalesNotaAjuste.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.tablaTotalesNotaAjuste.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5})
        Me.tablaTotalesNotaAjuste.SizeF = New System.Drawing.SizeF(792.9841!, 5.291667!)
        Me.tablaTotalesNotaAjuste.StylePriority.UseFont = False
        Me.tablaTotalesNotaAjuste.Visible = False
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.cdTotalEntradas, Me.cdTotalSalidas})
        Me.XrTableRow5.Dpi = 254.0!
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 1.0R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Dpi = 254.0!
        Me.XrTableCell7.Multiline = True
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "Totales:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell7.Weight = 0.85736887348669913R
        '
        'cdTotalEntradas
        '
        Me.cdTotalEntradas.Dpi = 254.0!
        Me.cdTotalEntradas.Multiline = True
        Me.cdTotalEntradas.Name = "cdTotalEntradas"
        Me.cdTotalEntradas.StylePriority.UseTextAlignment = False
        Me.cdTotalEntradas.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdTotalEntradas.Weight = 1.0563628608622395R
        '
        'cdTotalSalidas
        '
        Me.cdTotalSalidas.Dpi = 254.0!
        Me.cdTotalSalidas.Multiline = True
        Me.cdTotalSalidas.Name = "cdTotalSalidas"
        Me.cdTotalSalidas.StylePriority.UseTextAlignment = False
        Me.cdTotalSalidas.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdTotalSalidas.Weight = 1.1925523800470859R
        '
        'tablaTotales
        '
        Me.tablaTotales.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.tablaTotales.Dpi = 254.0!
        Me.tablaTotales.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTotales.LocationFloat = New DevExpress.Utils.PointFloat(1271.332!, 10.58333!)
        Me.tablaTotales.Name = "tablaTotales"
        Me.tablaTotales.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.tablaTotales.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow4})
        Me.tablaTotales.SizeF = New System.Drawing.SizeF(823.6683!, 35.0!)
        Me.tablaTotales.StylePriority.UseFont = False
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell18, Me.cdTotalValor, Me.cdTotalImpuestos, Me.cdTotalReport})
        Me.XrTableRow4.Dpi = 254.0!
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Dpi = 254.0!
        Me.XrTableCell18.Multiline = True
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.StylePriority.UseTextAlignment = False
        Me.XrTableCell18.Text = "Totales:"
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell18.Weight = 0.67833863426353537R
        '
        'cdTotalValor
        '
        Me.cdTotalValor.Dpi = 254.0!
        Me.cdTotalValor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Iif(sumSum([Movimientos].[VrNoBase]) = 0, sumSum([Movimientos].[Valor]), sumSum([Movimientos].[Valor]) - sumSum([Movimientos].[VrNoBase]))" & Global.Microsoft.VisualBasic.ChrW(10))})
        Me.cdTotalValor.Multiline = True
        Me.cdTotalValor.Name = "cdTotalValor"
        Me.cdTotalValor.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cdTotalValor.Summary = XrSummary2
        Me.cdTotalValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdTotalValor.TextFormatString = "{0:#,##0.##}"
        Me.cdTotalValor.Weight = 1.1865746928879641R
        '
        'cdTotalImpuestos
        '
        Me.cdTotalImpuestos.Dpi = 254.0!
        Me.cdTotalImpuestos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorIva])")})
        Me.cdTotalImpuestos.Name = "cdTotalImpuestos"
        Me.cdTotalImpuestos.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cdTotalImpuestos.Summary = XrSummary3
        Me.cdTotalImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdTotalImpuestos.TextFormatString = "{0:#,##0.##}"
        Me.cdTotalImpuestos.Weight = 1.0414611156346638R
        '
        'cdTotalReport
        '
        Me.cdTotalReport.Dpi = 254.0!
        Me.cdTotalReport.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorTotal]) + sumSum([Movimientos].[Fletes])")})
        Me.cdTotalReport.Name = "cdTotalReport"
        Me.cdTotalReport.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cdTotalReport.Summary = XrSummary4
        Me.cdTotalReport.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cdTotalReport.TextFormatString = "{0:#,##0.##}"
        Me.cdTotalReport.Weight = 0.98063233953745426R
        '
        'subFormasPago
        '
        Me.subFormasPago.CanShrink = True
        Me.subFormasPago.Dpi = 254.0!
        Me.subFormasPago.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 82.50683!)
        Me.subFormasPago.Name = "subFormasPago"
        Me.subFormasPago.SizeF = New System.Drawing.SizeF(1145.428!, 46.92345!)
        '
        'XrLine1
        '
        Me.XrLine1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(2094.999!, 5.29161!)
        '
        'ValUnidadCalculado
        '
        Me.ValUnidadCalculado.DataMember = "Movimientos"
        Me.ValUnidadCalculado.Expression = "[Costo] / [Cantidad]"
        Me.ValUnidadCalculado.Name = "ValUnidadCalculado"
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tbComentario, Me.XrPanel3, Me.subHeader, Me.XrPanel2})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 259.1746!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'tbComentario
        '
        Me.tbComentario.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.tbComentario.Dpi = 254.0!
        Me.tbComentario.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 225.0!)
        Me.tbComentario.Name = "tbComentario"
        Me.tbComentario.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.tbComentario.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.tbComentario.SizeF = New System.Drawing.SizeF(2085.711!, 30.0!)
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2})
        Me.XrTableRow1.Dpi = 254.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Dpi = 254.0!
        Me.XrTableCell1.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Comentario:"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell1.Weight = 0.17356529310829352R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 254.0!
        Me.XrTableCell2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Comentario]")})
        Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrTableCell2.Multiline = True
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.Weight = 1.7940564423746153R
        '
        'XrPanel3
        '
        Me.XrPanel3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPanel3.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel3.CanGrow = False
        Me.XrPanel3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel9, Me.titleFechaFact, Me.lbFechaFactura, Me.titleFacturaNo, Me.XrLabel41, Me.XrLabel42, Me.lbNumComprobante, Me.lbFacturaNo})
        Me.XrPanel3.Dpi = 254.0!
        Me.XrPanel3.LocationFloat = New DevExpress.Utils.PointFloat(1435.286!, 76.44534!)
        Me.XrPanel3.Name = "XrPanel3"
        Me.XrPanel3.SizeF = New System.Drawing.SizeF(659.7137!, 146.0!)
        Me.XrPanel3.StylePriority.UseBorders = False
        '
        'XrLabel9
        '
        Me.XrLabel9.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(5.388428!, 3.000008!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(151.8293!, 34.99992!)
        Me.XrLabel9.StylePriority.UseBorders = False
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.Text = "Num. Doc:"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'titleFechaFact
        '
        Me.titleFechaFact.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.titleFechaFact.Dpi = 254.0!
        Me.titleFechaFact.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.titleFechaFact.LocationFloat = New DevExpress.Utils.PointFloat(5.388428!, 108.0!)
        Me.titleFechaFact.Name = "titleFechaFact"
        Me.titleFechaFact.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.titleFechaFact.SizeF = New System.Drawing.SizeF(151.8293!, 35.00005!)
        Me.titleFechaFact.StylePriority.UseBorders = False
        Me.titleFechaFact.StylePriority.UseFont = False
        Me.titleFechaFact.StylePriority.UseTextAlignment = False
        Me.titleFechaFact.Text = "Fecha Fact:"
        Me.titleFechaFact.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lbFechaFactura
        '
        Me.lbFechaFactura.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbFechaFactura.CanGrow = False
        Me.lbFechaFactura.Dpi = 254.0!
        Me.lbFechaFactura.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaFactura]")})
        Me.lbFechaFactura.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbFechaFactura.LocationFloat = New DevExpress.Utils.PointFloat(157.2178!, 108.0!)
        Me.lbFechaFactura.Name = "lbFechaFactura"
        Me.lbFechaFactura.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbFechaFactura.SizeF = New System.Drawing.SizeF(493.2067!, 35.00002!)
        Me.lbFechaFactura.StylePriority.UseBorders = False
        Me.lbFechaFactura.StylePriority.UseFont = False
        Me.lbFechaFactura.TextFormatString = "{0:dd'-' MMM'-' yyyy}"
        '
        'titleFacturaNo
        '
        Me.titleFacturaNo.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.titleFacturaNo.Dpi = 254.0!
        Me.titleFacturaNo.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.titleFacturaNo.LocationFloat = New DevExpress.Utils.PointFloat(5.388428!, 73.00005!)
        Me.titleFacturaNo.Name = "titleFacturaNo"
        Me.titleFacturaNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.titleFacturaNo.SizeF = New System.Drawing.SizeF(151.8293!, 34.99995!)
        Me.titleFacturaNo.StylePriority.UseBorders = False
        Me.titleFacturaNo.StylePriority.UseFont = False
        Me.titleFacturaNo.StylePriority.UseTextAlignment = False
        Me.titleFacturaNo.Text = "Factura No:"
        Me.titleFacturaNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel41
        '
        Me.XrLabel41.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel41.Dpi = 254.0!
        Me.XrLabel41.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel41.LocationFloat = New DevExpress.Utils.PointFloat(5.388428!, 38.00002!)
        Me.XrLabel41.Name = "XrLabel41"
        Me.XrLabel41.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel41.SizeF = New System.Drawing.SizeF(151.8293!, 35.00001!)
        Me.XrLabel41.StylePriority.UseBorders = False
        Me.XrLabel41.StylePriority.UseFont = False
        Me.XrLabel41.StylePriority.UseTextAlignment = False
        Me.XrLabel41.Text = "Fecha Doc:"
        Me.XrLabel41.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel42
        '
        Me.XrLabel42.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel42.CanGrow = False
        Me.XrLabel42.Dpi = 254.0!
        Me.XrLabel42.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaDocumento]")})
        Me.XrLabel42.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel42.LocationFloat = New DevExpress.Utils.PointFloat(157.2175!, 38.00003!)
        Me.XrLabel42.Name = "XrLabel42"
        Me.XrLabel42.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel42.SizeF = New System.Drawing.SizeF(493.2069!, 35.00001!)
        Me.XrLabel42.StylePriority.UseBorders = False
        Me.XrLabel42.StylePriority.UseFont = False
        Me.XrLabel42.StylePriority.UseTextAlignment = False
        Me.XrLabel42.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrLabel42.TextFormatString = "{0:dd'-' MMM'-' yyyy}"
        '
        'lbNumComprobante
        '
        Me.lbNumComprobante.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbNumComprobante.CanGrow = False
        Me.lbNumComprobante.Dpi = 254.0!
        Me.lbNumComprobante.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NumComprobante]")})
        Me.lbNumComprobante.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbNumComprobante.LocationFloat = New DevExpress.Utils.PointFloat(157.2178!, 73.00005!)
        Me.lbNumComprobante.Name = "lbNumComprobante"
        Me.lbNumComprobante.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNumComprobante.SizeF = New System.Drawing.SizeF(493.2067!, 34.99995!)
        Me.lbNumComprobante.StylePriority.UseBorders = False
        Me.lbNumComprobante.StylePriority.UseFont = False
        '
        'lbFacturaNo
        '
        Me.lbFacturaNo.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbFacturaNo.CanGrow = False
        Me.lbFacturaNo.Dpi = 254.0!
        Me.lbFacturaNo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FacturaNo]")})
        Me.lbFacturaNo.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbFacturaNo.LocationFloat = New DevExpress.Utils.PointFloat(157.2178!, 3.000061!)
        Me.lbFacturaNo.Name = "lbFacturaNo"
        Me.lbFacturaNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbFacturaNo.SizeF = New System.Drawing.SizeF(493.2072!, 34.99996!)
        Me.lbFacturaNo.StylePriority.UseBorders = False
        Me.lbFacturaNo.StylePriority.UseFont = False
        '
        'XrPanel2
        '
        Me.XrPanel2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrPanel2.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel2.CanGrow = False
        Me.XrPanel2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel46, Me.XrLabel47, Me.XrLabel24, Me.XrLabel26, Me.XrLabel27, Me.XrLabel34, Me.XrLabel50, Me.XrLabel35})
        Me.XrPanel2.Dpi = 254.0!
        Me.XrPanel2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 76.44534!)
        Me.XrPanel2.Name = "XrPanel2"
        Me.XrPanel2.SizeF = New System.Drawing.SizeF(1435.286!, 146.0!)
        Me.XrPanel2.StylePriority.UseBorders = False
        '
        'XrLabel46
        '
        Me.XrLabel46.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel46.Dpi = 254.0!
        Me.XrLabel46.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel46.LocationFloat = New DevExpress.Utils.PointFloat(7.152633!, 108.0!)
        Me.XrLabel46.Name = "XrLabel46"
        Me.XrLabel46.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel46.SizeF = New System.Drawing.SizeF(176.6527!, 35.0!)
        Me.XrLabel46.StylePriority.UseBorders = False
        Me.XrLabel46.StylePriority.UseFont = False
        Me.XrLabel46.StylePriority.UseTextAlignment = False
        Me.XrLabel46.Text = "Email:"
        Me.XrLabel46.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel47
        '
        Me.XrLabel47.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel47.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel47.CanGrow = False
        Me.XrLabel47.Dpi = 254.0!
        Me.XrLabel47.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cliente].[Email]")})
        Me.XrLabel47.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel47.LocationFloat = New DevExpress.Utils.PointFloat(183.8056!, 108.0!)
        Me.XrLabel47.Name = "XrLabel47"
        Me.XrLabel47.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel47.SizeF = New System.Drawing.SizeF(1238.145!, 35.0!)
        Me.XrLabel47.StylePriority.UseBorders = False
        Me.XrLabel47.StylePriority.UseFont = False
        '
        'XrLabel24
        '
        Me.XrLabel24.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel24.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel24.CanGrow = False
        Me.XrLabel24.Dpi = 254.0!
        Me.XrLabel24.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TelefonosCliente]")})
        Me.XrLabel24.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(183.8056!, 73.00005!)
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(1238.145!, 34.99995!)
        Me.XrLabel24.StylePriority.UseBorders = False
        Me.XrLabel24.StylePriority.UseFont = False
        '
        'XrLabel26
        '
        Me.XrLabel26.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel26.Dpi = 254.0!
        Me.XrLabel26.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel26.LocationFloat = New DevExpress.Utils.PointFloat(7.152621!, 73.0!)
        Me.XrLabel26.Name = "XrLabel26"
        Me.XrLabel26.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel26.SizeF = New System.Drawing.SizeF(176.6527!, 35.0!)
        Me.XrLabel26.StylePriority.UseBorders = False
        Me.XrLabel26.StylePriority.UseFont = False
        Me.XrLabel26.StylePriority.UseTextAlignment = False
        Me.XrLabel26.Text = "Telefonos:"
        Me.XrLabel26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel27
        '
        Me.XrLabel27.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel27.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel27.CanGrow = False
        Me.XrLabel27.Dpi = 254.0!
        Me.XrLabel27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DireccionTercero]")})
        Me.XrLabel27.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(183.8056!, 38.0!)
        Me.XrLabel27.Name = "XrLabel27"
        Me.XrLabel27.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel27.SizeF = New System.Drawing.SizeF(1238.145!, 35.00001!)
        Me.XrLabel27.StylePriority.UseBorders = False
        Me.XrLabel27.StylePriority.UseFont = False
        '
        'XrLabel34
        '
        Me.XrLabel34.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel34.Dpi = 254.0!
        Me.XrLabel34.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(7.152621!, 38.0!)
        Me.XrLabel34.Name = "XrLabel34"
        Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel34.SizeF = New System.Drawing.SizeF(176.6527!, 35.0!)
        Me.XrLabel34.StylePriority.UseBorders = False
        Me.XrLabel34.StylePriority.UseFont = False
        Me.XrLabel34.StylePriority.UseTextAlignment = False
        Me.XrLabel34.Text = "Dirección:"
        Me.XrLabel34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel50
        '
        Me.XrLabel50.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel50.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel50.CanGrow = False
        Me.XrLabel50.Dpi = 254.0!
        Me.XrLabel50.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cliente].[NombreTerceroConIdentificacion]")})
        Me.XrLabel50.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel50.LocationFloat = New DevExpress.Utils.PointFloat(183.8056!, 3.000053!)
        Me.XrLabel50.Name = "XrLabel50"
        Me.XrLabel50.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel50.SizeF = New System.Drawing.SizeF(1237.844!, 34.99995!)
        Me.XrLabel50.StylePriority.UseBorders = False
        Me.XrLabel50.StylePriority.UseFont = False
        Me.XrLabel50.TextFormatString = "{0:#,#}"
        '
        'XrLabel35
        '
        Me.XrLabel35.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel35.Dpi = 254.0!
        Me.XrLabel35.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel35.LocationFloat = New DevExpress.Utils.PointFloat(7.152618!, 3.0!)
        Me.XrLabel35.Name = "XrLabel35"
        Me.XrLabel35.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel35.SizeF = New System.Drawing.SizeF(176.6527!, 35.0!)
        Me.XrLabel35.StylePriority.UseBorders = False
        Me.XrLabel35.StylePriority.UseFont = False
        Me.XrLabel35.StylePriority.UseTextAlignment = False
        Me.XrLabel35.Text = "Tercero:"
        Me.XrLabel35.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbUsuario, Me.XrLabel16, Me.XrLabel17, Me.lbTerminal, Me.lbNombreResolucion, Me.lbNombreProveedor, Me.XrLabel7, Me.XrPageInfo4, Me.XrLabel8, Me.XrPageInfo5, Me.XrPanel4, Me.XrPanel5, Me.XrPanel6})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 151.793!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandCufe})
        '
        'lbUsuario
        '
        Me.lbUsuario.Dpi = 254.0!
        Me.lbUsuario.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbUsuario.LocationFloat = New DevExpress.Utils.PointFloat(481.8253!, 91.79301!)
        Me.lbUsuario.Multiline = True
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbUsuario.SizeF = New System.Drawing.SizeF(235.9201!, 29.99998!)
        Me.lbUsuario.StylePriority.UseFont = False
        Me.lbUsuario.StylePriority.UseTextAlignment = False
        Me.lbUsuario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel16
        '
        Me.XrLabel16.Dpi = 254.0!
        Me.XrLabel16.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(420.4742!, 91.79301!)
        Me.XrLabel16.Multiline = True
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(61.35104!, 29.99998!)
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.StylePriority.UseTextAlignment = False
        Me.XrLabel16.Text = "Por:"
        Me.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel17
        '
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(717.7454!, 91.79301!)
        Me.XrLabel17.Multiline = True
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(57.06622!, 29.99998!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.Text = "PC:"
        '
        'lbTerminal
        '
        Me.lbTerminal.Dpi = 254.0!
        Me.lbTerminal.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.lbTerminal.LocationFloat = New DevExpress.Utils.PointFloat(774.8116!, 91.79321!)
        Me.lbTerminal.Multiline = True
        Me.lbTerminal.Name = "lbTerminal"
        Me.lbTerminal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTerminal.SizeF = New System.Drawing.SizeF(235.9201!, 29.99998!)
        Me.lbTerminal.StylePriority.UseFont = False
        Me.lbTerminal.StylePriority.UseTextAlignment = False
        Me.lbTerminal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbNombreResolucion
        '
        Me.lbNombreResolucion.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbNombreResolucion.AutoWidth = True
        Me.lbNombreResolucion.BackColor = System.Drawing.Color.Transparent
        Me.lbNombreResolucion.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbNombreResolucion.CanShrink = True
        Me.lbNombreResolucion.Dpi = 254.0!
        Me.lbNombreResolucion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ObjetoResolucionDIAN].[NombreResolucion]")})
        Me.lbNombreResolucion.Font = New DevExpress.Drawing.DXFont("Arial", 6.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbNombreResolucion.LocationFloat = New DevExpress.Utils.PointFloat(4.521026!, 121.793!)
        Me.lbNombreResolucion.Name = "lbNombreResolucion"
        Me.lbNombreResolucion.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreResolucion.SizeF = New System.Drawing.SizeF(1374.401!, 30.00005!)
        Me.lbNombreResolucion.StylePriority.UseBackColor = False
        Me.lbNombreResolucion.StylePriority.UseBorders = False
        Me.lbNombreResolucion.StylePriority.UseFont = False
        Me.lbNombreResolucion.StylePriority.UseTextAlignment = False
        Me.lbNombreResolucion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbNombreProveedor
        '
        Me.lbNombreProveedor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbNombreProveedor.CanGrow = False
        Me.lbNombreProveedor.Dpi = 254.0!
        Me.lbNombreProveedor.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.2!)
        Me.lbNombreProveedor.LocationFloat = New DevExpress.Utils.PointFloat(1378.922!, 121.793!)
        Me.lbNombreProveedor.Name = "lbNombreProveedor"
        Me.lbNombreProveedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreProveedor.SizeF = New System.Drawing.SizeF(371.6647!, 30.00002!)
        Me.lbNombreProveedor.StylePriority.UseFont = False
        Me.lbNombreProveedor.Text = "PeldenixSQL - Facturación"
        '
        'XrLabel7
        '
        Me.XrLabel7.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1750.587!, 90.93546!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(112.146!, 30.00002!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Pagina:"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrPageInfo4
        '
        Me.XrPageInfo4.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo4.Dpi = 254.0!
        Me.XrPageInfo4.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo4.LocationFloat = New DevExpress.Utils.PointFloat(1862.734!, 90.93518!)
        Me.XrPageInfo4.Name = "XrPageInfo4"
        Me.XrPageInfo4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo4.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        Me.XrPageInfo4.SizeF = New System.Drawing.SizeF(92.60352!, 30.00012!)
        Me.XrPageInfo4.StylePriority.UseFont = False
        Me.XrPageInfo4.StylePriority.UseTextAlignment = False
        Me.XrPageInfo4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel8
        '
        Me.XrLabel8.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1955.337!, 90.93561!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(39.6875!, 30.00002!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.Text = "de"
        '
        'XrPageInfo5
        '
        Me.XrPageInfo5.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo5.Dpi = 254.0!
        Me.XrPageInfo5.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo5.LocationFloat = New DevExpress.Utils.PointFloat(1995.025!, 90.93561!)
        Me.XrPageInfo5.Name = "XrPageInfo5"
        Me.XrPageInfo5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo5.PageInfo = DevExpress.XtraPrinting.PageInfo.Total
        Me.XrPageInfo5.SizeF = New System.Drawing.SizeF(95.25024!, 30.00001!)
        Me.XrPageInfo5.StylePriority.UseFont = False
        Me.XrPageInfo5.StylePriority.UseTextAlignment = False
        Me.XrPageInfo5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPanel4
        '
        Me.XrPanel4.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel4.CanGrow = False
        Me.XrPanel4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel10, Me.XrLabel11})
        Me.XrPanel4.Dpi = 254.0!
        Me.XrPanel4.LocationFloat = New DevExpress.Utils.PointFloat(2.785109!, 0.0!)
        Me.XrPanel4.Name = "XrPanel4"
        Me.XrPanel4.SizeF = New System.Drawing.SizeF(417.6891!, 90.93562!)
        Me.XrPanel4.StylePriority.UseBorders = False
        '
        'XrLabel10
        '
        Me.XrLabel10.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel10.CanGrow = False
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 49.60818!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(408.9627!, 30.0!)
        Me.XrLabel10.StylePriority.UseBorders = False
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = "Elaboró"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel11
        '
        Me.XrLabel11.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel11.CanGrow = False
        Me.XrLabel11.Dpi = 254.0!
        Me.XrLabel11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Usuario]")})
        Me.XrLabel11.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 4.0!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(408.9627!, 45.60821!)
        Me.XrLabel11.StylePriority.UseBorders = False
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPanel5
        '
        Me.XrPanel5.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel5.CanGrow = False
        Me.XrPanel5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel12})
        Me.XrPanel5.Dpi = 254.0!
        Me.XrPanel5.LocationFloat = New DevExpress.Utils.PointFloat(420.4742!, 0.0!)
        Me.XrPanel5.Name = "XrPanel5"
        Me.XrPanel5.SizeF = New System.Drawing.SizeF(275.3471!, 90.93562!)
        Me.XrPanel5.StylePriority.UseBorders = False
        '
        'XrLabel12
        '
        Me.XrLabel12.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel12.CanGrow = False
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 49.6082!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(266.7921!, 29.99994!)
        Me.XrLabel12.StylePriority.UseBorders = False
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "Revisó"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPanel6
        '
        Me.XrPanel6.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrPanel6.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Left) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel6.CanGrow = False
        Me.XrPanel6.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel13, Me.XrLabel15})
        Me.XrPanel6.Dpi = 254.0!
        Me.XrPanel6.LocationFloat = New DevExpress.Utils.PointFloat(695.8213!, 0.0!)
        Me.XrPanel6.Name = "XrPanel6"
        Me.XrPanel6.SizeF = New System.Drawing.SizeF(1394.179!, 90.93562!)
        Me.XrPanel6.StylePriority.UseBorders = False
        '
        'XrLabel13
        '
        Me.XrLabel13.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel13.CanGrow = False
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(685.4218!, 49.60816!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(257.4866!, 29.99995!)
        Me.XrLabel13.StylePriority.UseBorders = False
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.Text = "DE:"
        '
        'XrLabel15
        '
        Me.XrLabel15.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel15.CanGrow = False
        Me.XrLabel15.Dpi = 254.0!
        Me.XrLabel15.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(6.309875!, 49.60816!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(679.1121!, 29.99995!)
        Me.XrLabel15.StylePriority.UseBorders = False
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.Text = "Aceptada y Recibida (Firma y sello) C.C."
        '
        'SubBandCufe
        '
        Me.SubBandCufe.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbCufe})
        Me.SubBandCufe.Dpi = 254.0!
        Me.SubBandCufe.HeightF = 28.47129!
        Me.SubBandCufe.Name = "SubBandCufe"
        Me.SubBandCufe.Visible = False
        '
        'lbCufe
        '
        Me.lbCufe.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbCufe.AutoWidth = True
        Me.lbCufe.BackColor = System.Drawing.Color.Transparent
        Me.lbCufe.CanShrink = True
        Me.lbCufe.Dpi = 254.0!
        Me.lbCufe.Font = New DevExpress.Drawing.DXFont("Arial", 6.5!)
        Me.lbCufe.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lbCufe.Name = "lbCufe"
        Me.lbCufe.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCufe.SizeF = New System.Drawing.SizeF(2095.0!, 23.7978!)
        Me.lbCufe.StylePriority.UseBackColor = False
        Me.lbCufe.StylePriority.UseFont = False
        Me.lbCufe.StylePriority.UseTextAlignment = False
        Me.lbCufe.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'DocumentoInventarioConsulta
        '
        Me.DocumentoInventarioConsulta.DataSource = GetType(ZalvaBex.DocumentoInventarioConsulta)
        Me.DocumentoInventarioConsulta.Name = "DocumentoInventarioConsulta"
        '
        'rptDocumentoInventario
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.PageHeader, Me.DetalleMovimientos, Me.ReportFooter, Me.PageFooter, Me.ReportHeader})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.ValUnidadCalculado})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.DocumentoInventarioConsulta})
        Me.DataSource = Me.DocumentoInventarioConsulta
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(26.0!, 38.0!, 19.0!, 22.0!)
        Me.PageHeightF = 2794
        Me.PageWidthF = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "26.1"
        Watermark2.Font = New DevExpress.Drawing.DXFont("Arial", 90.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Watermark2.ForeColor = System.Drawing.Color.Silver
        Watermark2.Id = "Watermark1"
        Watermark2.TextTransparency = 162
        Me.Watermarks.AddRange(New DevExpress.XtraPrinting.Drawing.Watermark() {Watermark2})
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaTotalesNotaAjuste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaTotales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbComentario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
