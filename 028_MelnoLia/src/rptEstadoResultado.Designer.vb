<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptEstadoResultado
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraReport designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the XtraReport designer
    'It can be modified using the XtraReport designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Panel1 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.codigo5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LbSaldNv1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooterBand1 = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        Me.ReportHeaderBand1 = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.Title = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.FieldCaption = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.PageInfo = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.DataField = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail1 = New DevExpress.XtraReports.UI.DetailBand()
        Me.Panel2 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.codigo1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LbSaldNiv2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport1 = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail2 = New DevExpress.XtraReports.UI.DetailBand()
        Me.Panel3 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.codigo2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LbSaldNv3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport2 = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail3 = New DevExpress.XtraReports.UI.DetailBand()
        Me.Panel4 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        Me.codigo3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LbSaldNv4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport3 = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail4 = New DevExpress.XtraReports.UI.DetailBand()
        Me.Panel5 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.codigo4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LbSaldNv5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.PanelRevisor = New DevExpress.XtraReports.UI.XRPanel()
        Me.TP2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.IdFirma3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
        Me.pnlContador = New DevExpress.XtraReports.UI.XRPanel()
        Me.IdFirma2Linea = New DevExpress.XtraReports.UI.XRLine()
        Me.Tp = New DevExpress.XtraReports.UI.XRLabel()
        Me.IdFirma2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.pnlRepresentanteLegal = New DevExpress.XtraReports.UI.XRPanel()
        Me.IdFirma1Linea = New DevExpress.XtraReports.UI.XRLine()
        Me.IdFirma1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbRepresentanteLegal = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBandNota = New DevExpress.XtraReports.UI.SubBand()
        Me.subReportNota = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageHeaderDesc = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.LbMesCorte = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LbMesComp = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Panel1, Me.codigo5, Me.XrLabel2, Me.LbSaldNv1})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 55.65365!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel5, Me.XrLabel9})
        Me.Panel1.Dpi = 254.0!
        Me.Panel1.LocationFloat = New DevExpress.Utils.PointFloat(1650.522!, 8.028648!)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.SizeF = New System.Drawing.SizeF(421.9478!, 47.625!)
        Me.Panel1.Visible = False
        '
        'XrLabel5
        '
        Me.XrLabel5.BackColor = System.Drawing.Color.Black
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo1]")})
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.ForeColor = System.Drawing.Color.White
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(3.469604!, 2.193451E-05!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(244.4153!, 43.79163!)
        Me.XrLabel5.StylePriority.UseBackColor = False
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseForeColor = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel5.TextFormatString = "{0:n2}"
        '
        'XrLabel9
        '
        Me.XrLabel9.BackColor = System.Drawing.Color.Black
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PorVar]")})
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel9.ForeColor = System.Drawing.Color.White
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(247.8849!, 0.0!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(174.0629!, 43.79162!)
        Me.XrLabel9.StylePriority.UseBackColor = False
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseForeColor = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel9.TextFormatString = "{0:n2}"
        Me.XrLabel9.WordWrap = False
        '
        'codigo5
        '
        Me.codigo5.BackColor = System.Drawing.Color.Black
        Me.codigo5.Dpi = 254.0!
        Me.codigo5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CodCta]")})
        Me.codigo5.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.codigo5.ForeColor = System.Drawing.Color.White
        Me.codigo5.LocationFloat = New DevExpress.Utils.PointFloat(1.499939!, 8.028648!)
        Me.codigo5.Name = "codigo5"
        Me.codigo5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.codigo5.SizeF = New System.Drawing.SizeF(196.7838!, 43.79163!)
        Me.codigo5.StylePriority.UseBackColor = False
        Me.codigo5.StylePriority.UseFont = False
        Me.codigo5.StylePriority.UseForeColor = False
        Me.codigo5.StylePriority.UseTextAlignment = False
        Me.codigo5.Text = "codigo5"
        Me.codigo5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.BackColor = System.Drawing.Color.Black
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]"), New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Bookmark", "[NomCta]")})
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.ForeColor = System.Drawing.Color.White
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(198.2838!, 8.028661!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(1187.155!, 43.79163!)
        Me.XrLabel2.StylePriority.UseBackColor = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseForeColor = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'LbSaldNv1
        '
        Me.LbSaldNv1.BackColor = System.Drawing.Color.Black
        Me.LbSaldNv1.Dpi = 254.0!
        Me.LbSaldNv1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.LbSaldNv1.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LbSaldNv1.ForeColor = System.Drawing.Color.White
        Me.LbSaldNv1.LocationFloat = New DevExpress.Utils.PointFloat(1385.439!, 8.028661!)
        Me.LbSaldNv1.Name = "LbSaldNv1"
        Me.LbSaldNv1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbSaldNv1.SizeF = New System.Drawing.SizeF(265.0825!, 43.79163!)
        Me.LbSaldNv1.StylePriority.UseBackColor = False
        Me.LbSaldNv1.StylePriority.UseFont = False
        Me.LbSaldNv1.StylePriority.UseForeColor = False
        Me.LbSaldNv1.StylePriority.UseTextAlignment = False
        Me.LbSaldNv1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.LbSaldNv1.TextFormatString = "{0:n2}"
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 34.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 64.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2, Me.XrTableCell3})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Text = "XrTableCell1"
        Me.XrTableCell1.Weight = 1.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Text = "XrTableCell2"
        Me.XrTableCell2.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Text = "XrTableCell3"
        Me.XrTableCell3.Weight = 1.0R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell4, Me.XrTableCell5, Me.XrTableCell6})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Text = "XrTableCell4"
        Me.XrTableCell4.Weight = 1.0R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Text = "XrTableCell5"
        Me.XrTableCell5.Weight = 1.0R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Text = "XrTableCell6"
        Me.XrTableCell6.Weight = 1.0R
        '
        'PageFooterBand1
        '
        Me.PageFooterBand1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooterBand1.Dpi = 254.0!
        Me.PageFooterBand1.HeightF = 105.0625!
        Me.PageFooterBand1.Name = "PageFooterBand1"
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(1.500038!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New rptBase
        Me.subFooter.SizeF = New System.Drawing.SizeF(2073.235!, 105.0625!)
        '
        'ReportHeaderBand1
        '
        Me.ReportHeaderBand1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeaderBand1.Dpi = 254.0!
        Me.ReportHeaderBand1.HeightF = 254.0!
        Me.ReportHeaderBand1.Name = "ReportHeaderBand1"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2076.0!, 254.0!)
        '
        'Title
        '
        Me.Title.BackColor = System.Drawing.Color.Transparent
        Me.Title.BorderColor = System.Drawing.Color.Black
        Me.Title.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.Title.BorderWidth = 1.0!
        Me.Title.Font = New DevExpress.Drawing.DXFont("Tahoma", 24.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Title.ForeColor = System.Drawing.Color.Teal
        Me.Title.Name = "Title"
        '
        'FieldCaption
        '
        Me.FieldCaption.BackColor = System.Drawing.Color.Transparent
        Me.FieldCaption.BorderColor = System.Drawing.Color.Black
        Me.FieldCaption.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.FieldCaption.BorderWidth = 1.0!
        Me.FieldCaption.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.FieldCaption.ForeColor = System.Drawing.Color.Black
        Me.FieldCaption.Name = "FieldCaption"
        '
        'PageInfo
        '
        Me.PageInfo.BackColor = System.Drawing.Color.Transparent
        Me.PageInfo.BorderColor = System.Drawing.Color.Black
        Me.PageInfo.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.PageInfo.BorderWidth = 1.0!
        Me.PageInfo.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!)
        Me.PageInfo.ForeColor = System.Drawing.Color.Black
        Me.PageInfo.Name = "PageInfo"
        '
        'DataField
        '
        Me.DataField.BackColor = System.Drawing.Color.Transparent
        Me.DataField.BorderColor = System.Drawing.Color.Black
        Me.DataField.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.DataField.BorderWidth = 1.0!
        Me.DataField.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!)
        Me.DataField.ForeColor = System.Drawing.Color.Black
        Me.DataField.Name = "DataField"
        Me.DataField.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        '
        'DetailReport
        '
        Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail1, Me.DetailReport1})
        Me.DetailReport.DataMember = "subLista"
        Me.DetailReport.DataSource = Me.ObjectDataSource1
        Me.DetailReport.Dpi = 254.0!
        Me.DetailReport.Level = 0
        Me.DetailReport.Name = "DetailReport"
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Panel2, Me.codigo1, Me.XrLabel3, Me.LbSaldNiv2})
        Me.Detail1.Dpi = 254.0!
        Me.Detail1.HeightF = 42.13799!
        Me.Detail1.Name = "Detail1"
        '
        'Panel2
        '
        Me.Panel2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel12, Me.XrLabel11})
        Me.Panel2.Dpi = 254.0!
        Me.Panel2.LocationFloat = New DevExpress.Utils.PointFloat(1607.086!, 0.0!)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.SizeF = New System.Drawing.SizeF(468.9137!, 42.13799!)
        Me.Panel2.Visible = False
        '
        'XrLabel12
        '
        Me.XrLabel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PorVar]")})
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(293.0863!, 0.0!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(174.5629!, 42.13798!)
        Me.XrLabel12.StylePriority.UseBackColor = False
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel12.TextFormatString = "{0:n2}"
        Me.XrLabel12.WordWrap = False
        '
        'XrLabel11
        '
        Me.XrLabel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.XrLabel11.Dpi = 254.0!
        Me.XrLabel11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo1]")})
        Me.XrLabel11.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(293.0863!, 42.13798!)
        Me.XrLabel11.StylePriority.UseBackColor = False
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel11.TextFormatString = "{0:n2}"
        '
        'codigo1
        '
        Me.codigo1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.codigo1.Dpi = 254.0!
        Me.codigo1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CodCta]")})
        Me.codigo1.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.codigo1.LocationFloat = New DevExpress.Utils.PointFloat(1.499949!, 0.0!)
        Me.codigo1.Name = "codigo1"
        Me.codigo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.codigo1.SizeF = New System.Drawing.SizeF(196.7838!, 42.13798!)
        Me.codigo1.StylePriority.UseBackColor = False
        Me.codigo1.StylePriority.UseFont = False
        Me.codigo1.StylePriority.UseTextAlignment = False
        Me.codigo1.Text = "codigo1"
        Me.codigo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel3
        '
        Me.XrLabel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.XrLabel3.BookmarkParent = Me.XrLabel2
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]"), New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Bookmark", "[NomCta]")})
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(198.2838!, 0.0!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(1098.957!, 42.13798!)
        Me.XrLabel3.StylePriority.UseBackColor = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'LbSaldNiv2
        '
        Me.LbSaldNiv2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.LbSaldNiv2.Dpi = 254.0!
        Me.LbSaldNiv2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.LbSaldNiv2.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LbSaldNiv2.LocationFloat = New DevExpress.Utils.PointFloat(1297.24!, 0.0!)
        Me.LbSaldNiv2.Name = "LbSaldNiv2"
        Me.LbSaldNiv2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbSaldNiv2.SizeF = New System.Drawing.SizeF(309.8455!, 42.13798!)
        Me.LbSaldNiv2.StylePriority.UseBackColor = False
        Me.LbSaldNiv2.StylePriority.UseFont = False
        Me.LbSaldNiv2.StylePriority.UseTextAlignment = False
        Me.LbSaldNiv2.Text = "LbSaldNiv2"
        Me.LbSaldNiv2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.LbSaldNiv2.TextFormatString = "{0:n2}"
        '
        'DetailReport1
        '
        Me.DetailReport1.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail2, Me.DetailReport2})
        Me.DetailReport1.DataMember = "subLista.subLista"
        Me.DetailReport1.DataSource = Me.ObjectDataSource1
        Me.DetailReport1.Dpi = 254.0!
        Me.DetailReport1.Level = 0
        Me.DetailReport1.Name = "DetailReport1"
        '
        'Detail2
        '
        Me.Detail2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Panel3, Me.codigo2, Me.XrLabel7, Me.LbSaldNv3})
        Me.Detail2.Dpi = 254.0!
        Me.Detail2.HeightF = 34.56025!
        Me.Detail2.Name = "Detail2"
        '
        'Panel3
        '
        Me.Panel3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel13, Me.XrLabel14})
        Me.Panel3.Dpi = 254.0!
        Me.Panel3.LocationFloat = New DevExpress.Utils.PointFloat(1619.815!, 0.0!)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.SizeF = New System.Drawing.SizeF(456.1846!, 34.56023!)
        Me.Panel3.Visible = False
        '
        'XrLabel13
        '
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo1]")})
        Me.XrLabel13.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(0.0001220703!, 0.0!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(278.1523!, 34.56025!)
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel13.TextFormatString = "{0:n2}"
        '
        'XrLabel14
        '
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PorVar]")})
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(278.1523!, 0.0!)
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(174.5629!, 34.56025!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel14.TextFormatString = "{0:n2}"
        '
        'codigo2
        '
        Me.codigo2.Dpi = 254.0!
        Me.codigo2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CodCta]")})
        Me.codigo2.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.codigo2.LocationFloat = New DevExpress.Utils.PointFloat(1.499943!, 0.0!)
        Me.codigo2.Name = "codigo2"
        Me.codigo2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.codigo2.SizeF = New System.Drawing.SizeF(196.7838!, 34.56025!)
        Me.codigo2.StylePriority.UseFont = False
        Me.codigo2.Text = "codigo2"
        '
        'XrLabel7
        '
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(279.3653!, 0.0!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(855.4989!, 34.56025!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.Text = "XrLabel7"
        '
        'LbSaldNv3
        '
        Me.LbSaldNv3.Dpi = 254.0!
        Me.LbSaldNv3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.LbSaldNv3.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LbSaldNv3.LocationFloat = New DevExpress.Utils.PointFloat(1134.864!, 0.0!)
        Me.LbSaldNv3.Name = "LbSaldNv3"
        Me.LbSaldNv3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbSaldNv3.SizeF = New System.Drawing.SizeF(315.8993!, 34.56025!)
        Me.LbSaldNv3.StylePriority.UseFont = False
        Me.LbSaldNv3.StylePriority.UseTextAlignment = False
        Me.LbSaldNv3.Text = "LbSaldNv3"
        Me.LbSaldNv3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.LbSaldNv3.TextFormatString = "{0:n2}"
        '
        'DetailReport2
        '
        Me.DetailReport2.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail3, Me.DetailReport3})
        Me.DetailReport2.DataMember = "subLista.subLista.subLista"
        Me.DetailReport2.DataSource = Me.ObjectDataSource1
        Me.DetailReport2.Dpi = 254.0!
        Me.DetailReport2.Level = 0
        Me.DetailReport2.Name = "DetailReport2"
        '
        'Detail3
        '
        Me.Detail3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Panel4, Me.codigo3, Me.XrLabel10, Me.LbSaldNv4})
        Me.Detail3.Dpi = 254.0!
        Me.Detail3.HeightF = 34.7965!
        Me.Detail3.Name = "Detail3"
        '
        'Panel4
        '
        Me.Panel4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel17, Me.XrLabel16})
        Me.Panel4.Dpi = 254.0!
        Me.Panel4.LocationFloat = New DevExpress.Utils.PointFloat(1619.815!, 0.0!)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.SizeF = New System.Drawing.SizeF(454.9197!, 34.7965!)
        Me.Panel4.Visible = False
        '
        'XrLabel17
        '
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PorVar]")})
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(277.6525!, 0.0!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(174.063!, 34.79648!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel17.TextFormatString = "{0:n2}"
        '
        'XrLabel16
        '
        Me.XrLabel16.Dpi = 254.0!
        Me.XrLabel16.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo1]")})
        Me.XrLabel16.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(277.6523!, 34.79648!)
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.StylePriority.UseTextAlignment = False
        Me.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel16.TextFormatString = "{0:n2}"
        '
        'codigo3
        '
        Me.codigo3.Dpi = 254.0!
        Me.codigo3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CodCta]")})
        Me.codigo3.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.codigo3.LocationFloat = New DevExpress.Utils.PointFloat(1.499957!, 0.0!)
        Me.codigo3.Name = "codigo3"
        Me.codigo3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.codigo3.SizeF = New System.Drawing.SizeF(196.7838!, 34.79649!)
        Me.codigo3.StylePriority.UseFont = False
        Me.codigo3.Text = "codigo3"
        '
        'XrLabel10
        '
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(337.0925!, 0.0!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(797.7716!, 34.79649!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.Text = "XrLabel10"
        '
        'LbSaldNv4
        '
        Me.LbSaldNv4.Dpi = 254.0!
        Me.LbSaldNv4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.LbSaldNv4.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LbSaldNv4.LocationFloat = New DevExpress.Utils.PointFloat(1134.864!, 0.0!)
        Me.LbSaldNv4.Name = "LbSaldNv4"
        Me.LbSaldNv4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbSaldNv4.SizeF = New System.Drawing.SizeF(315.8993!, 34.79648!)
        Me.LbSaldNv4.StylePriority.UseFont = False
        Me.LbSaldNv4.StylePriority.UseTextAlignment = False
        Me.LbSaldNv4.Text = "LbSaldNv4"
        Me.LbSaldNv4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.LbSaldNv4.TextFormatString = "{0:n2}"
        '
        'DetailReport3
        '
        Me.DetailReport3.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail4})
        Me.DetailReport3.DataMember = "subLista.subLista.subLista.subLista"
        Me.DetailReport3.DataSource = Me.ObjectDataSource1
        Me.DetailReport3.Dpi = 254.0!
        Me.DetailReport3.Level = 0
        Me.DetailReport3.Name = "DetailReport3"
        '
        'Detail4
        '
        Me.Detail4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Panel5, Me.codigo4, Me.XrLabel15, Me.LbSaldNv5})
        Me.Detail4.Dpi = 254.0!
        Me.Detail4.HeightF = 34.7965!
        Me.Detail4.Name = "Detail4"
        '
        'Panel5
        '
        Me.Panel5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel19, Me.XrLabel18})
        Me.Panel5.Dpi = 254.0!
        Me.Panel5.LocationFloat = New DevExpress.Utils.PointFloat(1619.815!, 0.0!)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.SizeF = New System.Drawing.SizeF(452.7155!, 34.7965!)
        Me.Panel5.Visible = False
        '
        'XrLabel19
        '
        Me.XrLabel19.Dpi = 254.0!
        Me.XrLabel19.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PorVar]")})
        Me.XrLabel19.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(277.6525!, 0.0!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(174.563!, 34.79648!)
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel19.TextFormatString = "{0:n2}"
        '
        'XrLabel18
        '
        Me.XrLabel18.Dpi = 254.0!
        Me.XrLabel18.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo1]")})
        Me.XrLabel18.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(277.6525!, 34.79648!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.StylePriority.UseTextAlignment = False
        Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel18.TextFormatString = "{0:n2}"
        '
        'codigo4
        '
        Me.codigo4.Dpi = 254.0!
        Me.codigo4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CodCta]")})
        Me.codigo4.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.codigo4.LocationFloat = New DevExpress.Utils.PointFloat(1.499957!, 0.0!)
        Me.codigo4.Name = "codigo4"
        Me.codigo4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.codigo4.SizeF = New System.Drawing.SizeF(196.7838!, 34.79649!)
        Me.codigo4.StylePriority.UseFont = False
        Me.codigo4.Text = "codigo4"
        '
        'XrLabel15
        '
        Me.XrLabel15.Dpi = 254.0!
        Me.XrLabel15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        Me.XrLabel15.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(367.8805!, 0.0!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(766.9838!, 34.79649!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.Text = "XrLabel15"
        '
        'LbSaldNv5
        '
        Me.LbSaldNv5.Dpi = 254.0!
        Me.LbSaldNv5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.LbSaldNv5.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LbSaldNv5.LocationFloat = New DevExpress.Utils.PointFloat(1134.864!, 0.0!)
        Me.LbSaldNv5.Name = "LbSaldNv5"
        Me.LbSaldNv5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbSaldNv5.SizeF = New System.Drawing.SizeF(315.8994!, 34.79648!)
        Me.LbSaldNv5.StylePriority.UseFont = False
        Me.LbSaldNv5.StylePriority.UseTextAlignment = False
        Me.LbSaldNv5.Text = "LbSaldNv5"
        Me.LbSaldNv5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.LbSaldNv5.TextFormatString = "{0:n2}"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ElreNor.EstadoResultados)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.PanelRevisor, Me.pnlContador, Me.pnlRepresentanteLegal})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 446.0483!
        Me.ReportFooter.KeepTogether = True
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        Me.ReportFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandNota})
        '
        'PanelRevisor
        '
        Me.PanelRevisor.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.TP2, Me.XrLine2, Me.IdFirma3, Me.XrLabel21})
        Me.PanelRevisor.Dpi = 254.0!
        Me.PanelRevisor.LocationFloat = New DevExpress.Utils.PointFloat(650.6!, 306.26!)
        Me.PanelRevisor.Name = "PanelRevisor"
        Me.PanelRevisor.SizeF = New System.Drawing.SizeF(813.3915!, 99.98877!)
        '
        'TP2
        '
        Me.TP2.Dpi = 254.0!
        Me.TP2.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.TP2.LocationFloat = New DevExpress.Utils.PointFloat(4.882385!, 52.04163!)
        Me.TP2.Name = "TP2"
        Me.TP2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TP2.SizeF = New System.Drawing.SizeF(804.3334!, 35.545!)
        Me.TP2.StylePriority.UseFont = False
        Me.TP2.StylePriority.UseTextAlignment = False
        Me.TP2.Text = "Tp"
        Me.TP2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(804.3335!, 5.291664!)
        '
        'IdFirma3
        '
        Me.IdFirma3.CanShrink = True
        Me.IdFirma3.Dpi = 254.0!
        Me.IdFirma3.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.IdFirma3.LocationFloat = New DevExpress.Utils.PointFloat(4.882263!, 10.03138!)
        Me.IdFirma3.Name = "IdFirma3"
        Me.IdFirma3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.IdFirma3.SizeF = New System.Drawing.SizeF(804.3333!, 6.968605!)
        Me.IdFirma3.StylePriority.UseFont = False
        Me.IdFirma3.StylePriority.UseTextAlignment = False
        Me.IdFirma3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.IdFirma3.WordWrap = False
        '
        'XrLabel21
        '
        Me.XrLabel21.Dpi = 254.0!
        Me.XrLabel21.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(4.882263!, 18.99999!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(804.3334!, 33.04166!)
        Me.XrLabel21.StylePriority.UseFont = False
        Me.XrLabel21.StylePriority.UseTextAlignment = False
        Me.XrLabel21.Text = "Revisor fiscal"
        Me.XrLabel21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'pnlContador
        '
        Me.pnlContador.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.IdFirma2Linea, Me.Tp, Me.IdFirma2, Me.XrLabel4})
        Me.pnlContador.Dpi = 254.0!
        Me.pnlContador.LocationFloat = New DevExpress.Utils.PointFloat(1104.163!, 138.6586!)
        Me.pnlContador.Name = "pnlContador"
        Me.pnlContador.SizeF = New System.Drawing.SizeF(821.1897!, 99.98875!)
        '
        'IdFirma2Linea
        '
        Me.IdFirma2Linea.Dpi = 254.0!
        Me.IdFirma2Linea.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.IdFirma2Linea.Name = "IdFirma2Linea"
        Me.IdFirma2Linea.SizeF = New System.Drawing.SizeF(804.3335!, 5.291664!)
        '
        'Tp
        '
        Me.Tp.Dpi = 254.0!
        Me.Tp.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Tp.LocationFloat = New DevExpress.Utils.PointFloat(4.882141!, 55.04162!)
        Me.Tp.Name = "Tp"
        Me.Tp.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.Tp.SizeF = New System.Drawing.SizeF(804.3334!, 35.545!)
        Me.Tp.StylePriority.UseFont = False
        Me.Tp.StylePriority.UseTextAlignment = False
        Me.Tp.Text = "Tp"
        Me.Tp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'IdFirma2
        '
        Me.IdFirma2.CanShrink = True
        Me.IdFirma2.Dpi = 254.0!
        Me.IdFirma2.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.IdFirma2.LocationFloat = New DevExpress.Utils.PointFloat(4.882263!, 10.03138!)
        Me.IdFirma2.Name = "IdFirma2"
        Me.IdFirma2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.IdFirma2.SizeF = New System.Drawing.SizeF(804.3333!, 6.968605!)
        Me.IdFirma2.StylePriority.UseFont = False
        Me.IdFirma2.StylePriority.UseTextAlignment = False
        Me.IdFirma2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.IdFirma2.WordWrap = False
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(4.882263!, 18.99999!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(804.3334!, 33.04166!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Contador"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'pnlRepresentanteLegal
        '
        Me.pnlRepresentanteLegal.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.IdFirma1Linea, Me.IdFirma1, Me.lbRepresentanteLegal})
        Me.pnlRepresentanteLegal.Dpi = 254.0!
        Me.pnlRepresentanteLegal.LocationFloat = New DevExpress.Utils.PointFloat(198.2838!, 138.6586!)
        Me.pnlRepresentanteLegal.Name = "pnlRepresentanteLegal"
        Me.pnlRepresentanteLegal.SizeF = New System.Drawing.SizeF(851.3358!, 76.26225!)
        '
        'IdFirma1Linea
        '
        Me.IdFirma1Linea.Dpi = 254.0!
        Me.IdFirma1Linea.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.IdFirma1Linea.Name = "IdFirma1Linea"
        Me.IdFirma1Linea.SizeF = New System.Drawing.SizeF(804.3334!, 5.291664!)
        '
        'IdFirma1
        '
        Me.IdFirma1.CanShrink = True
        Me.IdFirma1.Dpi = 254.0!
        Me.IdFirma1.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.IdFirma1.LocationFloat = New DevExpress.Utils.PointFloat(1.0!, 9.031376!)
        Me.IdFirma1.Name = "IdFirma1"
        Me.IdFirma1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.IdFirma1.SizeF = New System.Drawing.SizeF(804.3334!, 6.968605!)
        Me.IdFirma1.StylePriority.UseFont = False
        Me.IdFirma1.StylePriority.UseTextAlignment = False
        Me.IdFirma1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbRepresentanteLegal
        '
        Me.lbRepresentanteLegal.Dpi = 254.0!
        Me.lbRepresentanteLegal.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbRepresentanteLegal.LocationFloat = New DevExpress.Utils.PointFloat(1.0!, 17.99999!)
        Me.lbRepresentanteLegal.Name = "lbRepresentanteLegal"
        Me.lbRepresentanteLegal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbRepresentanteLegal.SizeF = New System.Drawing.SizeF(804.3334!, 33.04166!)
        Me.lbRepresentanteLegal.StylePriority.UseFont = False
        Me.lbRepresentanteLegal.StylePriority.UseTextAlignment = False
        Me.lbRepresentanteLegal.Text = "Representante Legal"
        Me.lbRepresentanteLegal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'SubBandNota
        '
        Me.SubBandNota.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subReportNota})
        Me.SubBandNota.Dpi = 254.0!
        Me.SubBandNota.HeightF = 68.47494!
        Me.SubBandNota.Name = "SubBandNota"
        Me.SubBandNota.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBand
        Me.SubBandNota.Visible = False
        '
        'subReportNota
        '
        Me.subReportNota.Dpi = 254.0!
        Me.subReportNota.LocationFloat = New DevExpress.Utils.PointFloat(7.00009!, 10.05494!)
        Me.subReportNota.Name = "subReportNota"
        Me.subReportNota.SizeF = New System.Drawing.SizeF(2069.0!, 58.42!)
        '
        'PageHeaderDesc
        '
        Me.PageHeaderDesc.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LbMesCorte, Me.XrLabel33, Me.XrLabel6, Me.LbMesComp, Me.XrLabel8, Me.XrLine1})
        Me.PageHeaderDesc.Dpi = 254.0!
        Me.PageHeaderDesc.HeightF = 32.34945!
        Me.PageHeaderDesc.Name = "PageHeaderDesc"
        Me.PageHeaderDesc.Visible = False
        '
        'LbMesCorte
        '
        Me.LbMesCorte.BackColor = System.Drawing.Color.Silver
        Me.LbMesCorte.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.LbMesCorte.Dpi = 254.0!
        Me.LbMesCorte.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LbMesCorte.LocationFloat = New DevExpress.Utils.PointFloat(1650.522!, 0.007266998!)
        Me.LbMesCorte.Name = "LbMesCorte"
        Me.LbMesCorte.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbMesCorte.SizeF = New System.Drawing.SizeF(243.9152!, 26.67699!)
        Me.LbMesCorte.StylePriority.UseBackColor = False
        Me.LbMesCorte.StylePriority.UseBorders = False
        Me.LbMesCorte.StylePriority.UseFont = False
        Me.LbMesCorte.StylePriority.UseTextAlignment = False
        Me.LbMesCorte.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel33
        '
        Me.XrLabel33.BackColor = System.Drawing.Color.Silver
        Me.XrLabel33.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel33.Dpi = 254.0!
        Me.XrLabel33.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.003552755!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(175.0407!, 26.6807!)
        Me.XrLabel33.StylePriority.UseBackColor = False
        Me.XrLabel33.StylePriority.UseBorders = False
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.StylePriority.UseTextAlignment = False
        Me.XrLabel33.Text = "Cuenta"
        Me.XrLabel33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel6
        '
        Me.XrLabel6.BackColor = System.Drawing.Color.Silver
        Me.XrLabel6.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(175.0407!, 0.007266998!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(1226.274!, 26.67699!)
        Me.XrLabel6.StylePriority.UseBackColor = False
        Me.XrLabel6.StylePriority.UseBorders = False
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Descripción"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'LbMesComp
        '
        Me.LbMesComp.BackColor = System.Drawing.Color.Silver
        Me.LbMesComp.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.LbMesComp.Dpi = 254.0!
        Me.LbMesComp.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LbMesComp.LocationFloat = New DevExpress.Utils.PointFloat(1401.314!, 0.0!)
        Me.LbMesComp.Name = "LbMesComp"
        Me.LbMesComp.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbMesComp.SizeF = New System.Drawing.SizeF(249.2075!, 26.67699!)
        Me.LbMesComp.StylePriority.UseBackColor = False
        Me.LbMesComp.StylePriority.UseBorders = False
        Me.LbMesComp.StylePriority.UseFont = False
        Me.LbMesComp.StylePriority.UseTextAlignment = False
        Me.LbMesComp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel8
        '
        Me.XrLabel8.BackColor = System.Drawing.Color.Silver
        Me.XrLabel8.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1894.937!, 0.0!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(181.0626!, 26.68426!)
        Me.XrLabel8.StylePriority.UseBackColor = False
        Me.XrLabel8.StylePriority.UseBorders = False
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "% Variacion"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 26.68426!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(2069.0!, 5.291687!)
        '
        'rptEstadoResultado
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageFooterBand1, Me.ReportHeaderBand1, Me.DetailReport, Me.ReportFooter, Me.PageHeaderDesc})
        Me.Bookmark = "Estado de Resultados"
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Margins = New DevExpress.Drawing.DXMargins(43.0!, 40.0!, 34.0!, 64.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.SnapGridSize = 25.0!
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.Title, Me.FieldCaption, Me.PageInfo, Me.DataField})
        Me.Version = "21.1"
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents PageFooterBand1 As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportHeaderBand1 As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents Title As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents FieldCaption As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents PageInfo As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents DataField As DevExpress.XtraReports.UI.XRControlStyle
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LbSaldNiv2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Detail2 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents Detail3 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents Detail4 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Public WithEvents DetailReport1 As DevExpress.XtraReports.UI.DetailReportBand
    Public WithEvents DetailReport2 As DevExpress.XtraReports.UI.DetailReportBand
    Public WithEvents DetailReport3 As DevExpress.XtraReports.UI.DetailReportBand
    Public WithEvents codigo1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents Tp As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma2Linea As DevExpress.XtraReports.UI.XRLine
    Public WithEvents IdFirma1Linea As DevExpress.XtraReports.UI.XRLine
    Public WithEvents codigo2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LbSaldNv3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents codigo3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LbSaldNv4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents codigo4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LbSaldNv5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LbSaldNv1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents codigo5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageHeaderDesc As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbRepresentanteLegal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pnlContador As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents pnlRepresentanteLegal As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LbMesComp As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LbMesCorte As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Panel1 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents Panel2 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents Panel3 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents Panel4 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents Panel5 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents SubBandNota As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents subReportNota As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents PanelRevisor As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents TP2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents IdFirma3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
End Class
