<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptConsultaMovimientoInventario
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose method to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraReport designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the XtraReport Designer
    'It can be modified using the XtraReport Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GroupSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim GroupSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim GroupSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim GroupSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim GroupSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTalla = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbVencimiento = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrPanel1 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.headerLote = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.headerVencimiento = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.headerTalla = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel43 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel40 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lbValorFinalTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbSaldoFinalProductos = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo3 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbUsuario = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.idPc = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo2 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrupoProducto = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbValorAnterior = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCantidadAnterior = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbSaldoAnterior = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.FooterProducto = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.lbValorFinalProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbSaldoFinalProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCantidadFinalProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTotalBodega = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbFinalBodega = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorFinalBodega = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.GrupoBodega = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbNombreBodega = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbBodega = New DevExpress.XtraReports.UI.XRLabel()
        Me.FooterBodega = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail1 = New DevExpress.XtraReports.UI.DetailBand()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 47.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 59.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0.10853!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'XrLabel18
        '
        Me.XrLabel18.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel18.Dpi = 254.0!
        Me.XrLabel18.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Bodega]")})
        Me.XrLabel18.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(365.3129!, 0.0!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(114.4397!, 31.82618!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.StylePriority.UseTextAlignment = False
        Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel15
        '
        Me.XrLabel15.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel15.Dpi = 254.0!
        Me.XrLabel15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DocumentoNombre]")})
        Me.XrLabel15.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(479.7525!, 0.6788445!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(244.0689!, 31.14734!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.StylePriority.UseTextAlignment = False
        Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel14
        '
        Me.XrLabel14.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel14.CanGrow = False
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValSale]")})
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(1325.479!, 0.6788452!)
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(274.0746!, 31.14734!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel14.TextFormatString = "{0:c2}"
        '
        'XrLabel12
        '
        Me.XrLabel12.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel12.CanGrow = False
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadFinal]")})
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(1599.553!, 0.6788452!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(160.7268!, 31.14734!)
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel9
        '
        Me.XrLabel9.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ListaMovimientos].[FechaDoc]")})
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(149.5122!, 0.0!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(215.8007!, 31.82618!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        Me.XrLabel9.TextFormatString = "{0:dd/MM/yyyy}"
        '
        'XrLabel4
        '
        Me.XrLabel4.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ListaMovimientos].[Tipo]")})
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(9.151599!, 0.0!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(140.3605!, 31.82618!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel5
        '
        Me.XrLabel5.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel5.CanGrow = False
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantEntra]")})
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(723.8214!, 0.6788445!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(168.6531!, 31.14734!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel13
        '
        Me.XrLabel13.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel13.CanGrow = False
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorFinal]")})
        Me.XrLabel13.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(1760.28!, 0.6788452!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(270.7191!, 31.14734!)
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel13.TextFormatString = "{0:c2}"
        '
        'lbTalla
        '
        Me.lbTalla.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbTalla.CanGrow = False
        Me.lbTalla.Dpi = 254.0!
        Me.lbTalla.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValEntra]")})
        Me.lbTalla.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTalla.LocationFloat = New DevExpress.Utils.PointFloat(892.4745!, 0.6787376!)
        Me.lbTalla.Name = "lbTalla"
        Me.lbTalla.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTalla.SizeF = New System.Drawing.SizeF(286.9769!, 31.14734!)
        Me.lbTalla.StylePriority.UseFont = False
        Me.lbTalla.StylePriority.UseTextAlignment = False
        Me.lbTalla.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.lbTalla.TextFormatString = "{0:c2}"
        '
        'lbVencimiento
        '
        Me.lbVencimiento.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbVencimiento.CanGrow = False
        Me.lbVencimiento.Dpi = 254.0!
        Me.lbVencimiento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantSale]")})
        Me.lbVencimiento.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbVencimiento.LocationFloat = New DevExpress.Utils.PointFloat(1179.451!, 0.6787376!)
        Me.lbVencimiento.Name = "lbVencimiento"
        Me.lbVencimiento.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbVencimiento.SizeF = New System.Drawing.SizeF(146.0282!, 31.14734!)
        Me.lbVencimiento.StylePriority.UseFont = False
        Me.lbVencimiento.StylePriority.UseTextAlignment = False
        Me.lbVencimiento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 138.0658!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'subHeader
        '
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2036.0!, 137.1536!)
        '
        'XrPanel1
        '
        Me.XrPanel1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrPanel1.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2, Me.XrLabel1, Me.headerLote, Me.XrLabel7, Me.headerVencimiento, Me.XrLabel3, Me.XrLabel6, Me.headerTalla, Me.XrLabel43, Me.XrLabel40})
        Me.XrPanel1.Dpi = 254.0!
        Me.XrPanel1.LocationFloat = New DevExpress.Utils.PointFloat(1.999968!, 0.0!)
        Me.XrPanel1.Name = "XrPanel1"
        Me.XrPanel1.SizeF = New System.Drawing.SizeF(2034.0!, 40.0!)
        Me.XrPanel1.StylePriority.UseBorders = False
        '
        'XrLabel2
        '
        Me.XrLabel2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel2.AutoWidth = True
        Me.XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(1321.48!, 6.148023!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(274.0742!, 30.0!)
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Valor Sale"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel1
        '
        Me.XrLabel1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel1.AutoWidth = True
        Me.XrLabel1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(1172.452!, 6.148082!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(149.0285!, 29.99999!)
        Me.XrLabel1.StylePriority.UseBorders = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Cant Sale"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'headerLote
        '
        Me.headerLote.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.headerLote.AutoWidth = True
        Me.headerLote.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.headerLote.Dpi = 254.0!
        Me.headerLote.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.headerLote.LocationFloat = New DevExpress.Utils.PointFloat(886.4755!, 6.14807!)
        Me.headerLote.Name = "headerLote"
        Me.headerLote.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.headerLote.SizeF = New System.Drawing.SizeF(285.9767!, 30.0!)
        Me.headerLote.StylePriority.UseBorders = False
        Me.headerLote.StylePriority.UseFont = False
        Me.headerLote.StylePriority.UseTextAlignment = False
        Me.headerLote.Text = "Valor Entra"
        Me.headerLote.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel7
        '
        Me.XrLabel7.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel7.AutoWidth = True
        Me.XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(475.7535!, 6.148092!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(242.0691!, 30.0!)
        Me.XrLabel7.StylePriority.UseBorders = False
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "No Doc."
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'headerVencimiento
        '
        Me.headerVencimiento.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.headerVencimiento.AutoWidth = True
        Me.headerVencimiento.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.headerVencimiento.Dpi = 254.0!
        Me.headerVencimiento.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.headerVencimiento.LocationFloat = New DevExpress.Utils.PointFloat(1756.281!, 6.148023!)
        Me.headerVencimiento.Name = "headerVencimiento"
        Me.headerVencimiento.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.headerVencimiento.SizeF = New System.Drawing.SizeF(270.7194!, 30.0!)
        Me.headerVencimiento.StylePriority.UseBorders = False
        Me.headerVencimiento.StylePriority.UseFont = False
        Me.headerVencimiento.StylePriority.UseTextAlignment = False
        Me.headerVencimiento.Text = "Valor Saldo"
        Me.headerVencimiento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel3
        '
        Me.XrLabel3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel3.AutoWidth = True
        Me.XrLabel3.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(363.3137!, 6.148083!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(112.4398!, 30.0!)
        Me.XrLabel3.StylePriority.UseBorders = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Bod"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel6
        '
        Me.XrLabel6.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel6.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(6.152405!, 6.148092!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(140.3602!, 30.0!)
        Me.XrLabel6.StylePriority.UseBorders = False
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Tipo"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'headerTalla
        '
        Me.headerTalla.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.headerTalla.AutoWidth = True
        Me.headerTalla.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.headerTalla.Dpi = 254.0!
        Me.headerTalla.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.headerTalla.LocationFloat = New DevExpress.Utils.PointFloat(717.8224!, 6.148092!)
        Me.headerTalla.Name = "headerTalla"
        Me.headerTalla.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.headerTalla.SizeF = New System.Drawing.SizeF(168.6531!, 30.0!)
        Me.headerTalla.StylePriority.UseBorders = False
        Me.headerTalla.StylePriority.UseFont = False
        Me.headerTalla.StylePriority.UseTextAlignment = False
        Me.headerTalla.Text = "Cant Entra"
        Me.headerTalla.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel43
        '
        Me.XrLabel43.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel43.AutoWidth = True
        Me.XrLabel43.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel43.Dpi = 254.0!
        Me.XrLabel43.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel43.LocationFloat = New DevExpress.Utils.PointFloat(1595.554!, 6.14805!)
        Me.XrLabel43.Name = "XrLabel43"
        Me.XrLabel43.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel43.SizeF = New System.Drawing.SizeF(160.7264!, 30.0!)
        Me.XrLabel43.StylePriority.UseBorders = False
        Me.XrLabel43.StylePriority.UseFont = False
        Me.XrLabel43.StylePriority.UseTextAlignment = False
        Me.XrLabel43.Text = "Cant Saldo"
        Me.XrLabel43.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel40
        '
        Me.XrLabel40.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel40.AutoWidth = True
        Me.XrLabel40.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel40.Dpi = 254.0!
        Me.XrLabel40.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel40.LocationFloat = New DevExpress.Utils.PointFloat(146.5126!, 6.148092!)
        Me.XrLabel40.Name = "XrLabel40"
        Me.XrLabel40.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel40.SizeF = New System.Drawing.SizeF(216.8011!, 30.0!)
        Me.XrLabel40.StylePriority.UseBorders = False
        Me.XrLabel40.StylePriority.UseFont = False
        Me.XrLabel40.StylePriority.UseTextAlignment = False
        Me.XrLabel40.Text = "Fecha"
        Me.XrLabel40.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbValorFinalTotal, Me.lbSaldoFinalProductos, Me.XrLine2})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 82.49205!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'lbValorFinalTotal
        '
        Me.lbValorFinalTotal.BackColor = System.Drawing.Color.Transparent
        Me.lbValorFinalTotal.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorFinalTotal.CanGrow = False
        Me.lbValorFinalTotal.Dpi = 254.0!
        Me.lbValorFinalTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorFinal])")})
        Me.lbValorFinalTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbValorFinalTotal.LocationFloat = New DevExpress.Utils.PointFloat(1597.554!, 36.78285!)
        Me.lbValorFinalTotal.Name = "lbValorFinalTotal"
        Me.lbValorFinalTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorFinalTotal.SizeF = New System.Drawing.SizeF(438.446!, 35.0!)
        Me.lbValorFinalTotal.StylePriority.UseBackColor = False
        Me.lbValorFinalTotal.StylePriority.UseBorders = False
        Me.lbValorFinalTotal.StylePriority.UseFont = False
        Me.lbValorFinalTotal.StylePriority.UseTextAlignment = False
        GroupSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lbValorFinalTotal.Summary = GroupSummary1
        Me.lbValorFinalTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.lbValorFinalTotal.TextFormatString = "{0:c2}"
        '
        'lbSaldoFinalProductos
        '
        Me.lbSaldoFinalProductos.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbSaldoFinalProductos.Dpi = 254.0!
        Me.lbSaldoFinalProductos.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbSaldoFinalProductos.LocationFloat = New DevExpress.Utils.PointFloat(1191.12!, 36.78274!)
        Me.lbSaldoFinalProductos.Name = "lbSaldoFinalProductos"
        Me.lbSaldoFinalProductos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbSaldoFinalProductos.SizeF = New System.Drawing.SizeF(406.434!, 35.0!)
        Me.lbSaldoFinalProductos.StylePriority.UseBorders = False
        Me.lbSaldoFinalProductos.StylePriority.UseFont = False
        Me.lbSaldoFinalProductos.StylePriority.UseTextAlignment = False
        Me.lbSaldoFinalProductos.Text = "Total Saldo Productos:"
        Me.lbSaldoFinalProductos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 24.99998!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(2036.0!, 11.7829!)
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel25, Me.XrPageInfo3, Me.XrLabel23, Me.lbUsuario, Me.XrLabel10, Me.idPc, Me.XrLabel22, Me.XrPageInfo1, Me.XrLabel17, Me.XrPageInfo2, Me.XrLabel24})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 77.08625!
        Me.PageFooter.Name = "PageFooter"
        '
        'XrLabel25
        '
        Me.XrLabel25.Dpi = 254.0!
        Me.XrLabel25.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel25.LocationFloat = New DevExpress.Utils.PointFloat(4.720688E-05!, 10.86801!)
        Me.XrLabel25.Name = "XrLabel25"
        Me.XrLabel25.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel25.SizeF = New System.Drawing.SizeF(179.3027!, 30.0!)
        Me.XrLabel25.StylePriority.UseFont = False
        Me.XrLabel25.Text = "Impreso el:"
        '
        'XrPageInfo3
        '
        Me.XrPageInfo3.Dpi = 254.0!
        Me.XrPageInfo3.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo3.LocationFloat = New DevExpress.Utils.PointFloat(179.3028!, 10.86801!)
        Me.XrPageInfo3.Name = "XrPageInfo3"
        Me.XrPageInfo3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo3.PageInfo = DevExpress.XtraPrinting.PageInfo.DateTime
        Me.XrPageInfo3.SizeF = New System.Drawing.SizeF(298.4503!, 30.00001!)
        Me.XrPageInfo3.StylePriority.UseFont = False
        Me.XrPageInfo3.TextFormatString = "{0:dd/MM/yyyy hh:mm tt}"
        '
        'XrLabel23
        '
        Me.XrLabel23.Dpi = 254.0!
        Me.XrLabel23.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(477.7533!, 10.86801!)
        Me.XrLabel23.Name = "XrLabel23"
        Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel23.SizeF = New System.Drawing.SizeF(139.4354!, 30.00001!)
        Me.XrLabel23.StylePriority.UseFont = False
        Me.XrLabel23.Text = "Usuario:"
        '
        'lbUsuario
        '
        Me.lbUsuario.Dpi = 254.0!
        Me.lbUsuario.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbUsuario.LocationFloat = New DevExpress.Utils.PointFloat(617.1887!, 10.86801!)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbUsuario.SizeF = New System.Drawing.SizeF(407.5574!, 30.00001!)
        Me.lbUsuario.StylePriority.UseFont = False
        '
        'XrLabel10
        '
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1024.746!, 10.86801!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(80.74622!, 30.00001!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.Text = "Pc:"
        '
        'idPc
        '
        Me.idPc.Dpi = 254.0!
        Me.idPc.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.idPc.LocationFloat = New DevExpress.Utils.PointFloat(1105.492!, 10.86798!)
        Me.idPc.Name = "idPc"
        Me.idPc.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idPc.SizeF = New System.Drawing.SizeF(468.311!, 30.00012!)
        Me.idPc.StylePriority.UseFont = False
        '
        'XrLabel22
        '
        Me.XrLabel22.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel22.Dpi = 254.0!
        Me.XrLabel22.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1573.803!, 10.86803!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(215.1926!, 30.00001!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.Text = "Pagina:"
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrPageInfo1.Dpi = 254.0!
        Me.XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1788.997!, 10.86801!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo1.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(92.60352!, 30.00012!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel17
        '
        Me.XrLabel17.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1881.6!, 10.86801!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(61.14954!, 30.00001!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.Text = "de"
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPageInfo2
        '
        Me.XrPageInfo2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.XrPageInfo2.Dpi = 254.0!
        Me.XrPageInfo2.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo2.LocationFloat = New DevExpress.Utils.PointFloat(1942.75!, 10.86802!)
        Me.XrPageInfo2.Name = "XrPageInfo2"
        Me.XrPageInfo2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo2.PageInfo = DevExpress.XtraPrinting.PageInfo.Total
        Me.XrPageInfo2.SizeF = New System.Drawing.SizeF(86.25049!, 30.00001!)
        Me.XrPageInfo2.StylePriority.UseFont = False
        Me.XrPageInfo2.StylePriority.UseTextAlignment = False
        Me.XrPageInfo2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel24
        '
        Me.XrLabel24.Dpi = 254.0!
        Me.XrLabel24.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 47.08625!)
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(383.6459!, 30.0!)
        Me.XrLabel24.StylePriority.UseFont = False
        Me.XrLabel24.Text = "PeldenixSQL - Facturación"
        '
        'GrupoProducto
        '
        Me.GrupoProducto.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3, Me.lbValorAnterior, Me.lbCantidadAnterior, Me.lbSaldoAnterior, Me.lbNombreProducto, Me.lbProducto})
        Me.GrupoProducto.Dpi = 254.0!
        Me.GrupoProducto.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Codigo", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoProducto.HeightF = 57.01031!
        Me.GrupoProducto.Name = "GrupoProducto"
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 40.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(2036.0!, 10.0!)
        '
        'lbValorAnterior
        '
        Me.lbValorAnterior.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbValorAnterior.AutoWidth = True
        Me.lbValorAnterior.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorAnterior.Dpi = 254.0!
        Me.lbValorAnterior.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorAnterior]")})
        Me.lbValorAnterior.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorAnterior.LocationFloat = New DevExpress.Utils.PointFloat(1760.28!, 10.00002!)
        Me.lbValorAnterior.Name = "lbValorAnterior"
        Me.lbValorAnterior.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorAnterior.SizeF = New System.Drawing.SizeF(275.7202!, 29.99998!)
        Me.lbValorAnterior.StylePriority.UseBorders = False
        Me.lbValorAnterior.StylePriority.UseFont = False
        Me.lbValorAnterior.StylePriority.UseTextAlignment = False
        Me.lbValorAnterior.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.lbValorAnterior.TextFormatString = "{0:c2}"
        '
        'lbCantidadAnterior
        '
        Me.lbCantidadAnterior.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbCantidadAnterior.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCantidadAnterior.CanGrow = False
        Me.lbCantidadAnterior.Dpi = 254.0!
        Me.lbCantidadAnterior.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadAnterior]")})
        Me.lbCantidadAnterior.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbCantidadAnterior.LocationFloat = New DevExpress.Utils.PointFloat(1599.553!, 10.00002!)
        Me.lbCantidadAnterior.Name = "lbCantidadAnterior"
        Me.lbCantidadAnterior.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCantidadAnterior.SizeF = New System.Drawing.SizeF(160.7264!, 29.99998!)
        Me.lbCantidadAnterior.StylePriority.UseBorders = False
        Me.lbCantidadAnterior.StylePriority.UseFont = False
        Me.lbCantidadAnterior.StylePriority.UseTextAlignment = False
        Me.lbCantidadAnterior.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'lbSaldoAnterior
        '
        Me.lbSaldoAnterior.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbSaldoAnterior.AutoWidth = True
        Me.lbSaldoAnterior.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbSaldoAnterior.Dpi = 254.0!
        Me.lbSaldoAnterior.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbSaldoAnterior.LocationFloat = New DevExpress.Utils.PointFloat(1181.452!, 10.0!)
        Me.lbSaldoAnterior.Name = "lbSaldoAnterior"
        Me.lbSaldoAnterior.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbSaldoAnterior.SizeF = New System.Drawing.SizeF(418.1016!, 30.0!)
        Me.lbSaldoAnterior.StylePriority.UseBorders = False
        Me.lbSaldoAnterior.StylePriority.UseFont = False
        Me.lbSaldoAnterior.StylePriority.UseTextAlignment = False
        Me.lbSaldoAnterior.Text = "Saldo Anterior:"
        Me.lbSaldoAnterior.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        '
        'lbNombreProducto
        '
        Me.lbNombreProducto.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbNombreProducto.AutoWidth = True
        Me.lbNombreProducto.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbNombreProducto.Dpi = 254.0!
        Me.lbNombreProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Nombre]")})
        Me.lbNombreProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreProducto.LocationFloat = New DevExpress.Utils.PointFloat(193.798!, 10.0!)
        Me.lbNombreProducto.Name = "lbNombreProducto"
        Me.lbNombreProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreProducto.SizeF = New System.Drawing.SizeF(987.6538!, 30.0!)
        Me.lbNombreProducto.StylePriority.UseBorders = False
        Me.lbNombreProducto.StylePriority.UseFont = False
        Me.lbNombreProducto.StylePriority.UseTextAlignment = False
        Me.lbNombreProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lbProducto
        '
        Me.lbProducto.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbProducto.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbProducto.Dpi = 254.0!
        Me.lbProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Codigo]")})
        Me.lbProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbProducto.LocationFloat = New DevExpress.Utils.PointFloat(2.000015!, 10.0!)
        Me.lbProducto.Name = "lbProducto"
        Me.lbProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbProducto.SizeF = New System.Drawing.SizeF(191.798!, 30.0!)
        Me.lbProducto.StylePriority.UseBorders = False
        Me.lbProducto.StylePriority.UseFont = False
        Me.lbProducto.StylePriority.UseTextAlignment = False
        Me.lbProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'FooterProducto
        '
        Me.FooterProducto.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbValorFinalProducto, Me.lbSaldoFinalProducto, Me.lbCantidadFinalProducto, Me.XrLine1})
        Me.FooterProducto.Dpi = 254.0!
        Me.FooterProducto.HeightF = 51.59825!
        Me.FooterProducto.Name = "FooterProducto"
        '
        'lbValorFinalProducto
        '
        Me.lbValorFinalProducto.BackColor = System.Drawing.Color.Transparent
        Me.lbValorFinalProducto.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorFinalProducto.CanGrow = False
        Me.lbValorFinalProducto.Dpi = 254.0!
        Me.lbValorFinalProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorFinal]")})
        Me.lbValorFinalProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.lbValorFinalProducto.LocationFloat = New DevExpress.Utils.PointFloat(1758.281!, 9.999981!)
        Me.lbValorFinalProducto.Name = "lbValorFinalProducto"
        Me.lbValorFinalProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorFinalProducto.SizeF = New System.Drawing.SizeF(277.7188!, 34.0!)
        Me.lbValorFinalProducto.StylePriority.UseBackColor = False
        Me.lbValorFinalProducto.StylePriority.UseBorders = False
        Me.lbValorFinalProducto.StylePriority.UseFont = False
        Me.lbValorFinalProducto.StylePriority.UseTextAlignment = False
        GroupSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbValorFinalProducto.Summary = GroupSummary2
        Me.lbValorFinalProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.lbValorFinalProducto.TextFormatString = "{0:c2}"
        '
        'lbSaldoFinalProducto
        '
        Me.lbSaldoFinalProducto.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbSaldoFinalProducto.Dpi = 254.0!
        Me.lbSaldoFinalProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.lbSaldoFinalProducto.LocationFloat = New DevExpress.Utils.PointFloat(1191.12!, 9.999981!)
        Me.lbSaldoFinalProducto.Name = "lbSaldoFinalProducto"
        Me.lbSaldoFinalProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbSaldoFinalProducto.SizeF = New System.Drawing.SizeF(406.4341!, 34.0!)
        Me.lbSaldoFinalProducto.StylePriority.UseBorders = False
        Me.lbSaldoFinalProducto.StylePriority.UseFont = False
        Me.lbSaldoFinalProducto.StylePriority.UseTextAlignment = False
        Me.lbSaldoFinalProducto.Text = "Saldo Final:"
        Me.lbSaldoFinalProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        '
        'lbCantidadFinalProducto
        '
        Me.lbCantidadFinalProducto.BackColor = System.Drawing.Color.Transparent
        Me.lbCantidadFinalProducto.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCantidadFinalProducto.CanGrow = False
        Me.lbCantidadFinalProducto.Dpi = 254.0!
        Me.lbCantidadFinalProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadFinal]")})
        Me.lbCantidadFinalProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.lbCantidadFinalProducto.LocationFloat = New DevExpress.Utils.PointFloat(1597.554!, 9.999981!)
        Me.lbCantidadFinalProducto.Name = "lbCantidadFinalProducto"
        Me.lbCantidadFinalProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCantidadFinalProducto.SizeF = New System.Drawing.SizeF(160.7271!, 34.0!)
        Me.lbCantidadFinalProducto.StylePriority.UseBackColor = False
        Me.lbCantidadFinalProducto.StylePriority.UseBorders = False
        Me.lbCantidadFinalProducto.StylePriority.UseFont = False
        Me.lbCantidadFinalProducto.StylePriority.UseTextAlignment = False
        GroupSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbCantidadFinalProducto.Summary = GroupSummary3
        Me.lbCantidadFinalProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        Me.lbCantidadFinalProducto.TextFormatString = "{0:#,##0.##}"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(2036.0!, 10.0!)
        '
        'lbTotalBodega
        '
        Me.lbTotalBodega.BackColor = System.Drawing.Color.Transparent
        Me.lbTotalBodega.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbTotalBodega.Dpi = 254.0!
        Me.lbTotalBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalBodega.LocationFloat = New DevExpress.Utils.PointFloat(1191.12!, 9.999819!)
        Me.lbTotalBodega.Name = "lbTotalBodega"
        Me.lbTotalBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalBodega.SizeF = New System.Drawing.SizeF(406.4342!, 34.0!)
        Me.lbTotalBodega.StylePriority.UseBackColor = False
        Me.lbTotalBodega.StylePriority.UseBorders = False
        Me.lbTotalBodega.StylePriority.UseFont = False
        Me.lbTotalBodega.StylePriority.UseTextAlignment = False
        Me.lbTotalBodega.Text = "Total Saldo Bodega:"
        Me.lbTotalBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        '
        'lbFinalBodega
        '
        Me.lbFinalBodega.BackColor = System.Drawing.Color.Transparent
        Me.lbFinalBodega.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbFinalBodega.CanGrow = False
        Me.lbFinalBodega.Dpi = 254.0!
        Me.lbFinalBodega.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Bodega]")})
        Me.lbFinalBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbFinalBodega.LocationFloat = New DevExpress.Utils.PointFloat(1597.554!, 10.00003!)
        Me.lbFinalBodega.Name = "lbFinalBodega"
        Me.lbFinalBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbFinalBodega.SizeF = New System.Drawing.SizeF(160.7263!, 33.99998!)
        Me.lbFinalBodega.StylePriority.UseBackColor = False
        Me.lbFinalBodega.StylePriority.UseBorders = False
        Me.lbFinalBodega.StylePriority.UseFont = False
        Me.lbFinalBodega.StylePriority.UseTextAlignment = False
        GroupSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Page
        Me.lbFinalBodega.Summary = GroupSummary4
        Me.lbFinalBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'lbValorFinalBodega
        '
        Me.lbValorFinalBodega.BackColor = System.Drawing.Color.Transparent
        Me.lbValorFinalBodega.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorFinalBodega.CanGrow = False
        Me.lbValorFinalBodega.Dpi = 254.0!
        Me.lbValorFinalBodega.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorFinal])")})
        Me.lbValorFinalBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbValorFinalBodega.LocationFloat = New DevExpress.Utils.PointFloat(1758.281!, 9.999927!)
        Me.lbValorFinalBodega.Name = "lbValorFinalBodega"
        Me.lbValorFinalBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorFinalBodega.SizeF = New System.Drawing.SizeF(277.7194!, 34.0!)
        Me.lbValorFinalBodega.StylePriority.UseBackColor = False
        Me.lbValorFinalBodega.StylePriority.UseBorders = False
        Me.lbValorFinalBodega.StylePriority.UseFont = False
        Me.lbValorFinalBodega.StylePriority.UseTextAlignment = False
        GroupSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbValorFinalBodega.Summary = GroupSummary5
        Me.lbValorFinalBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.lbValorFinalBodega.TextFormatString = "{0:c2}"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel1})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 45.26098!
        Me.PageHeader.Name = "PageHeader"
        '
        'GrupoBodega
        '
        Me.GrupoBodega.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbNombreBodega, Me.lbBodega})
        Me.GrupoBodega.Dpi = 254.0!
        Me.GrupoBodega.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Bodega", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoBodega.GroupUnion = DevExpress.XtraReports.UI.GroupUnion.WholePage
        Me.GrupoBodega.HeightF = 49.65677!
        Me.GrupoBodega.Level = 1
        Me.GrupoBodega.Name = "GrupoBodega"
        '
        'lbNombreBodega
        '
        Me.lbNombreBodega.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbNombreBodega.BackColor = System.Drawing.Color.Transparent
        Me.lbNombreBodega.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbNombreBodega.Dpi = 254.0!
        Me.lbNombreBodega.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreBodega]")})
        Me.lbNombreBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreBodega.ForeColor = System.Drawing.Color.Black
        Me.lbNombreBodega.LocationFloat = New DevExpress.Utils.PointFloat(193.798!, 10.00003!)
        Me.lbNombreBodega.Name = "lbNombreBodega"
        Me.lbNombreBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreBodega.SizeF = New System.Drawing.SizeF(987.6537!, 30.0!)
        Me.lbNombreBodega.StylePriority.UseBackColor = False
        Me.lbNombreBodega.StylePriority.UseBorders = False
        Me.lbNombreBodega.StylePriority.UseFont = False
        Me.lbNombreBodega.StylePriority.UseForeColor = False
        Me.lbNombreBodega.StylePriority.UseTextAlignment = False
        Me.lbNombreBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lbBodega
        '
        Me.lbBodega.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.[Right]
        Me.lbBodega.BackColor = System.Drawing.Color.Transparent
        Me.lbBodega.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbBodega.Dpi = 254.0!
        Me.lbBodega.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Bodega]")})
        Me.lbBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbBodega.LocationFloat = New DevExpress.Utils.PointFloat(7.629395E-05!, 9.999998!)
        Me.lbBodega.Name = "lbBodega"
        Me.lbBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbBodega.SizeF = New System.Drawing.SizeF(193.7979!, 30.0!)
        Me.lbBodega.StylePriority.UseBackColor = False
        Me.lbBodega.StylePriority.UseBorders = False
        Me.lbBodega.StylePriority.UseFont = False
        Me.lbBodega.StylePriority.UseTextAlignment = False
        Me.lbBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'FooterBodega
        '
        Me.FooterBodega.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTotalBodega, Me.lbValorFinalBodega, Me.lbFinalBodega})
        Me.FooterBodega.Dpi = 254.0!
        Me.FooterBodega.HeightF = 51.8459!
        Me.FooterBodega.Level = 1
        Me.FooterBodega.Name = "FooterBodega"
        '
        'DetailReport
        '
        Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail1})
        Me.DetailReport.DataMember = "ListaMovimientos"
        Me.DetailReport.DataSource = Me.ObjectDataSource1
        Me.DetailReport.Dpi = 254.0!
        Me.DetailReport.Level = 0
        Me.DetailReport.Name = "DetailReport"
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel18, Me.XrLabel5, Me.XrLabel14, Me.XrLabel12, Me.XrLabel9, Me.XrLabel4, Me.XrLabel15, Me.XrLabel13, Me.lbTalla, Me.lbVencimiento})
        Me.Detail1.Dpi = 254.0!
        Me.Detail1.HeightF = 37.7844!
        Me.Detail1.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail1.Name = "Detail1"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ZalvaBex.BalanceInventario)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'rptConsultaMovimientoInventario
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.ReportFooter, Me.PageFooter, Me.GrupoProducto, Me.FooterProducto, Me.PageHeader, Me.GrupoBodega, Me.FooterBodega, Me.DetailReport})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(63.0!, 58.0!, 47.0!, 59.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "21.1"
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo3 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbUsuario As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents idPc As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo2 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents headerLote As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents headerVencimiento As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents headerTalla As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel43 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel40 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorFinalTotal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSaldoFinalProductos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTalla As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbVencimiento As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoProducto As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents FooterProducto As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTotalBodega As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbFinalBodega As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorFinalBodega As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorFinalProducto As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCantidadFinalProducto As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSaldoFinalProducto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents GrupoBodega As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents FooterBodega As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Public WithEvents lbNombreBodega As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbBodega As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Public WithEvents lbProducto As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCantidadAnterior As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorAnterior As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSaldoAnterior As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreProducto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
End Class
