<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptBalanceGeneral
    Inherits DevExpress.XtraReports.UI.XtraReport

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de informes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de informes requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.nivel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.ReportHeaderBand1 = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.Title = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.FieldCaption = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.PageInfo = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.DataField = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.LbFirma2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LbFirma1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.IdFirma1Linea = New DevExpress.XtraReports.UI.XRLine()
        Me.IdFirma2Linea = New DevExpress.XtraReports.UI.XRLine()
        Me.IdFirma1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.IdFirma2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.Tp = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBandNota = New DevExpress.XtraReports.UI.SubBand()
        Me.subReportNota = New DevExpress.XtraReports.UI.XRSubreport()
        Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail1 = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.nivel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport1 = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail2 = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport2 = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail3 = New DevExpress.XtraReports.UI.DetailBand()
        Me.nivel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport3 = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail4 = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport4 = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail5 = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.ReportFooter1 = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.Total = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTp2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.IdFirma3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.IdFirma3Linea = New DevExpress.XtraReports.UI.XRLine()
        Me.LbRevisor = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.nivel1})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 69.08259!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'nivel1
        '
        Me.nivel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.nivel1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "NomCta"), New DevExpress.XtraReports.UI.XRBinding("Bookmark", Nothing, "NomCta")})
        Me.nivel1.Dpi = 254.0!
        Me.nivel1.Font = New DevExpress.Drawing.DXFont("Arial", 14.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.nivel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.nivel1.Name = "nivel1"
        Me.nivel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.nivel1.SizeF = New System.Drawing.SizeF(1958.25!, 58.41996!)
        Me.nivel1.StylePriority.UseBackColor = False
        Me.nivel1.StylePriority.UseFont = False
        Me.nivel1.StylePriority.UseTextAlignment = False
        Me.nivel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 40.46665!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 50.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeaderBand1
        '
        Me.ReportHeaderBand1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeaderBand1.Dpi = 254.0!
        Me.ReportHeaderBand1.HeightF = 256.1459!
        Me.ReportHeaderBand1.Name = "ReportHeaderBand1"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1959.0!, 254.0!)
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
        Me.FieldCaption.Borders = DevExpress.XtraPrinting.BorderSide.None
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
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTp2, Me.IdFirma3, Me.IdFirma3Linea, Me.LbRevisor, Me.LbFirma2, Me.LbFirma1, Me.IdFirma1Linea, Me.IdFirma2Linea, Me.IdFirma1, Me.IdFirma2, Me.Tp})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 701.9824!
        Me.ReportFooter.KeepTogether = True
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        Me.ReportFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandNota})
        '
        'LbFirma2
        '
        Me.LbFirma2.Dpi = 254.0!
        Me.LbFirma2.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LbFirma2.LocationFloat = New DevExpress.Utils.PointFloat(1027.8!, 327.3004!)
        Me.LbFirma2.Name = "LbFirma2"
        Me.LbFirma2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbFirma2.SizeF = New System.Drawing.SizeF(804.3334!, 40.78111!)
        Me.LbFirma2.StylePriority.UseFont = False
        Me.LbFirma2.StylePriority.UseTextAlignment = False
        Me.LbFirma2.Text = "Contador"
        Me.LbFirma2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'LbFirma1
        '
        Me.LbFirma1.Dpi = 254.0!
        Me.LbFirma1.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LbFirma1.LocationFloat = New DevExpress.Utils.PointFloat(126.8663!, 326.3004!)
        Me.LbFirma1.Name = "LbFirma1"
        Me.LbFirma1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbFirma1.SizeF = New System.Drawing.SizeF(804.3334!, 40.78111!)
        Me.LbFirma1.StylePriority.UseFont = False
        Me.LbFirma1.StylePriority.UseTextAlignment = False
        Me.LbFirma1.Text = "Representante Legal"
        Me.LbFirma1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'IdFirma1Linea
        '
        Me.IdFirma1Linea.Dpi = 254.0!
        Me.IdFirma1Linea.LocationFloat = New DevExpress.Utils.PointFloat(126.8663!, 298.7484!)
        Me.IdFirma1Linea.Name = "IdFirma1Linea"
        Me.IdFirma1Linea.SizeF = New System.Drawing.SizeF(804.3334!, 5.291664!)
        '
        'IdFirma2Linea
        '
        Me.IdFirma2Linea.Dpi = 254.0!
        Me.IdFirma2Linea.LocationFloat = New DevExpress.Utils.PointFloat(1027.8!, 298.7484!)
        Me.IdFirma2Linea.Name = "IdFirma2Linea"
        Me.IdFirma2Linea.SizeF = New System.Drawing.SizeF(804.3335!, 5.291664!)
        '
        'IdFirma1
        '
        Me.IdFirma1.Dpi = 254.0!
        Me.IdFirma1.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.IdFirma1.LocationFloat = New DevExpress.Utils.PointFloat(126.8663!, 304.0401!)
        Me.IdFirma1.Name = "IdFirma1"
        Me.IdFirma1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.IdFirma1.SizeF = New System.Drawing.SizeF(804.3334!, 22.26027!)
        Me.IdFirma1.StylePriority.UseFont = False
        Me.IdFirma1.StylePriority.UseTextAlignment = False
        Me.IdFirma1.Text = "IdFirma1"
        Me.IdFirma1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'IdFirma2
        '
        Me.IdFirma2.Dpi = 254.0!
        Me.IdFirma2.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.IdFirma2.LocationFloat = New DevExpress.Utils.PointFloat(1027.8!, 304.0401!)
        Me.IdFirma2.Name = "IdFirma2"
        Me.IdFirma2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.IdFirma2.SizeF = New System.Drawing.SizeF(804.3333!, 22.26027!)
        Me.IdFirma2.StylePriority.UseFont = False
        Me.IdFirma2.StylePriority.UseTextAlignment = False
        Me.IdFirma2.Text = "IdFirma2"
        Me.IdFirma2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'Tp
        '
        Me.Tp.Dpi = 254.0!
        Me.Tp.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.Tp.LocationFloat = New DevExpress.Utils.PointFloat(1027.8!, 373.5643!)
        Me.Tp.Name = "Tp"
        Me.Tp.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.Tp.SizeF = New System.Drawing.SizeF(804.3334!, 42.54499!)
        Me.Tp.StylePriority.UseFont = False
        Me.Tp.StylePriority.UseTextAlignment = False
        Me.Tp.Text = "Tp"
        Me.Tp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'SubBandNota
        '
        Me.SubBandNota.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subReportNota})
        Me.SubBandNota.Dpi = 254.0!
        Me.SubBandNota.HeightF = 58.42!
        Me.SubBandNota.Name = "SubBandNota"
        Me.SubBandNota.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBand
        Me.SubBandNota.Visible = False
        '
        'subReportNota
        '
        Me.subReportNota.Dpi = 254.0!
        Me.subReportNota.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subReportNota.Name = "subReportNota"
        Me.subReportNota.SizeF = New System.Drawing.SizeF(1964.0!, 58.42!)
        '
        'DetailReport
        '
        Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail1, Me.DetailReport1, Me.ReportFooter1})
        Me.DetailReport.DataMember = "subLista"
        Me.DetailReport.DataSource = Me.ObjectDataSource1
        Me.DetailReport.Dpi = 254.0!
        Me.DetailReport.Level = 0
        Me.DetailReport.Name = "DetailReport"
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel4, Me.nivel2})
        Me.Detail1.Dpi = 254.0!
        Me.Detail1.HeightF = 50.91501!
        Me.Detail1.Name = "Detail1"
        '
        'XrLabel4
        '
        Me.XrLabel4.BackColor = System.Drawing.Color.Black
        Me.XrLabel4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.Saldo", "{0:n2}")})
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 11.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.ForeColor = System.Drawing.Color.White
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(1510.448!, 0.0!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(448.5522!, 50.91501!)
        Me.XrLabel4.StylePriority.UseBackColor = False
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseForeColor = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "XrLabel4"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'nivel2
        '
        Me.nivel2.BackColor = System.Drawing.Color.Black
        Me.nivel2.BookmarkParent = Me.nivel1
        Me.nivel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.NomCta"), New DevExpress.XtraReports.UI.XRBinding("Bookmark", Nothing, "subLista.NomCta")})
        Me.nivel2.Dpi = 254.0!
        Me.nivel2.Font = New DevExpress.Drawing.DXFont("Arial", 11.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.nivel2.ForeColor = System.Drawing.Color.White
        Me.nivel2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.nivel2.Name = "nivel2"
        Me.nivel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.nivel2.SizeF = New System.Drawing.SizeF(1510.448!, 50.91501!)
        Me.nivel2.StylePriority.UseBackColor = False
        Me.nivel2.StylePriority.UseFont = False
        Me.nivel2.StylePriority.UseForeColor = False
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
        Me.Detail2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel6, Me.XrLabel5})
        Me.Detail2.Dpi = 254.0!
        Me.Detail2.HeightF = 42.33333!
        Me.Detail2.Name = "Detail2"
        '
        'XrLabel6
        '
        Me.XrLabel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.subLista.Saldo", "{0:n2}")})
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(1510.448!, 0.0!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(413.9999!, 37.68587!)
        Me.XrLabel6.StylePriority.UseBackColor = False
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "XrLabel6"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel5
        '
        Me.XrLabel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.XrLabel5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.subLista.NomCta")})
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(1.249984!, 0.0!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(1509.198!, 37.68587!)
        Me.XrLabel5.StylePriority.UseBackColor = False
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.Text = "XrLabel5"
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
        Me.Detail3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.nivel3, Me.XrLabel8})
        Me.Detail3.Dpi = 254.0!
        Me.Detail3.HeightF = 39.30961!
        Me.Detail3.Name = "Detail3"
        '
        'nivel3
        '
        Me.nivel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.subLista.subLista.NomCta")})
        Me.nivel3.Dpi = 254.0!
        Me.nivel3.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.nivel3.LocationFloat = New DevExpress.Utils.PointFloat(151.5363!, 0.0!)
        Me.nivel3.Name = "nivel3"
        Me.nivel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.nivel3.SizeF = New System.Drawing.SizeF(1255.157!, 37.68587!)
        Me.nivel3.StylePriority.UseBackColor = False
        Me.nivel3.StylePriority.UseFont = False
        Me.nivel3.Text = "nivel3"
        '
        'XrLabel8
        '
        Me.XrLabel8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.subLista.subLista.Saldo", "{0:n2}")})
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1406.694!, 0.0!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(426.9968!, 37.68587!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "XrLabel8"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'DetailReport3
        '
        Me.DetailReport3.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail4, Me.DetailReport4})
        Me.DetailReport3.DataMember = "subLista.subLista.subLista.subLista"
        Me.DetailReport3.DataSource = Me.ObjectDataSource1
        Me.DetailReport3.Dpi = 254.0!
        Me.DetailReport3.Level = 0
        Me.DetailReport3.Name = "DetailReport3"
        '
        'Detail4
        '
        Me.Detail4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel10, Me.XrLabel9})
        Me.Detail4.Dpi = 254.0!
        Me.Detail4.HeightF = 39.30961!
        Me.Detail4.Name = "Detail4"
        '
        'XrLabel10
        '
        Me.XrLabel10.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.subLista.subLista.subLista.Saldo", "{0:n2}")})
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1406.694!, 0.0!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(426.9966!, 37.68587!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = "XrLabel10"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel9
        '
        Me.XrLabel9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.subLista.subLista.subLista.NomCta")})
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(177.2554!, 0.0!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(1229.438!, 37.68587!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.Text = "XrLabel9"
        '
        'DetailReport4
        '
        Me.DetailReport4.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail5})
        Me.DetailReport4.DataMember = "subLista.subLista.subLista.subLista.subLista"
        Me.DetailReport4.DataSource = Me.ObjectDataSource1
        Me.DetailReport4.Dpi = 254.0!
        Me.DetailReport4.Level = 0
        Me.DetailReport4.Name = "DetailReport4"
        '
        'Detail5
        '
        Me.Detail5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel11, Me.XrLabel12})
        Me.Detail5.Dpi = 254.0!
        Me.Detail5.HeightF = 37.68587!
        Me.Detail5.Name = "Detail5"
        '
        'XrLabel11
        '
        Me.XrLabel11.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.subLista.subLista.subLista.subLista.NomCta")})
        Me.XrLabel11.Dpi = 254.0!
        Me.XrLabel11.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(209.3834!, 0.0!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(1197.31!, 37.68587!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.Text = "XrLabel11"
        '
        'XrLabel12
        '
        Me.XrLabel12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "subLista.subLista.subLista.subLista.subLista.Saldo", "{0:n2}")})
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(1406.694!, 0.0!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(426.9963!, 37.68587!)
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "XrLabel12"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ElreNor.BalanceGeneral)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3, Me.XrLabel2, Me.XrLine2, Me.XrLabel3, Me.Total})
        Me.ReportFooter1.Dpi = 254.0!
        Me.ReportFooter1.HeightF = 74.50668!
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(1.24999!, 68.83704!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(1957.0!, 5.669642!)
        '
        'XrLabel2
        '
        Me.XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "Saldo", "{0:n2}")})
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 12.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(1479.269!, 10.41708!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(478.4801!, 58.41999!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "XrLabel2"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.749939!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1957.0!, 5.669642!)
        '
        'XrLabel3
        '
        Me.XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "NomCta")})
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 12.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(177.2554!, 10.417!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(1302.014!, 58.42!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.Text = "XrLabel3"
        '
        'Total
        '
        Me.Total.Dpi = 254.0!
        Me.Total.Font = New DevExpress.Drawing.DXFont("Arial", 12.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.Total.LocationFloat = New DevExpress.Utils.PointFloat(5.775553!, 10.417!)
        Me.Total.Name = "Total"
        Me.Total.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.Total.SizeF = New System.Drawing.SizeF(166.6875!, 58.42!)
        Me.Total.StylePriority.UseFont = False
        Me.Total.Text = "TOTAL"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 95.25!
        Me.PageFooter.Name = "PageFooter"
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New MelnoLia.rptBase()
        Me.subFooter.SizeF = New System.Drawing.SizeF(1959.0!, 92.60416!)
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 5.291656!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.6041701!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1957.917!, 5.291656!)
        '
        'lbTp2
        '
        Me.lbTp2.Dpi = 254.0!
        Me.lbTp2.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTp2.LocationFloat = New DevExpress.Utils.PointFloat(602.36!, 602.1643!)
        Me.lbTp2.Name = "lbTp2"
        Me.lbTp2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTp2.SizeF = New System.Drawing.SizeF(804.3334!, 42.54499!)
        Me.lbTp2.StylePriority.UseFont = False
        Me.lbTp2.StylePriority.UseTextAlignment = False
        Me.lbTp2.Text = "Tp"
        Me.lbTp2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'IdFirma3
        '
        Me.IdFirma3.Dpi = 254.0!
        Me.IdFirma3.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.IdFirma3.LocationFloat = New DevExpress.Utils.PointFloat(602.36!, 532.6401!)
        Me.IdFirma3.Name = "IdFirma3"
        Me.IdFirma3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.IdFirma3.SizeF = New System.Drawing.SizeF(804.3333!, 22.26027!)
        Me.IdFirma3.StylePriority.UseFont = False
        Me.IdFirma3.StylePriority.UseTextAlignment = False
        Me.IdFirma3.Text = "IdFirma3"
        Me.IdFirma3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'IdFirma3Linea
        '
        Me.IdFirma3Linea.Dpi = 254.0!
        Me.IdFirma3Linea.LocationFloat = New DevExpress.Utils.PointFloat(602.36!, 527.3484!)
        Me.IdFirma3Linea.Name = "IdFirma3Linea"
        Me.IdFirma3Linea.SizeF = New System.Drawing.SizeF(804.3335!, 5.291664!)
        '
        'LbRevisor
        '
        Me.LbRevisor.Dpi = 254.0!
        Me.LbRevisor.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LbRevisor.LocationFloat = New DevExpress.Utils.PointFloat(602.36!, 555.9005!)
        Me.LbRevisor.Name = "LbRevisor"
        Me.LbRevisor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LbRevisor.SizeF = New System.Drawing.SizeF(804.3334!, 40.78111!)
        Me.LbRevisor.StylePriority.UseFont = False
        Me.LbRevisor.StylePriority.UseTextAlignment = False
        Me.LbRevisor.Text = "Revisor Fiscal"
        Me.LbRevisor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'rptBalanceGeneral
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeaderBand1, Me.ReportFooter, Me.DetailReport, Me.PageFooter, Me.PageHeader})
        Me.Bookmark = "TABLA DE CONTENIDO"
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Margins = New DevExpress.Drawing.DXMargins(92.0!, 103.0!, 40.0!, 50.0!)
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
    Friend WithEvents ReportHeaderBand1 As DevExpress.XtraReports.UI.ReportHeaderBand

    Friend WithEvents Title As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents FieldCaption As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents PageInfo As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents DataField As DevExpress.XtraReports.UI.XRControlStyle
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents nivel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Detail2 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Detail3 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents nivel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Detail4 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Detail5 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter1 As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Total As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Public WithEvents DetailReport1 As DevExpress.XtraReports.UI.DetailReportBand
    Public WithEvents DetailReport2 As DevExpress.XtraReports.UI.DetailReportBand
    Public WithEvents DetailReport3 As DevExpress.XtraReports.UI.DetailReportBand
    Public WithEvents DetailReport4 As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents nivel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents Tp As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma1Linea As DevExpress.XtraReports.UI.XRLine
    Public WithEvents IdFirma2Linea As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents LbFirma2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LbFirma1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents subReportNota As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents SubBandNota As DevExpress.XtraReports.UI.SubBand
    Public WithEvents lbTp2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdFirma3Linea As DevExpress.XtraReports.UI.XRLine
    Public WithEvents LbRevisor As DevExpress.XtraReports.UI.XRLabel
End Class
