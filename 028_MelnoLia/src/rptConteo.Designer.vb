<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptConteo
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptConteo))
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        lbCodigoBodega = New DevExpress.XtraReports.UI.XRLabel()
        lbOficina = New DevExpress.XtraReports.UI.XRLabel()
        lbCentroCosto = New DevExpress.XtraReports.UI.XRLabel()
        lbNombreBodega = New DevExpress.XtraReports.UI.XRLabel()
        lbDireccion = New DevExpress.XtraReports.UI.XRLabel()
        lbEstado = New DevExpress.XtraReports.UI.XRLabel()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo3 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        lbUsuario = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        idPc = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo2 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        XrPanel2 = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel43 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel40 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel46 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel45 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel44 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel42 = New DevExpress.XtraReports.UI.XRLabel()
        ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(components)
        ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        CType(ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        ' 
        ' TopMargin
        ' 
        TopMargin.Dpi = 254F
        TopMargin.HeightF = 26F
        TopMargin.Name = "TopMargin"
        ' 
        ' BottomMargin
        ' 
        BottomMargin.Dpi = 254F
        BottomMargin.HeightF = 35F
        BottomMargin.Name = "BottomMargin"
        ' 
        ' Detail
        ' 
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel4, XrLabel3, lbCodigoBodega, lbOficina, lbCentroCosto, lbNombreBodega, lbDireccion, lbEstado})
        Detail.Dpi = 254F
        Detail.HeightF = 44.81676F
        Detail.HierarchyPrintOptions.Indent = 50.8F
        Detail.Name = "Detail"
        ' 
        ' XrLabel4
        ' 
        XrLabel4.Dpi = 254F
        XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ConteoFisico]")})
        XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F)
        XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(1201.621F, 0F)
        XrLabel4.Multiline = True
        XrLabel4.Name = "XrLabel4"
        XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel4.SizeF = New Drawing.SizeF(160.3401F, 37.25333F)
        XrLabel4.StylePriority.UseFont = False
        XrLabel4.StylePriority.UseTextAlignment = False
        XrLabel4.Text = "XrLabel1"
        XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel4.TextFormatString = "{0:n}"
        ' 
        ' XrLabel3
        ' 
        XrLabel3.Dpi = 254F
        XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CostoConteoFisico]")})
        XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F)
        XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(1361.961F, 0F)
        XrLabel3.Multiline = True
        XrLabel3.Name = "XrLabel3"
        XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel3.SizeF = New Drawing.SizeF(220.9788F, 37.25333F)
        XrLabel3.StylePriority.UseFont = False
        XrLabel3.StylePriority.UseTextAlignment = False
        XrLabel3.Text = "XrLabel1"
        XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel3.TextFormatString = "{0:c}"
        ' 
        ' lbCodigoBodega
        ' 
        lbCodigoBodega.Dpi = 254F
        lbCodigoBodega.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Producto]")})
        lbCodigoBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F)
        lbCodigoBodega.LocationFloat = New DevExpress.Utils.PointFloat(6.539668F, 0.00001811981F)
        lbCodigoBodega.Multiline = True
        lbCodigoBodega.Name = "lbCodigoBodega"
        lbCodigoBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        lbCodigoBodega.SizeF = New Drawing.SizeF(165.8631F, 37.25333F)
        lbCodigoBodega.StylePriority.UseFont = False
        lbCodigoBodega.StylePriority.UseTextAlignment = False
        lbCodigoBodega.Text = "XrLabel1"
        lbCodigoBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lbOficina
        ' 
        lbOficina.Dpi = 254F
        lbOficina.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreProducto]")})
        lbOficina.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F)
        lbOficina.LocationFloat = New DevExpress.Utils.PointFloat(172.9986F, 0.00001811981F)
        lbOficina.Multiline = True
        lbOficina.Name = "lbOficina"
        lbOficina.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        lbOficina.SizeF = New Drawing.SizeF(623.3836F, 37.25333F)
        lbOficina.StylePriority.UseFont = False
        lbOficina.StylePriority.UseTextAlignment = False
        lbOficina.Text = "lbOficina"
        lbOficina.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' lbCentroCosto
        ' 
        lbCentroCosto.Dpi = 254F
        lbCentroCosto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Existencia]")})
        lbCentroCosto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F)
        lbCentroCosto.LocationFloat = New DevExpress.Utils.PointFloat(796.382F, 0.00001811981F)
        lbCentroCosto.Multiline = True
        lbCentroCosto.Name = "lbCentroCosto"
        lbCentroCosto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        lbCentroCosto.SizeF = New Drawing.SizeF(168.3698F, 37.25333F)
        lbCentroCosto.StylePriority.UseFont = False
        lbCentroCosto.StylePriority.UseTextAlignment = False
        lbCentroCosto.Text = "XrLabel1"
        lbCentroCosto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        lbCentroCosto.TextFormatString = "{0:n}"
        ' 
        ' lbNombreBodega
        ' 
        lbNombreBodega.Dpi = 254F
        lbNombreBodega.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CostoExistencia]")})
        lbNombreBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F)
        lbNombreBodega.LocationFloat = New DevExpress.Utils.PointFloat(964.7517F, 0F)
        lbNombreBodega.Multiline = True
        lbNombreBodega.Name = "lbNombreBodega"
        lbNombreBodega.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        lbNombreBodega.SizeF = New Drawing.SizeF(236.8693F, 37.25333F)
        lbNombreBodega.StylePriority.UseFont = False
        lbNombreBodega.StylePriority.UseTextAlignment = False
        lbNombreBodega.Text = "XrLabel1"
        lbNombreBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        lbNombreBodega.TextFormatString = "{0:c}"
        ' 
        ' lbDireccion
        ' 
        lbDireccion.Dpi = 254F
        lbDireccion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Existencia] - [ConteoFisico]")})
        lbDireccion.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F)
        lbDireccion.LocationFloat = New DevExpress.Utils.PointFloat(1582.94F, 0F)
        lbDireccion.Multiline = True
        lbDireccion.Name = "lbDireccion"
        lbDireccion.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        lbDireccion.SizeF = New Drawing.SizeF(175.0598F, 37.25333F)
        lbDireccion.StylePriority.UseFont = False
        lbDireccion.StylePriority.UseTextAlignment = False
        lbDireccion.Text = "XrLabel1"
        lbDireccion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        lbDireccion.TextFormatString = "{0:n}"
        ' 
        ' lbEstado
        ' 
        lbEstado.Dpi = 254F
        lbEstado.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CostoExistencia]-[CostoConteoFisico]")})
        lbEstado.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F)
        lbEstado.LocationFloat = New DevExpress.Utils.PointFloat(1758F, 0F)
        lbEstado.Multiline = True
        lbEstado.Name = "lbEstado"
        lbEstado.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        lbEstado.SizeF = New Drawing.SizeF(249.0033F, 37.25333F)
        lbEstado.StylePriority.UseFont = False
        lbEstado.StylePriority.UseTextAlignment = False
        lbEstado.Text = "XrLabel1"
        lbEstado.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        lbEstado.TextFormatString = "{0:c}"
        ' 
        ' ReportHeader
        ' 
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {subHeader})
        ReportHeader.Dpi = 254F
        ReportHeader.HeightF = 251.8039F
        ReportHeader.Name = "ReportHeader"
        ' 
        ' subHeader
        ' 
        subHeader.CanShrink = True
        subHeader.Dpi = 254F
        subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        subHeader.Name = "subHeader"
        subHeader.SizeF = New Drawing.SizeF(2007.003F, 241.549F)
        ' 
        ' PageFooter
        ' 
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel25, XrPageInfo3, XrLabel23, lbUsuario, XrLabel10, idPc, XrLabel22, XrPageInfo1, XrLabel17, XrPageInfo2, XrLabel24})
        PageFooter.Dpi = 254F
        PageFooter.HeightF = 78.56546F
        PageFooter.Name = "PageFooter"
        ' 
        ' XrLabel25
        ' 
        XrLabel25.Dpi = 254F
        XrLabel25.Font = New DevExpress.Drawing.DXFont("Arial", 7.2F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel25.LocationFloat = New DevExpress.Utils.PointFloat(6.53968F, 10.86801F)
        XrLabel25.Name = "XrLabel25"
        XrLabel25.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel25.SizeF = New Drawing.SizeF(179.3027F, 30F)
        XrLabel25.StylePriority.UseFont = False
        XrLabel25.Text = "Impreso el:"
        ' 
        ' XrPageInfo3
        ' 
        XrPageInfo3.Dpi = 254F
        XrPageInfo3.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8F, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrPageInfo3.LocationFloat = New DevExpress.Utils.PointFloat(185.8424F, 10.86801F)
        XrPageInfo3.Name = "XrPageInfo3"
        XrPageInfo3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrPageInfo3.PageInfo = DevExpress.XtraPrinting.PageInfo.DateTime
        XrPageInfo3.SizeF = New Drawing.SizeF(298.4503F, 30.00001F)
        XrPageInfo3.StylePriority.UseFont = False
        XrPageInfo3.TextFormatString = "{0:dd/MM/yyyy hh:mm tt}"
        ' 
        ' XrLabel23
        ' 
        XrLabel23.Dpi = 254F
        XrLabel23.Font = New DevExpress.Drawing.DXFont("Arial", 7.2F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(484.2929F, 10.86801F)
        XrLabel23.Name = "XrLabel23"
        XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel23.SizeF = New Drawing.SizeF(139.4354F, 30.00001F)
        XrLabel23.StylePriority.UseFont = False
        XrLabel23.Text = "Usuario:"
        ' 
        ' lbUsuario
        ' 
        lbUsuario.Dpi = 254F
        lbUsuario.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Usuario]")})
        lbUsuario.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8F, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        lbUsuario.LocationFloat = New DevExpress.Utils.PointFloat(623.7283F, 10.86801F)
        lbUsuario.Name = "lbUsuario"
        lbUsuario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        lbUsuario.SizeF = New Drawing.SizeF(407.5574F, 30.00001F)
        lbUsuario.StylePriority.UseFont = False
        ' 
        ' XrLabel10
        ' 
        XrLabel10.Dpi = 254F
        XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 7.2F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1031.286F, 10.86801F)
        XrLabel10.Name = "XrLabel10"
        XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel10.SizeF = New Drawing.SizeF(80.74622F, 30.00001F)
        XrLabel10.StylePriority.UseFont = False
        XrLabel10.Text = "Pc:"
        ' 
        ' idPc
        ' 
        idPc.Dpi = 254F
        idPc.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Terminal]")})
        idPc.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8F, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        idPc.LocationFloat = New DevExpress.Utils.PointFloat(1112.032F, 10.86801F)
        idPc.Name = "idPc"
        idPc.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        idPc.SizeF = New Drawing.SizeF(475.3112F, 30.00012F)
        idPc.StylePriority.UseFont = False
        ' 
        ' XrLabel22
        ' 
        XrLabel22.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel22.Dpi = 254F
        XrLabel22.Font = New DevExpress.Drawing.DXFont("Arial", 7.2F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1587.343F, 10.86801F)
        XrLabel22.Name = "XrLabel22"
        XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel22.SizeF = New Drawing.SizeF(170.6565F, 30.00001F)
        XrLabel22.StylePriority.UseFont = False
        XrLabel22.Text = "Pagina:"
        ' 
        ' XrPageInfo1
        ' 
        XrPageInfo1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrPageInfo1.Dpi = 254F
        XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Arial", 7.2F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1758F, 10.86801F)
        XrPageInfo1.Name = "XrPageInfo1"
        XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrPageInfo1.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        XrPageInfo1.SizeF = New Drawing.SizeF(92.60352F, 30.00012F)
        XrPageInfo1.StylePriority.UseFont = False
        XrPageInfo1.StylePriority.UseTextAlignment = False
        XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        ' 
        ' XrLabel17
        ' 
        XrLabel17.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrLabel17.Dpi = 254F
        XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.2F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1850.603F, 10.86801F)
        XrLabel17.Name = "XrLabel17"
        XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel17.SizeF = New Drawing.SizeF(61.14954F, 30.00001F)
        XrLabel17.StylePriority.UseFont = False
        XrLabel17.StylePriority.UseTextAlignment = False
        XrLabel17.Text = "de"
        XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        ' 
        ' XrPageInfo2
        ' 
        XrPageInfo2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        XrPageInfo2.Dpi = 254F
        XrPageInfo2.Font = New DevExpress.Drawing.DXFont("Arial", 7.2F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrPageInfo2.LocationFloat = New DevExpress.Utils.PointFloat(1911.753F, 10.86801F)
        XrPageInfo2.Name = "XrPageInfo2"
        XrPageInfo2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrPageInfo2.PageInfo = DevExpress.XtraPrinting.PageInfo.TotalPages
        XrPageInfo2.SizeF = New Drawing.SizeF(95.25024F, 30.00001F)
        XrPageInfo2.StylePriority.UseFont = False
        XrPageInfo2.StylePriority.UseTextAlignment = False
        XrPageInfo2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        ' 
        ' XrLabel24
        ' 
        XrLabel24.Dpi = 254F
        XrLabel24.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.8F, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(6.539633F, 47.08625F)
        XrLabel24.Name = "XrLabel24"
        XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel24.SizeF = New Drawing.SizeF(383.6459F, 30F)
        XrLabel24.StylePriority.UseFont = False
        XrLabel24.Text = "PeldenixSQL - Facturación"
        ' 
        ' PageHeader
        ' 
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrPanel2})
        PageHeader.Dpi = 254F
        PageHeader.HeightF = 56.20524F
        PageHeader.Name = "PageHeader"
        ' 
        ' XrPanel2
        ' 
        XrPanel2.Borders = DevExpress.XtraPrinting.BorderSide.All
        XrPanel2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel2, XrLabel1, XrLabel43, XrLabel40, XrLabel46, XrLabel45, XrLabel44, XrLabel42})
        XrPanel2.Dpi = 254F
        XrPanel2.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        XrPanel2.Name = "XrPanel2"
        XrPanel2.SizeF = New Drawing.SizeF(2012F, 47.23407F)
        XrPanel2.StylePriority.UseBorders = False
        ' 
        ' XrLabel2
        ' 
        XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel2.Dpi = 254F
        XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(1361.961F, 6.497866F)
        XrLabel2.Name = "XrLabel2"
        XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel2.SizeF = New Drawing.SizeF(220.9786F, 37.24488F)
        XrLabel2.StylePriority.UseBorders = False
        XrLabel2.StylePriority.UseFont = False
        XrLabel2.StylePriority.UseTextAlignment = False
        XrLabel2.Text = "Valor Fisico"
        XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrLabel1
        ' 
        XrLabel1.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel1.Dpi = 254F
        XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(1201.621F, 6.14026F)
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel1.SizeF = New Drawing.SizeF(160.3401F, 37.60242F)
        XrLabel1.StylePriority.UseBorders = False
        XrLabel1.StylePriority.UseFont = False
        XrLabel1.StylePriority.UseTextAlignment = False
        XrLabel1.Text = "Cant. Fisico"
        XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrLabel43
        ' 
        XrLabel43.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel43.Dpi = 254F
        XrLabel43.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel43.LocationFloat = New DevExpress.Utils.PointFloat(964.7521F, 6.14026F)
        XrLabel43.Name = "XrLabel43"
        XrLabel43.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel43.SizeF = New Drawing.SizeF(236.869F, 37.24483F)
        XrLabel43.StylePriority.UseBorders = False
        XrLabel43.StylePriority.UseFont = False
        XrLabel43.StylePriority.UseTextAlignment = False
        XrLabel43.Text = "Valor Actual"
        XrLabel43.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrLabel40
        ' 
        XrLabel40.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel40.Dpi = 254F
        XrLabel40.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel40.LocationFloat = New DevExpress.Utils.PointFloat(796.3821F, 6.14026F)
        XrLabel40.Name = "XrLabel40"
        XrLabel40.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel40.SizeF = New Drawing.SizeF(168.37F, 37.60242F)
        XrLabel40.StylePriority.UseBorders = False
        XrLabel40.StylePriority.UseFont = False
        XrLabel40.StylePriority.UseTextAlignment = False
        XrLabel40.Text = "Cant. Actual"
        XrLabel40.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrLabel46
        ' 
        XrLabel46.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel46.Dpi = 254F
        XrLabel46.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel46.LocationFloat = New DevExpress.Utils.PointFloat(1758F, 6.140249F)
        XrLabel46.Name = "XrLabel46"
        XrLabel46.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel46.SizeF = New Drawing.SizeF(248.6051F, 37.60242F)
        XrLabel46.StylePriority.UseBorders = False
        XrLabel46.StylePriority.UseFont = False
        XrLabel46.StylePriority.UseTextAlignment = False
        XrLabel46.Text = "Dif. Valor"
        XrLabel46.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrLabel45
        ' 
        XrLabel45.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel45.Dpi = 254F
        XrLabel45.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel45.LocationFloat = New DevExpress.Utils.PointFloat(1582.94F, 6.140209F)
        XrLabel45.Name = "XrLabel45"
        XrLabel45.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel45.SizeF = New Drawing.SizeF(175.0601F, 37.24488F)
        XrLabel45.StylePriority.UseBorders = False
        XrLabel45.StylePriority.UseFont = False
        XrLabel45.StylePriority.UseTextAlignment = False
        XrLabel45.Text = "Dif. Cantidad"
        XrLabel45.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrLabel44
        ' 
        XrLabel44.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel44.Dpi = 254F
        XrLabel44.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel44.LocationFloat = New DevExpress.Utils.PointFloat(172.9986F, 6.14026F)
        XrLabel44.Name = "XrLabel44"
        XrLabel44.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel44.SizeF = New Drawing.SizeF(623.3837F, 37.60242F)
        XrLabel44.StylePriority.UseBorders = False
        XrLabel44.StylePriority.UseFont = False
        XrLabel44.StylePriority.UseTextAlignment = False
        XrLabel44.Text = "Nombre de Producto"
        XrLabel44.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrLabel42
        ' 
        XrLabel42.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel42.Dpi = 254F
        XrLabel42.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel42.LocationFloat = New DevExpress.Utils.PointFloat(6.539668F, 6.14026F)
        XrLabel42.Name = "XrLabel42"
        XrLabel42.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel42.SizeF = New Drawing.SizeF(165.8631F, 37.24483F)
        XrLabel42.StylePriority.UseBorders = False
        XrLabel42.StylePriority.UseFont = False
        XrLabel42.StylePriority.UseTextAlignment = False
        XrLabel42.Text = "Codigo"
        XrLabel42.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' ObjectDataSource1
        ' 
        ObjectDataSource1.DataSource = GetType(ZalvaBex.ConteoDatosNew)
        ObjectDataSource1.Name = "ObjectDataSource1"
        ' 
        ' ReportFooter
        ' 
        ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel6, XrLabel7, XrLabel8})
        ReportFooter.Dpi = 254F
        ReportFooter.HeightF = 52.99403F
        ReportFooter.Name = "ReportFooter"
        ' 
        ' XrLabel6
        ' 
        XrLabel6.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel6.Dpi = 254F
        XrLabel6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Sum([CostoExistencia]-[CostoConteoFisico])")})
        XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(1671.579F, 2.005939F)
        XrLabel6.Name = "XrLabel6"
        XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel6.SizeF = New Drawing.SizeF(335.0256F, 42.79995F)
        XrLabel6.StylePriority.UseBorders = False
        XrLabel6.StylePriority.UseFont = False
        XrLabel6.StylePriority.UseTextAlignment = False
        XrLabel6.Text = "Cant. Fisico"
        XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel6.TextFormatString = "{0:c}"
        ' 
        ' XrLabel7
        ' 
        XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel7.Dpi = 254F
        XrLabel7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Sum([CostoConteoFisico])")})
        XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1295.895F, 0F)
        XrLabel7.Name = "XrLabel7"
        XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel7.SizeF = New Drawing.SizeF(287.0448F, 44.80589F)
        XrLabel7.StylePriority.UseBorders = False
        XrLabel7.StylePriority.UseFont = False
        XrLabel7.StylePriority.UseTextAlignment = False
        XrLabel7.Text = "Valor Actual"
        XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel7.TextFormatString = "{0:c}"
        ' 
        ' XrLabel8
        ' 
        XrLabel8.Borders = DevExpress.XtraPrinting.BorderSide.None
        XrLabel8.Dpi = 254F
        XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Sum([CostoExistencia])" & Global.Microsoft.VisualBasic.ChrW(10))})
        XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 7.5F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(911.5435F, 0F)
        XrLabel8.Name = "XrLabel8"
        XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254F)
        XrLabel8.SizeF = New Drawing.SizeF(290.0776F, 44.80589F)
        XrLabel8.StylePriority.UseBorders = False
        XrLabel8.StylePriority.UseFont = False
        XrLabel8.StylePriority.UseTextAlignment = False
        XrLabel8.Text = "Cant. Actual"
        XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel8.TextFormatString = "{0:c}"
        ' 
        ' rptConteo
        ' 
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {TopMargin, BottomMargin, Detail, ReportHeader, PageFooter, PageHeader, ReportFooter})
        ComponentStorage.AddRange(New System.ComponentModel.IComponent() {ObjectDataSource1})
        DataSource = ObjectDataSource1
        Dpi = 254F
        Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        Margins = New DevExpress.Drawing.DXMargins(68F, 79F, 26F, 35F)
        PageHeight = 2794
        PageWidth = 2159
        ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        SnapGridSize = 25F
        Version = "20.1"
        CType(ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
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
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel40 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel46 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel45 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel44 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel43 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel42 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbCodigoBodega As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbOficina As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbCentroCosto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbNombreBodega As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbDireccion As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbEstado As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Public WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
End Class
