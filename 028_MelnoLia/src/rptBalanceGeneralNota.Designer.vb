<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptBalanceGeneralNota
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport invalida Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de informes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de informes necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        nivel1 = New DevExpress.XtraReports.UI.XRLabel()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Detail1 = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        nivel2 = New DevExpress.XtraReports.UI.XRLabel()
        DetailReport1 = New DevExpress.XtraReports.UI.DetailReportBand()
        Detail2 = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        DetailReport2 = New DevExpress.XtraReports.UI.DetailReportBand()
        Detail3 = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        nivel3 = New DevExpress.XtraReports.UI.XRLabel()
        DetailReport3 = New DevExpress.XtraReports.UI.DetailReportBand()
        Detail4 = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        DetailReport4 = New DevExpress.XtraReports.UI.DetailReportBand()
        Detail5 = New DevExpress.XtraReports.UI.DetailBand()
        XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        ReportFooter1 = New DevExpress.XtraReports.UI.ReportFooterBand()
        XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Total = New DevExpress.XtraReports.UI.XRLabel()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Tp = New DevExpress.XtraReports.UI.XRLabel()
        IdFirma2 = New DevExpress.XtraReports.UI.XRLabel()
        IdFirma1 = New DevExpress.XtraReports.UI.XRLabel()
        IdFirma2Linea = New DevExpress.XtraReports.UI.XRLine()
        IdFirma1Linea = New DevExpress.XtraReports.UI.XRLine()
        LbFirma1 = New DevExpress.XtraReports.UI.XRLabel()
        LbFirma2 = New DevExpress.XtraReports.UI.XRLabel()
        BalanceGeneralNotas = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(components)
        subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        SubReportNotas = New DevExpress.XtraReports.UI.XRSubreport()
        SubBand1 = New DevExpress.XtraReports.UI.SubBand()
        CType(BalanceGeneralNotas, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        ' 
        ' TopMargin
        ' 
        TopMargin.HeightF = 27F
        TopMargin.Name = "TopMargin"
        ' 
        ' BottomMargin
        ' 
        BottomMargin.HeightF = 30F
        BottomMargin.Name = "BottomMargin"
        ' 
        ' Detail
        ' 
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {nivel1})
        Detail.HeightF = 25F
        Detail.Name = "Detail"
        ' 
        ' nivel1
        ' 
        nivel1.BackColor = Color.FromArgb(CByte(218), CByte(218), CByte(218))
        nivel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[BalanceGeneral].[NomCta]")})
        nivel1.Font = New DevExpress.Drawing.DXFont("Arial", 14.25F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        nivel1.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        nivel1.Name = "nivel1"
        nivel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        nivel1.SizeF = New SizeF(784.0001F, 22.99998F)
        nivel1.StylePriority.UseBackColor = False
        nivel1.StylePriority.UseFont = False
        nivel1.StylePriority.UseTextAlignment = False
        nivel1.Text = "nivel1"
        nivel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        ' 
        ' ReportHeader
        ' 
        ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {subHeader})
        ReportHeader.Name = "ReportHeader"
        ' 
        ' subHeader
        ' 
        subHeader.CanShrink = True
        subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        subHeader.Name = "subHeader"
        subHeader.SizeF = New SizeF(784.0001F, 100F)
        ' 
        ' DetailReport
        ' 
        DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail1, DetailReport1, ReportFooter1})
        DetailReport.DataMember = "BalanceGeneral.subLista"
        DetailReport.DataSource = BalanceGeneralNotas
        DetailReport.Level = 0
        DetailReport.Name = "DetailReport"
        ' 
        ' Detail1
        ' 
        Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel4, nivel2})
        Detail1.HeightF = 25F
        Detail1.Name = "Detail1"
        ' 
        ' XrLabel4
        ' 
        XrLabel4.BackColor = Color.Black
        XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 11.25F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel4.ForeColor = Color.White
        XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(594.6647F, 0F)
        XrLabel4.Name = "XrLabel4"
        XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel4.SizeF = New SizeF(189.3354F, 20.04528F)
        XrLabel4.StylePriority.UseBackColor = False
        XrLabel4.StylePriority.UseFont = False
        XrLabel4.StylePriority.UseForeColor = False
        XrLabel4.StylePriority.UseTextAlignment = False
        XrLabel4.Text = "XrLabel4"
        XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel4.TextFormatString = "{0:n2}"
        ' 
        ' nivel2
        ' 
        nivel2.BackColor = Color.Black
        nivel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        nivel2.Font = New DevExpress.Drawing.DXFont("Arial", 11.25F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        nivel2.ForeColor = Color.White
        nivel2.LocationFloat = New DevExpress.Utils.PointFloat(0.00006357829F, 0F)
        nivel2.Name = "nivel2"
        nivel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        nivel2.SizeF = New SizeF(594.6646F, 20.04528F)
        nivel2.StylePriority.UseBackColor = False
        nivel2.StylePriority.UseFont = False
        nivel2.StylePriority.UseForeColor = False
        nivel2.Text = "nivel2"
        ' 
        ' DetailReport1
        ' 
        DetailReport1.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail2, DetailReport2})
        DetailReport1.DataMember = "BalanceGeneral.subLista.subLista"
        DetailReport1.DataSource = BalanceGeneralNotas
        DetailReport1.Level = 0
        DetailReport1.Name = "DetailReport1"
        ' 
        ' Detail2
        ' 
        Detail2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel6, XrLabel5})
        Detail2.HeightF = 16.75002F
        Detail2.Name = "Detail2"
        ' 
        ' XrLabel6
        ' 
        XrLabel6.BackColor = Color.FromArgb(CByte(212), CByte(212), CByte(212))
        XrLabel6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(594.1725F, 0F)
        XrLabel6.Name = "XrLabel6"
        XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel6.SizeF = New SizeF(189.8276F, 14.83696F)
        XrLabel6.StylePriority.UseBackColor = False
        XrLabel6.StylePriority.UseFont = False
        XrLabel6.StylePriority.UseTextAlignment = False
        XrLabel6.Text = "XrLabel6"
        XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel6.TextFormatString = "{0:n2}"
        ' 
        ' XrLabel5
        ' 
        XrLabel5.BackColor = Color.FromArgb(CByte(212), CByte(212), CByte(212))
        XrLabel5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        XrLabel5.Name = "XrLabel5"
        XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel5.SizeF = New SizeF(594.1724F, 14.83696F)
        XrLabel5.StylePriority.UseBackColor = False
        XrLabel5.StylePriority.UseFont = False
        XrLabel5.Text = "XrLabel5"
        ' 
        ' DetailReport2
        ' 
        DetailReport2.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail3, DetailReport3})
        DetailReport2.DataMember = "BalanceGeneral.subLista.subLista.subLista"
        DetailReport2.DataSource = BalanceGeneralNotas
        DetailReport2.Level = 0
        DetailReport2.Name = "DetailReport2"
        ' 
        ' Detail3
        ' 
        Detail3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel8, nivel3})
        Detail3.HeightF = 16.50635F
        Detail3.Name = "Detail3"
        ' 
        ' XrLabel8
        ' 
        XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(543.1146F, 0F)
        XrLabel8.Name = "XrLabel8"
        XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel8.SizeF = New SizeF(168.109F, 14.83696F)
        XrLabel8.StylePriority.UseFont = False
        XrLabel8.StylePriority.UseTextAlignment = False
        XrLabel8.Text = "XrLabel8"
        XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel8.TextFormatString = "{0:n2}"
        ' 
        ' nivel3
        ' 
        nivel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        nivel3.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        nivel3.LocationFloat = New DevExpress.Utils.PointFloat(48.95833F, 0F)
        nivel3.Name = "nivel3"
        nivel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        nivel3.SizeF = New SizeF(494.1563F, 14.83696F)
        nivel3.StylePriority.UseBackColor = False
        nivel3.StylePriority.UseFont = False
        nivel3.Text = "nivel3"
        ' 
        ' DetailReport3
        ' 
        DetailReport3.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail4, DetailReport4})
        DetailReport3.DataMember = "BalanceGeneral.subLista.subLista.subLista.subLista"
        DetailReport3.DataSource = BalanceGeneralNotas
        DetailReport3.Level = 0
        DetailReport3.Name = "DetailReport3"
        ' 
        ' Detail4
        ' 
        Detail4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel10, XrLabel9})
        Detail4.HeightF = 16.02564F
        Detail4.Name = "Detail4"
        ' 
        ' XrLabel10
        ' 
        XrLabel10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(543.1147F, 0F)
        XrLabel10.Name = "XrLabel10"
        XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel10.SizeF = New SizeF(168.1089F, 14.83696F)
        XrLabel10.StylePriority.UseFont = False
        XrLabel10.StylePriority.UseTextAlignment = False
        XrLabel10.Text = "XrLabel10"
        XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel10.TextFormatString = "{0:n2}"
        ' 
        ' XrLabel9
        ' 
        XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(59.08403F, 0F)
        XrLabel9.Name = "XrLabel9"
        XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel9.SizeF = New SizeF(484.0307F, 14.83696F)
        XrLabel9.StylePriority.UseFont = False
        XrLabel9.Text = "XrLabel9"
        ' 
        ' DetailReport4
        ' 
        DetailReport4.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail5})
        DetailReport4.DataMember = "BalanceGeneral.subLista.subLista.subLista.subLista.subLista"
        DetailReport4.DataSource = BalanceGeneralNotas
        DetailReport4.Level = 0
        DetailReport4.Name = "DetailReport4"
        ' 
        ' Detail5
        ' 
        Detail5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLabel12, XrLabel11})
        Detail5.HeightF = 16.82692F
        Detail5.Name = "Detail5"
        ' 
        ' XrLabel12
        ' 
        XrLabel12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(543.1146F, 0F)
        XrLabel12.Name = "XrLabel12"
        XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel12.SizeF = New SizeF(168.1088F, 14.83696F)
        XrLabel12.StylePriority.UseFont = False
        XrLabel12.StylePriority.UseTextAlignment = False
        XrLabel12.Text = "XrLabel12"
        XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel12.TextFormatString = "{0:n2}"
        ' 
        ' XrLabel11
        ' 
        XrLabel11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        XrLabel11.Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(71.73268F, 0F)
        XrLabel11.Name = "XrLabel11"
        XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel11.SizeF = New SizeF(471.3819F, 14.83696F)
        XrLabel11.StylePriority.UseFont = False
        XrLabel11.Text = "XrLabel11"
        ' 
        ' ReportFooter1
        ' 
        ReportFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLine1, XrLine2, XrLabel2, XrLabel3, Total})
        ReportFooter1.HeightF = 31.14318F
        ReportFooter1.Name = "ReportFooter1"
        ReportFooter1.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {SubBand1})
        ' 
        ' XrLine1
        ' 
        XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.7875936F, 25.23214F)
        XrLine1.Name = "XrLine1"
        XrLine1.SizeF = New SizeF(783.2125F, 2F)
        ' 
        ' XrLine2
        ' 
        XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.7876289F, 0F)
        XrLine2.Name = "XrLine2"
        XrLine2.SizeF = New SizeF(783.2124F, 2.232145F)
        ' 
        ' XrLabel2
        ' 
        XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 12F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(595.622F, 2.232145F)
        XrLabel2.Name = "XrLabel2"
        XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel2.SizeF = New SizeF(188.378F, 23F)
        XrLabel2.StylePriority.UseFont = False
        XrLabel2.StylePriority.UseTextAlignment = False
        XrLabel2.Text = "XrLabel2"
        XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        XrLabel2.TextFormatString = "{0:n2}"
        ' 
        ' XrLabel3
        ' 
        XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCta]")})
        XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 12F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(65.62506F, 2.232127F)
        XrLabel3.Name = "XrLabel3"
        XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel3.SizeF = New SizeF(528.5474F, 23F)
        XrLabel3.StylePriority.UseFont = False
        XrLabel3.Text = "XrLabel3"
        ' 
        ' Total
        ' 
        Total.Font = New DevExpress.Drawing.DXFont("Arial", 12F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        Total.LocationFloat = New DevExpress.Utils.PointFloat(0F, 2.232145F)
        Total.Name = "Total"
        Total.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        Total.SizeF = New SizeF(65.625F, 23F)
        Total.StylePriority.UseFont = False
        Total.Text = "TOTAL"
        ' 
        ' PageFooter
        ' 
        PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {subFooter})
        PageFooter.HeightF = 44.79167F
        PageFooter.Name = "PageFooter"
        ' 
        ' ReportFooter
        ' 
        ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {SubReportNotas, Tp, IdFirma2, IdFirma1, IdFirma2Linea, IdFirma1Linea, LbFirma1, LbFirma2})
        ReportFooter.HeightF = 87.5F
        ReportFooter.Name = "ReportFooter"
        ' 
        ' Tp
        ' 
        Tp.Font = New DevExpress.Drawing.DXFont("Arial", 9F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        Tp.LocationFloat = New DevExpress.Utils.PointFloat(403.6566F, 58.62172F)
        Tp.Name = "Tp"
        Tp.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        Tp.SizeF = New SizeF(316.6667F, 16.74999F)
        Tp.StylePriority.UseFont = False
        Tp.StylePriority.UseTextAlignment = False
        Tp.Text = "Tp"
        Tp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' IdFirma2
        ' 
        IdFirma2.Font = New DevExpress.Drawing.DXFont("Arial", 9F, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CByte(0))})
        IdFirma2.LocationFloat = New DevExpress.Utils.PointFloat(403.6566F, 31.25F)
        IdFirma2.Name = "IdFirma2"
        IdFirma2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        IdFirma2.SizeF = New SizeF(316.6667F, 8.763885F)
        IdFirma2.StylePriority.UseFont = False
        IdFirma2.StylePriority.UseTextAlignment = False
        IdFirma2.Text = "IdFirma2"
        IdFirma2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' IdFirma1
        ' 
        IdFirma1.Font = New DevExpress.Drawing.DXFont("Arial", 9F, DevExpress.Drawing.DXFontStyle.Bold)
        IdFirma1.LocationFloat = New DevExpress.Utils.PointFloat(48.95833F, 31.25F)
        IdFirma1.Name = "IdFirma1"
        IdFirma1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        IdFirma1.SizeF = New SizeF(316.6667F, 8.763885F)
        IdFirma1.StylePriority.UseFont = False
        IdFirma1.StylePriority.UseTextAlignment = False
        IdFirma1.Text = "IdFirma1"
        IdFirma1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' IdFirma2Linea
        ' 
        IdFirma2Linea.LocationFloat = New DevExpress.Utils.PointFloat(403.6566F, 29.16667F)
        IdFirma2Linea.Name = "IdFirma2Linea"
        IdFirma2Linea.SizeF = New SizeF(316.6667F, 2.083332F)
        ' 
        ' IdFirma1Linea
        ' 
        IdFirma1Linea.LocationFloat = New DevExpress.Utils.PointFloat(48.95833F, 29.16667F)
        IdFirma1Linea.Name = "IdFirma1Linea"
        IdFirma1Linea.SizeF = New SizeF(316.6667F, 2.083332F)
        ' 
        ' LbFirma1
        ' 
        LbFirma1.Font = New DevExpress.Drawing.DXFont("Arial", 9F, DevExpress.Drawing.DXFontStyle.Bold)
        LbFirma1.LocationFloat = New DevExpress.Utils.PointFloat(48.95833F, 40.01389F)
        LbFirma1.Name = "LbFirma1"
        LbFirma1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        LbFirma1.SizeF = New SizeF(316.6667F, 16.05556F)
        LbFirma1.StylePriority.UseFont = False
        LbFirma1.StylePriority.UseTextAlignment = False
        LbFirma1.Text = "Representante Legal"
        LbFirma1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' LbFirma2
        ' 
        LbFirma2.Font = New DevExpress.Drawing.DXFont("Arial", 9F, DevExpress.Drawing.DXFontStyle.Bold)
        LbFirma2.LocationFloat = New DevExpress.Utils.PointFloat(403.6566F, 40.40763F)
        LbFirma2.Name = "LbFirma2"
        LbFirma2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100F)
        LbFirma2.SizeF = New SizeF(316.6667F, 16.05556F)
        LbFirma2.StylePriority.UseFont = False
        LbFirma2.StylePriority.UseTextAlignment = False
        LbFirma2.Text = "Contador"
        LbFirma2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' BalanceGeneralNotas
        ' 
        BalanceGeneralNotas.DataSource = GetType(ElreNor.BalanceGeneralNota)
        BalanceGeneralNotas.Name = "BalanceGeneralNotas"
        ' 
        ' subFooter
        ' 
        subFooter.CanShrink = True
        subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        subFooter.Name = "subFooter"
        subFooter.ReportSource = New rptBase()
        subFooter.SizeF = New SizeF(784.0001F, 34.79169F)
        ' 
        ' SubReportNotas
        ' 
        SubReportNotas.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        SubReportNotas.Name = "SubReportNotas"
        SubReportNotas.SizeF = New SizeF(784F, 23F)
        ' 
        ' SubBand1
        ' 
        SubBand1.HeightF = 1.49587F
        SubBand1.Name = "SubBand1"
        SubBand1.PageBreak = DevExpress.XtraReports.UI.PageBreak.AfterBand
        ' 
        ' rptBalanceGeneralNota
        ' 
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {TopMargin, BottomMargin, Detail, ReportHeader, DetailReport, PageFooter, ReportFooter})
        ComponentStorage.AddRange(New ComponentModel.IComponent() {BalanceGeneralNotas})
        DataSource = BalanceGeneralNotas
        Font = New DevExpress.Drawing.DXFont("Arial", 9.75F)
        Margins = New DevExpress.Drawing.DXMargins(35F, 31F, 27F, 30F)
        Version = "21.1"
        CType(BalanceGeneralNotas, ComponentModel.ISupportInitialize).EndInit()
        CType(Me, ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents nivel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailReport1 As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail2 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailReport2 As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail3 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents nivel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailReport3 As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail4 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailReport4 As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail5 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents Total As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents ReportFooter1 As DevExpress.XtraReports.UI.ReportFooterBand
    Public WithEvents Tp As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma2Linea As DevExpress.XtraReports.UI.XRLine
    Public WithEvents IdFirma1Linea As DevExpress.XtraReports.UI.XRLine
    Public WithEvents LbFirma1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LbFirma2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents BalanceGeneralNotas As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents nivel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubBand1 As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents SubReportNotas As DevExpress.XtraReports.UI.XRSubreport
End Class
