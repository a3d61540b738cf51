<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptConciliacionBancaria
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
        components = New ComponentModel.Container()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        LblMes = New DevExpress.XtraReports.UI.XRLabel()
        GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        SubReportBancos = New DevExpress.XtraReports.UI.XRSubreport()
        SubReportCtas = New DevExpress.XtraReports.UI.XRSubreport()
        ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(components)
        ObjectDataSource2 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(components)
        CType(ObjectDataSource1, ComponentModel.ISupportInitialize).BeginInit()
        CType(ObjectDataSource2, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        ' 
        ' TopMargin
        ' 
        TopMargin.Dpi = 254.0F
        TopMargin.HeightF = 24.0F
        TopMargin.Name = "TopMargin"
        ' 
        ' BottomMargin
        ' 
        BottomMargin.Dpi = 254.0F
        BottomMargin.HeightF = 40.0F
        BottomMargin.Name = "BottomMargin"
        ' 
        ' Detail
        ' 
        Detail.Dpi = 254.0F
        Detail.HeightF = 0F
        Detail.HierarchyPrintOptions.Indent = 50.8F
        Detail.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Detail.Name = "Detail"
        ' 
        ' ReportHeader
        ' 
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {subHeader})
        ReportHeader.Dpi = 254.0F
        ReportHeader.HeightF = 257.3823F
        ReportHeader.Name = "ReportHeader"
        ' 
        ' subHeader
        ' 
        subHeader.CanShrink = True
        subHeader.Dpi = 254.0F
        subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        subHeader.Name = "subHeader"
        subHeader.SizeF = New Drawing.SizeF(2033.0F, 254.0F)
        ' 
        ' PageHeader
        ' 
        PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLine2, LblMes})
        PageHeader.Dpi = 254.0F
        PageHeader.HeightF = 61.17537F
        PageHeader.Name = "PageHeader"
        ' 
        ' XrLine2
        ' 
        XrLine2.Dpi = 254.0F
        XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0F, 55.8833F)
        XrLine2.Name = "XrLine2"
        XrLine2.SizeF = New Drawing.SizeF(2032.999F, 5.291744F)
        ' 
        ' LblMes
        ' 
        LblMes.Dpi = 254.0F
        LblMes.Font = New DevExpress.Drawing.DXFont("Arial", 8.0F)
        LblMes.LocationFloat = New DevExpress.Utils.PointFloat(371.7773F, 3.990874F)
        LblMes.Multiline = True
        LblMes.Name = "LblMes"
        LblMes.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0F, 5.0F, 0F, 0F, 254.0F)
        LblMes.SizeF = New Drawing.SizeF(1217.964F, 37.74713F)
        LblMes.StylePriority.UseFont = False
        LblMes.StylePriority.UseTextAlignment = False
        LblMes.Text = "Conciliación Bancaria Mes: "
        LblMes.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        ' 
        ' GroupHeader1
        ' 
        GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel1, XrLabel2})
        GroupHeader1.Dpi = 254.0F
        GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("NumConcilia", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        GroupHeader1.HeightF = 51.88323F
        GroupHeader1.Name = "GroupHeader1"
        ' 
        ' XrLabel1
        ' 
        XrLabel1.Dpi = 254.0F
        XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Iif(IsNull([NumConcilia]),'No Conciliados' ,'Emparejamiento No.' + [NumConcilia] )")})
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        XrLabel1.Multiline = True
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0F, 5.0F, 0F, 0F, 254.0F)
        XrLabel1.SizeF = New Drawing.SizeF(1292.693F, 50.48248F)
        XrLabel1.Text = "XrLabel1"
        ' 
        ' XrLabel2
        ' 
        XrLabel2.Dpi = 254.0F
        XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Iif(IsNull([NumConcilia]),0 , [NumConcilia])")})
        XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(1665.0F, 0F)
        XrLabel2.Multiline = True
        XrLabel2.Name = "XrLabel2"
        XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0F, 5.0F, 0F, 0F, 254.0F)
        XrLabel2.SizeF = New Drawing.SizeF(278.9998F, 50.48246F)
        XrLabel2.StylePriority.UseTextAlignment = False
        XrLabel2.Text = "XrLabel2"
        XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        XrLabel2.Visible = False
        ' 
        ' GroupFooter1
        ' 
        GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {SubReportBancos, SubReportCtas, XrLine1, XrLabel3, XrLabel5})
        GroupFooter1.Dpi = 254.0F
        GroupFooter1.HeightF = 102.8833F
        GroupFooter1.Name = "GroupFooter1"
        ' 
        ' XrLine1
        ' 
        XrLine1.Dpi = 254.0F
        XrLine1.LineWidth = 2.0F
        XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(57.22923F, 93.59166F)
        XrLine1.Name = "XrLine1"
        XrLine1.SizeF = New Drawing.SizeF(1938.229F, 9.291663F)
        ' 
        ' XrLabel3
        ' 
        XrLabel3.BackColor = Drawing.SystemColors.Control
        XrLabel3.Dpi = 254.0F
        XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 8.0F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(51.45848F, 1.763889F)
        XrLabel3.Multiline = True
        XrLabel3.Name = "XrLabel3"
        XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0F, 5.0F, 0F, 0F, 254.0F)
        XrLabel3.SizeF = New Drawing.SizeF(944.5448F, 36.24446F)
        XrLabel3.StylePriority.UseBackColor = False
        XrLabel3.StylePriority.UseFont = False
        XrLabel3.StylePriority.UseTextAlignment = False
        XrLabel3.Text = "Movimientos según auxiliar de la cuenta"
        XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        ' 
        ' XrLabel5
        ' 
        XrLabel5.BackColor = Drawing.Color.Gainsboro
        XrLabel5.Dpi = 254.0F
        XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.0F, DevExpress.Drawing.DXFontStyle.Bold)
        XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(1027.003F, 1.763889F)
        XrLabel5.Multiline = True
        XrLabel5.Name = "XrLabel5"
        XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0F, 5.0F, 0F, 0F, 254.0F)
        XrLabel5.SizeF = New Drawing.SizeF(968.4551F, 35.27777F)
        XrLabel5.StylePriority.UseBackColor = False
        XrLabel5.StylePriority.UseFont = False
        XrLabel5.StylePriority.UseTextAlignment = False
        XrLabel5.Text = "Movimientos segun extracto bancario"
        XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        ' 
        ' ReportFooter
        ' 
        ReportFooter.Dpi = 254.0F
        ReportFooter.HeightF = 1.326389F
        ReportFooter.Name = "ReportFooter"
        ' 
        ' PageFooter
        ' 
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {subFooter})
        PageFooter.Dpi = 254.0F
        PageFooter.HeightF = 152.2372F
        PageFooter.Name = "PageFooter"
        ' 
        ' subFooter
        ' 
        subFooter.CanShrink = True
        subFooter.Dpi = 254.0F
        subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        subFooter.Name = "subFooter"
        subFooter.SizeF = New Drawing.SizeF(2033.0F, 152.2372F)
        ' 
        ' SubReportBancos
        ' 
        SubReportBancos.Dpi = 254.0F
        SubReportBancos.LocationFloat = New DevExpress.Utils.PointFloat(1027.003F, 42.76391F)
        SubReportBancos.Name = "SubReportBancos"
        SubReportBancos.ReportSource = New rptSubConciliados()
        SubReportBancos.SizeF = New Drawing.SizeF(968.4551F, 47.71179F)
        ' 
        ' SubReportCtas
        ' 
        SubReportCtas.Dpi = 254.0F
        SubReportCtas.LocationFloat = New DevExpress.Utils.PointFloat(51.45848F, 42.76391F)
        SubReportCtas.Name = "SubReportCtas"
        SubReportCtas.ParameterBindings.Add(New DevExpress.XtraReports.UI.ParameterBinding("NumConcilia", Nothing, "NumConcilia"))
        SubReportCtas.ReportSource = New rptSubConciliados()
        SubReportCtas.SizeF = New Drawing.SizeF(944.5449F, 47.7118F)
        ' 
        ' ObjectDataSource1
        ' 
        ObjectDataSource1.DataSource = GetType(PeldenixApiConciliacionBancaria.ConciliacionBancaria)
        ObjectDataSource1.Name = "ObjectDataSource1"
        ' 
        ' ObjectDataSource2
        ' 
        ObjectDataSource2.DataSource = GetType(PeldenixApiConciliacionBancaria.ReporteConciliacion)
        ObjectDataSource2.Name = "ObjectDataSource2"
        ' 
        ' rptConciliacionBancaria
        ' 
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {TopMargin, BottomMargin, Detail, ReportHeader, PageHeader, GroupHeader1, GroupFooter1, ReportFooter, PageFooter})
        ComponentStorage.AddRange(New ComponentModel.IComponent() {ObjectDataSource1, ObjectDataSource2})
        DataSource = ObjectDataSource2
        Dpi = 254.0F
        Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        Margins = New DevExpress.Drawing.DXMargins(50.0F, 73.0F, 24.0F, 40.0F)
        PageHeight = 2794
        PageWidth = 2159
        ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        SnapGridSize = 25.0F
        Version = "21.1"
        CType(ObjectDataSource1, ComponentModel.ISupportInitialize).EndInit()
        CType(ObjectDataSource2, ComponentModel.ISupportInitialize).EndInit()
        CType(Me, ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents LblMes As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubReportBancos As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents SubReportCtas As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents ObjectDataSource2 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
End Class
