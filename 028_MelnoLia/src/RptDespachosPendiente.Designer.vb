<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RptDespachosPendiente
    Inherits DevExpress.XtraReports.UI.XtraReport

    'DevExpress.XtraReports: Visual Studio Generated Class.
    Private components As System.ComponentModel.IContainer = Nothing


    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the DevExpress.XtraReports: Visual Studio Generated Class.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo3 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        lbUsuario = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        lbTerminal = New DevExpress.XtraReports.UI.XRLabel()
        lbNombreProveedor = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo2 = New DevExpress.XtraReports.UI.XRPageInfo()
        ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(components)
        XrPanel1 = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel45 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel35 = New DevExpress.XtraReports.UI.XRLabel()
        PnelTodos = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        lbBodega = New DevExpress.XtraReports.UI.XRLabel()
        XrPanel3 = New DevExpress.XtraReports.UI.XRPanel()
        lbcontentBog = New DevExpress.XtraReports.UI.XRLabel()
        pnelcontent = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel20 = New DevExpress.XtraReports.UI.XRLabel()
        CType(ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        TopMargin.Dpi = 254.0!
        TopMargin.HeightF = 64.0!
        TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        BottomMargin.Dpi = 254.0!
        BottomMargin.HeightF = 61.0!
        BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrPanel3})
        Detail.Dpi = 254.0!
        Detail.HeightF = 42.284!
        Detail.HierarchyPrintOptions.Indent = 50.8!
        Detail.Name = "Detail"
        '
        'ReportHeader
        '
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {subHeader})
        ReportHeader.Dpi = 254.0!
        ReportHeader.HeightF = 211.6667!
        ReportHeader.Name = "ReportHeader"
        '
        'PageFooter
        '
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel25, XrPageInfo3, XrLabel23, lbUsuario, XrLabel16, lbTerminal, lbNombreProveedor, XrLabel22, XrPageInfo1, XrLabel17, XrPageInfo2})
        PageFooter.Dpi = 254.0!
        PageFooter.HeightF = 30.00026!
        PageFooter.Name = "PageFooter"
        '
        'subHeader
        '
        subHeader.Dpi = 254.0!
        subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        subHeader.Name = "subHeader"
        subHeader.SizeF = New System.Drawing.SizeF(2081.0!, 209.2325!)
        '
        'PageHeader
        '
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrPanel1})
        PageHeader.Dpi = 254.0!
        PageHeader.HeightF = 47.0757!
        PageHeader.Name = "PageHeader"
        '
        'XrLabel25
        '
        XrLabel25.Dpi = 254.0!
        XrLabel25.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel25.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 3.051758E-05!)
        XrLabel25.Name = "XrLabel25"
        XrLabel25.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel25.SizeF = New System.Drawing.SizeF(147.5527!, 29.99999!)
        XrLabel25.StylePriority.UseFont = False
        XrLabel25.Text = "Impreso el:"
        '
        'XrPageInfo3
        '
        XrPageInfo3.Dpi = 254.0!
        XrPageInfo3.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrPageInfo3.LocationFloat = New DevExpress.Utils.PointFloat(172.7922!, 5.046526E-05!)
        XrPageInfo3.Name = "XrPageInfo3"
        XrPageInfo3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrPageInfo3.PageInfo = DevExpress.XtraPrinting.PageInfo.DateTime
        XrPageInfo3.SizeF = New System.Drawing.SizeF(270.6635!, 30.00002!)
        XrPageInfo3.StylePriority.UseFont = False
        XrPageInfo3.TextFormatString = "{0:dd/MM/yyyy hh:mm tt}"
        '
        'XrLabel23
        '
        XrLabel23.Dpi = 254.0!
        XrLabel23.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(443.4557!, 0.0!)
        XrLabel23.Name = "XrLabel23"
        XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel23.SizeF = New System.Drawing.SizeF(139.4354!, 30.00002!)
        XrLabel23.StylePriority.UseFont = False
        XrLabel23.Text = "Usuario:"
        '
        'lbUsuario
        '
        lbUsuario.Dpi = 254.0!
        lbUsuario.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        lbUsuario.LocationFloat = New DevExpress.Utils.PointFloat(582.8911!, 0.0!)
        lbUsuario.Name = "lbUsuario"
        lbUsuario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        lbUsuario.SizeF = New System.Drawing.SizeF(407.5576!, 30.00002!)
        lbUsuario.StylePriority.UseFont = False
        '
        'XrLabel16
        '
        XrLabel16.Dpi = 254.0!
        XrLabel16.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(990.4487!, 0.0!)
        XrLabel16.Name = "XrLabel16"
        XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel16.SizeF = New System.Drawing.SizeF(80.74622!, 30.00002!)
        XrLabel16.StylePriority.UseFont = False
        XrLabel16.Text = "Pc:"
        '
        'lbTerminal
        '
        lbTerminal.Dpi = 254.0!
        lbTerminal.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        lbTerminal.LocationFloat = New DevExpress.Utils.PointFloat(1074.844!, 3.051758E-05!)
        lbTerminal.Name = "lbTerminal"
        lbTerminal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        lbTerminal.SizeF = New System.Drawing.SizeF(319.587!, 30.00012!)
        lbTerminal.StylePriority.UseFont = False
        '
        'lbNombreProveedor
        '
        lbNombreProveedor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        lbNombreProveedor.CanGrow = False
        lbNombreProveedor.Dpi = 254.0!
        lbNombreProveedor.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!)
        lbNombreProveedor.LocationFloat = New DevExpress.Utils.PointFloat(1406.23!, 0.0001449585!)
        lbNombreProveedor.Name = "lbNombreProveedor"
        lbNombreProveedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        lbNombreProveedor.SizeF = New System.Drawing.SizeF(265.5695!, 29.99997!)
        lbNombreProveedor.StylePriority.UseFont = False
        lbNombreProveedor.StylePriority.UseTextAlignment = False
        lbNombreProveedor.Text = "PeldenixSQL - Despacho"
        lbNombreProveedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel22
        '
        XrLabel22.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel22.Dpi = 254.0!
        XrLabel22.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1671.8!, 0.0001614888!)
        XrLabel22.Name = "XrLabel22"
        XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel22.SizeF = New System.Drawing.SizeF(147.7849!, 30.00002!)
        XrLabel22.StylePriority.UseFont = False
        XrLabel22.StylePriority.UseTextAlignment = False
        XrLabel22.Text = "Pagina:"
        XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrPageInfo1
        '
        XrPageInfo1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrPageInfo1.Dpi = 254.0!
        XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1819.585!, 0.0001449585!)
        XrPageInfo1.Name = "XrPageInfo1"
        XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrPageInfo1.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        XrPageInfo1.SizeF = New System.Drawing.SizeF(78.42932!, 30.00011!)
        XrPageInfo1.StylePriority.UseFont = False
        XrPageInfo1.StylePriority.UseTextAlignment = False
        XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel17
        '
        XrLabel17.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel17.Dpi = 254.0!
        XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1898.014!, 0.0002365112!)
        XrLabel17.Name = "XrLabel17"
        XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel17.SizeF = New System.Drawing.SizeF(67.09082!, 30.00002!)
        XrLabel17.StylePriority.UseFont = False
        XrLabel17.StylePriority.UseTextAlignment = False
        XrLabel17.Text = "de"
        XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPageInfo2
        '
        XrPageInfo2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrPageInfo2.Dpi = 254.0!
        XrPageInfo2.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrPageInfo2.LocationFloat = New DevExpress.Utils.PointFloat(1977.979!, 0.0002441406!)
        XrPageInfo2.Name = "XrPageInfo2"
        XrPageInfo2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrPageInfo2.PageInfo = DevExpress.XtraPrinting.PageInfo.Total
        XrPageInfo2.SizeF = New System.Drawing.SizeF(82.021!, 30.00001!)
        XrPageInfo2.StylePriority.UseFont = False
        XrPageInfo2.StylePriority.UseTextAlignment = False
        XrPageInfo2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'ObjectDataSource1
        '
        ObjectDataSource1.DataSource = GetType(BrariNor.DespachoConsultaPendientes)
        ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'XrPanel1
        '
        XrPanel1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        XrPanel1.BackColor = System.Drawing.Color.Gainsboro
        XrPanel1.Borders = CType(((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.None), DevExpress.XtraPrinting.BorderSide)
        XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lbBodega, PnelTodos, XrLabel1, XrLabel45, XrLabel35})
        XrPanel1.Dpi = 254.0!
        XrPanel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        XrPanel1.Name = "XrPanel1"
        XrPanel1.SizeF = New System.Drawing.SizeF(2085.0!, 42.284!)
        XrPanel1.StylePriority.UseBackColor = False
        XrPanel1.StylePriority.UseBorders = False
        '
        'XrLabel1
        '
        XrLabel1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel1.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel1.Dpi = 254.0!
        XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(1967.638!, 5.999957!)
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel1.SizeF = New System.Drawing.SizeF(113.1986!, 30.0!)
        XrLabel1.StylePriority.UseBorders = False
        XrLabel1.StylePriority.UseFont = False
        XrLabel1.StylePriority.UseTextAlignment = False
        XrLabel1.Text = "Pend."
        XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel1.WordWrap = False
        '
        'XrLabel45
        '
        XrLabel45.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel45.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel45.Dpi = 254.0!
        XrLabel45.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel45.LocationFloat = New DevExpress.Utils.PointFloat(155.4671!, 6.000118!)
        XrLabel45.Name = "XrLabel45"
        XrLabel45.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel45.SizeF = New System.Drawing.SizeF(479.7675!, 30.0!)
        XrLabel45.StylePriority.UseBorders = False
        XrLabel45.StylePriority.UseFont = False
        XrLabel45.StylePriority.UseTextAlignment = False
        XrLabel45.Text = "Descripcion Del Producto"
        XrLabel45.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrLabel45.WordWrap = False
        '
        'XrLabel35
        '
        XrLabel35.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel35.Dpi = 254.0!
        XrLabel35.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel35.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 6.000118!)
        XrLabel35.Name = "XrLabel35"
        XrLabel35.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel35.SizeF = New System.Drawing.SizeF(130.4671!, 30.0!)
        XrLabel35.StylePriority.UseBorders = False
        XrLabel35.StylePriority.UseFont = False
        XrLabel35.StylePriority.UseTextAlignment = False
        XrLabel35.Text = "Codigo"
        XrLabel35.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        XrLabel35.WordWrap = False
        '
        'PnelTodos
        '
        PnelTodos.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        PnelTodos.BackColor = System.Drawing.Color.Gainsboro
        PnelTodos.Borders = DevExpress.XtraPrinting.BorderSide.None
        PnelTodos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel2, XrLabel3, XrLabel5, XrLabel6, XrLabel7, XrLabel8})
        PnelTodos.Dpi = 254.0!
        PnelTodos.LocationFloat = New DevExpress.Utils.PointFloat(779.9014!, 6.000118!)
        PnelTodos.Name = "PnelTodos"
        PnelTodos.SizeF = New System.Drawing.SizeF(1185.203!, 30.00003!)
        PnelTodos.StylePriority.UseBackColor = False
        PnelTodos.StylePriority.UseBorders = False
        '
        'XrLabel2
        '
        XrLabel2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel2.Dpi = 254.0!
        XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(1053.484!, 0.0002422333!)
        XrLabel2.Name = "XrLabel2"
        XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel2.SizeF = New System.Drawing.SizeF(131.7191!, 29.99999!)
        XrLabel2.StylePriority.UseBorders = False
        XrLabel2.StylePriority.UseFont = False
        XrLabel2.StylePriority.UseTextAlignment = False
        XrLabel2.Text = "Desp."
        XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel2.WordWrap = False
        '
        'XrLabel3
        '
        XrLabel3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel3.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel3.Dpi = 254.0!
        XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(545.4692!, 8.010864E-05!)
        XrLabel3.Name = "XrLabel3"
        XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel3.SizeF = New System.Drawing.SizeF(206.8676!, 30.0!)
        XrLabel3.StylePriority.UseBorders = False
        XrLabel3.StylePriority.UseFont = False
        XrLabel3.StylePriority.UseTextAlignment = False
        XrLabel3.Text = "Documento"
        XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        XrLabel3.WordWrap = False
        '
        'XrLabel5
        '
        XrLabel5.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel5.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel5.Dpi = 254.0!
        XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(752.3368!, 0.000146389!)
        XrLabel5.Name = "XrLabel5"
        XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel5.SizeF = New System.Drawing.SizeF(173.5907!, 30.00001!)
        XrLabel5.StylePriority.UseBorders = False
        XrLabel5.StylePriority.UseFont = False
        XrLabel5.StylePriority.UseTextAlignment = False
        XrLabel5.Text = "Fecha Doc"
        XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrLabel5.WordWrap = False
        '
        'XrLabel6
        '
        XrLabel6.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel6.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel6.Dpi = 254.0!
        XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(925.9277!, 0.0001616478!)
        XrLabel6.Name = "XrLabel6"
        XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel6.SizeF = New System.Drawing.SizeF(127.5565!, 30.00002!)
        XrLabel6.StylePriority.UseBorders = False
        XrLabel6.StylePriority.UseFont = False
        XrLabel6.StylePriority.UseTextAlignment = False
        XrLabel6.Text = "Fact."
        XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel6.WordWrap = False
        '
        'XrLabel7
        '
        XrLabel7.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel7.Dpi = 254.0!
        XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1.525879E-05!, 1.907349E-05!)
        XrLabel7.Name = "XrLabel7"
        XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel7.SizeF = New System.Drawing.SizeF(183.0142!, 30.0!)
        XrLabel7.StylePriority.UseBorders = False
        XrLabel7.StylePriority.UseFont = False
        XrLabel7.StylePriority.UseTextAlignment = False
        XrLabel7.Text = "Tercero"
        XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        XrLabel7.WordWrap = False
        '
        'XrLabel8
        '
        XrLabel8.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        XrLabel8.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel8.Dpi = 254.0!
        XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(183.0142!, 0.000146389!)
        XrLabel8.Name = "XrLabel8"
        XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel8.SizeF = New System.Drawing.SizeF(362.455!, 30.0!)
        XrLabel8.StylePriority.UseBorders = False
        XrLabel8.StylePriority.UseFont = False
        XrLabel8.StylePriority.UseTextAlignment = False
        XrLabel8.Text = "Nombre del Tercero"
        XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        XrLabel8.WordWrap = False
        '
        'lbBodega
        '
        lbBodega.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        lbBodega.Borders = DevExpress.XtraPrinting.BorderSide.None
        lbBodega.Dpi = 254.0!
        lbBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        lbBodega.LocationFloat = New DevExpress.Utils.PointFloat(690.9329!, 6.00036!)
        lbBodega.Name = "lbBodega"
        lbBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        lbBodega.SizeF = New System.Drawing.SizeF(88.96844!, 30.00001!)
        lbBodega.StylePriority.UseBorders = False
        lbBodega.StylePriority.UseFont = False
        lbBodega.StylePriority.UseTextAlignment = False
        lbBodega.Text = "Bod."
        lbBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        lbBodega.WordWrap = False
        '
        'XrPanel3
        '
        XrPanel3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        XrPanel3.BackColor = System.Drawing.Color.Transparent
        XrPanel3.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrPanel3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {lbcontentBog, pnelcontent, XrLabel18, XrLabel19, XrLabel20})
        XrPanel3.Dpi = 254.0!
        XrPanel3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        XrPanel3.Name = "XrPanel3"
        XrPanel3.SizeF = New System.Drawing.SizeF(2085.0!, 42.284!)
        XrPanel3.StylePriority.UseBackColor = False
        XrPanel3.StylePriority.UseBorders = False
        '
        'lbcontentBog
        '
        lbcontentBog.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        lbcontentBog.Borders = DevExpress.XtraPrinting.BorderSide.None
        lbcontentBog.Dpi = 254.0!
        lbcontentBog.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Bodega]")})
        lbcontentBog.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        lbcontentBog.LocationFloat = New DevExpress.Utils.PointFloat(690.9329!, 6.00036!)
        lbcontentBog.Name = "lbcontentBog"
        lbcontentBog.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        lbcontentBog.SizeF = New System.Drawing.SizeF(88.96844!, 30.00001!)
        lbcontentBog.StylePriority.UseBorders = False
        lbcontentBog.StylePriority.UseFont = False
        lbcontentBog.StylePriority.UseTextAlignment = False
        lbcontentBog.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        lbcontentBog.WordWrap = False
        '
        'pnelcontent
        '
        pnelcontent.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        pnelcontent.BackColor = System.Drawing.Color.Transparent
        pnelcontent.Borders = DevExpress.XtraPrinting.BorderSide.None
        pnelcontent.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel10, XrLabel11, XrLabel12, XrLabel13, XrLabel14, XrLabel15})
        pnelcontent.Dpi = 254.0!
        pnelcontent.LocationFloat = New DevExpress.Utils.PointFloat(779.9014!, 6.000118!)
        pnelcontent.Name = "pnelcontent"
        pnelcontent.SizeF = New System.Drawing.SizeF(1185.203!, 30.00003!)
        pnelcontent.StylePriority.UseBackColor = False
        pnelcontent.StylePriority.UseBorders = False
        '
        'XrLabel10
        '
        XrLabel10.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel10.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel10.Dpi = 254.0!
        XrLabel10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantDesp]")})
        XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1053.484!, 0.0001516342!)
        XrLabel10.Name = "XrLabel10"
        XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel10.SizeF = New System.Drawing.SizeF(126.9066!, 29.99999!)
        XrLabel10.StylePriority.UseBorders = False
        XrLabel10.StylePriority.UseFont = False
        XrLabel10.StylePriority.UseTextAlignment = False
        XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel10.TextFormatString = "{0:n2}"
        XrLabel10.WordWrap = False
        '
        'XrLabel11
        '
        XrLabel11.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel11.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel11.Dpi = 254.0!
        XrLabel11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Documento]")})
        XrLabel11.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(545.4692!, 8.010864E-05!)
        XrLabel11.Name = "XrLabel11"
        XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel11.SizeF = New System.Drawing.SizeF(206.8676!, 30.0!)
        XrLabel11.StylePriority.UseBorders = False
        XrLabel11.StylePriority.UseFont = False
        XrLabel11.StylePriority.UseTextAlignment = False
        XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrLabel11.WordWrap = False
        '
        'XrLabel12
        '
        XrLabel12.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel12.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel12.Dpi = 254.0!
        XrLabel12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaFact]")})
        XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(752.3368!, 0.0001468658!)
        XrLabel12.Name = "XrLabel12"
        XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel12.SizeF = New System.Drawing.SizeF(173.5908!, 30.00001!)
        XrLabel12.StylePriority.UseBorders = False
        XrLabel12.StylePriority.UseFont = False
        XrLabel12.StylePriority.UseTextAlignment = False
        XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrLabel12.TextFormatString = "{0:dd/MM/yyyy}"
        XrLabel12.WordWrap = False
        '
        'XrLabel13
        '
        XrLabel13.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel13.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel13.Dpi = 254.0!
        XrLabel13.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cantidad]")})
        XrLabel13.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(925.9276!, 0.0001616478!)
        XrLabel13.Name = "XrLabel13"
        XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel13.SizeF = New System.Drawing.SizeF(127.5565!, 30.00002!)
        XrLabel13.StylePriority.UseBorders = False
        XrLabel13.StylePriority.UseFont = False
        XrLabel13.StylePriority.UseTextAlignment = False
        XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel13.TextFormatString = "{0:n2}"
        XrLabel13.WordWrap = False
        '
        'XrLabel14
        '
        XrLabel14.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel14.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel14.Dpi = 254.0!
        XrLabel14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Tercero]")})
        XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(1.525879E-05!, 1.907349E-05!)
        XrLabel14.Name = "XrLabel14"
        XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel14.SizeF = New System.Drawing.SizeF(183.0142!, 30.0!)
        XrLabel14.StylePriority.UseBorders = False
        XrLabel14.StylePriority.UseFont = False
        XrLabel14.StylePriority.UseTextAlignment = False
        XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrLabel14.WordWrap = False
        '
        'XrLabel15
        '
        XrLabel15.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        XrLabel15.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel15.Dpi = 254.0!
        XrLabel15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomTercero]")})
        XrLabel15.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(183.0142!, 0.0!)
        XrLabel15.Name = "XrLabel15"
        XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel15.SizeF = New System.Drawing.SizeF(362.455!, 30.0!)
        XrLabel15.StylePriority.UseBorders = False
        XrLabel15.StylePriority.UseFont = False
        XrLabel15.StylePriority.UseTextAlignment = False
        XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        XrLabel15.WordWrap = False
        '
        'XrLabel18
        '
        XrLabel18.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel18.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel18.Dpi = 254.0!
        XrLabel18.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantPend]")})
        XrLabel18.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(1967.638!, 6.000368!)
        XrLabel18.Name = "XrLabel18"
        XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel18.SizeF = New System.Drawing.SizeF(113.1986!, 30.0!)
        XrLabel18.StylePriority.UseBorders = False
        XrLabel18.StylePriority.UseFont = False
        XrLabel18.StylePriority.UseTextAlignment = False
        XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel18.TextFormatString = "{0:n2}"
        XrLabel18.WordWrap = False
        '
        'XrLabel19
        '
        XrLabel19.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel19.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel19.Dpi = 254.0!
        XrLabel19.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Nombre]")})
        XrLabel19.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(174.136!, 6.000118!)
        XrLabel19.Name = "XrLabel19"
        XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel19.SizeF = New System.Drawing.SizeF(479.7675!, 30.0!)
        XrLabel19.StylePriority.UseBorders = False
        XrLabel19.StylePriority.UseFont = False
        XrLabel19.StylePriority.UseTextAlignment = False
        XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrLabel19.WordWrap = False
        '
        'XrLabel20
        '
        XrLabel20.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel20.Dpi = 254.0!
        XrLabel20.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Producto]")})
        XrLabel20.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        XrLabel20.LocationFloat = New DevExpress.Utils.PointFloat(27.66916!, 6.000118!)
        XrLabel20.Name = "XrLabel20"
        XrLabel20.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        XrLabel20.SizeF = New System.Drawing.SizeF(130.4671!, 30.0!)
        XrLabel20.StylePriority.UseBorders = False
        XrLabel20.StylePriority.UseFont = False
        XrLabel20.StylePriority.UseTextAlignment = False
        XrLabel20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrLabel20.WordWrap = False
        '
        'RptDespachosPendiente
        '
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {TopMargin, BottomMargin, Detail, ReportHeader, PageFooter, PageHeader})
        ComponentStorage.AddRange(New System.ComponentModel.IComponent() {ObjectDataSource1})
        DataSource = ObjectDataSource1
        Dpi = 254.0!
        Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Margins = New DevExpress.Drawing.DXMargins(31.0!, 43.0!, 64.0!, 61.0!)
        PageHeight = 2794
        PageWidth = 2159
        ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        SnapGridSize = 25.0!
        Version = "20.1"
        CType(ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Public WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo3 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbUsuario As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTerminal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreProveedor As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo2 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel45 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel35 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PnelTodos As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbBodega As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel3 As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents lbcontentBog As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pnelcontent As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
End Class
