Imports DevExpress

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptFlujoEfectivo
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Descartar reemplazos de Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel40 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel44 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.XrPanel6 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel4 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel31 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbUsuario = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPanel5 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel35 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo3 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrPageInfo5 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrPageInfo4 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.pnlRepresentanteLegal = New DevExpress.XtraReports.UI.XRPanel()
        Me.IdFirma1Linea = New DevExpress.XtraReports.UI.XRLine()
        Me.IdFirma1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbRepresentanteLegal = New DevExpress.XtraReports.UI.XRLabel()
        Me.pnlContador = New DevExpress.XtraReports.UI.XRPanel()
        Me.IdFirma2Linea = New DevExpress.XtraReports.UI.XRLine()
        Me.Tp = New DevExpress.XtraReports.UI.XRLabel()
        Me.IdFirma2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBandNota = New DevExpress.XtraReports.UI.SubBand()
        Me.subReportNota = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.XrControlStyle1 = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 49.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 47.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.XrLabel40})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 42.14364!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'XrLabel1
        '
        Me.XrLabel1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel1.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Neto]")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(1299.709!, 12.14364!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(653.2916!, 30.0!)
        Me.XrLabel1.StylePriority.UseBorders = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel1.TextFormatString = "{0:c2}"
        '
        'XrLabel40
        '
        Me.XrLabel40.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel40.BookmarkParent = Me.XrLabel2
        Me.XrLabel40.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel40.Dpi = 254.0!
        Me.XrLabel40.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomConcepto]")})
        Me.XrLabel40.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!)
        Me.XrLabel40.LocationFloat = New DevExpress.Utils.PointFloat(33.03577!, 12.14361!)
        Me.XrLabel40.Name = "XrLabel40"
        Me.XrLabel40.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel40.SizeF = New System.Drawing.SizeF(1266.673!, 30.0!)
        Me.XrLabel40.StylePriority.UseBorders = False
        Me.XrLabel40.StylePriority.UseFont = False
        Me.XrLabel40.StylePriority.UseTextAlignment = False
        Me.XrLabel40.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel2.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Upper([TipoActividad])" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)), New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Bookmark", "[TipoActividad]")})
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(784.9777!, 13.00759!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(622.0125!, 31.86582!)
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel44
        '
        Me.XrLabel44.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel44.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel44.Dpi = 254.0!
        Me.XrLabel44.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel44.LocationFloat = New DevExpress.Utils.PointFloat(14.94126!, 13.00754!)
        Me.XrLabel44.Name = "XrLabel44"
        Me.XrLabel44.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel44.SizeF = New System.Drawing.SizeF(770.0364!, 31.86587!)
        Me.XrLabel44.StylePriority.UseBorders = False
        Me.XrLabel44.StylePriority.UseFont = False
        Me.XrLabel44.StylePriority.UseTextAlignment = False
        Me.XrLabel44.Text = "FLUJOS DE EFECTIVO POR ACTIVIDADES DE"
        Me.XrLabel44.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 140.012!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'subHeader
        '
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1953.0!, 125.0156!)
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel6, Me.XrPanel4, Me.XrPanel5, Me.XrLabel35, Me.XrPageInfo3, Me.XrLabel36, Me.XrPageInfo5, Me.XrPageInfo4, Me.XrLabel17, Me.XrLabel22})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 127.8802!
        Me.PageFooter.Name = "PageFooter"
        '
        'XrPanel6
        '
        Me.XrPanel6.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrPanel6.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel6.CanGrow = False
        Me.XrPanel6.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel34, Me.XrLabel33})
        Me.XrPanel6.Dpi = 254.0!
        Me.XrPanel6.LocationFloat = New DevExpress.Utils.PointFloat(695.9774!, 0.0!)
        Me.XrPanel6.Name = "XrPanel6"
        Me.XrPanel6.SizeF = New System.Drawing.SizeF(1254.722!, 90.93562!)
        Me.XrPanel6.StylePriority.UseBorders = False
        '
        'XrLabel34
        '
        Me.XrLabel34.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel34.CanGrow = False
        Me.XrLabel34.Dpi = 254.0!
        Me.XrLabel34.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 7.8!, DevExpress.Drawing.DXFontStyle.Regular)
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(685.4218!, 49.60816!)
        Me.XrLabel34.Name = "XrLabel34"
        Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel34.SizeF = New System.Drawing.SizeF(257.4866!, 29.99995!)
        Me.XrLabel34.StylePriority.UseBorders = False
        Me.XrLabel34.StylePriority.UseFont = False
        Me.XrLabel34.Text = "DE:"
        '
        'XrLabel33
        '
        Me.XrLabel33.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel33.CanGrow = False
        Me.XrLabel33.Dpi = 254.0!
        Me.XrLabel33.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 7.8!, DevExpress.Drawing.DXFontStyle.Regular)
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(6.309875!, 49.60816!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(679.1121!, 29.99995!)
        Me.XrLabel33.StylePriority.UseBorders = False
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.Text = "Aceptada y Recibida (Firma y sello) C.C."
        '
        'XrPanel4
        '
        Me.XrPanel4.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel4.CanGrow = False
        Me.XrPanel4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel31, Me.lbUsuario})
        Me.XrPanel4.Dpi = 254.0!
        Me.XrPanel4.LocationFloat = New DevExpress.Utils.PointFloat(6.941278!, 0.0!)
        Me.XrPanel4.Name = "XrPanel4"
        Me.XrPanel4.SizeF = New System.Drawing.SizeF(413.6892!, 90.93562!)
        Me.XrPanel4.StylePriority.UseBorders = False
        '
        'XrLabel31
        '
        Me.XrLabel31.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel31.CanGrow = False
        Me.XrLabel31.Dpi = 254.0!
        Me.XrLabel31.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 7.8!, DevExpress.Drawing.DXFontStyle.Regular)
        Me.XrLabel31.LocationFloat = New DevExpress.Utils.PointFloat(4.72646!, 49.60818!)
        Me.XrLabel31.Name = "XrLabel31"
        Me.XrLabel31.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel31.SizeF = New System.Drawing.SizeF(404.2363!, 30.00001!)
        Me.XrLabel31.StylePriority.UseBorders = False
        Me.XrLabel31.StylePriority.UseFont = False
        Me.XrLabel31.StylePriority.UseTextAlignment = False
        Me.XrLabel31.Text = "Elaboró"
        Me.XrLabel31.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'lbUsuario
        '
        Me.lbUsuario.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lbUsuario.CanGrow = False
        Me.lbUsuario.Dpi = 254.0!
        Me.lbUsuario.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Usuario]")})
        Me.lbUsuario.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 7.8!, DevExpress.Drawing.DXFontStyle.Regular)
        Me.lbUsuario.LocationFloat = New DevExpress.Utils.PointFloat(4.72646!, 3.999993!)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbUsuario.SizeF = New System.Drawing.SizeF(404.2363!, 45.60821!)
        Me.lbUsuario.StylePriority.UseBorders = False
        Me.lbUsuario.StylePriority.UseFont = False
        Me.lbUsuario.StylePriority.UseTextAlignment = False
        Me.lbUsuario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPanel5
        '
        Me.XrPanel5.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel5.CanGrow = False
        Me.XrPanel5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel32})
        Me.XrPanel5.Dpi = 254.0!
        Me.XrPanel5.LocationFloat = New DevExpress.Utils.PointFloat(420.6304!, 0.0!)
        Me.XrPanel5.Name = "XrPanel5"
        Me.XrPanel5.SizeF = New System.Drawing.SizeF(275.347!, 90.93562!)
        Me.XrPanel5.StylePriority.UseBorders = False
        '
        'XrLabel32
        '
        Me.XrLabel32.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel32.CanGrow = False
        Me.XrLabel32.Dpi = 254.0!
        Me.XrLabel32.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 7.8!, DevExpress.Drawing.DXFontStyle.Regular)
        Me.XrLabel32.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 49.6082!)
        Me.XrLabel32.Name = "XrLabel32"
        Me.XrLabel32.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel32.SizeF = New System.Drawing.SizeF(266.7921!, 29.99994!)
        Me.XrLabel32.StylePriority.UseBorders = False
        Me.XrLabel32.StylePriority.UseFont = False
        Me.XrLabel32.StylePriority.UseTextAlignment = False
        Me.XrLabel32.Text = "Revisó"
        Me.XrLabel32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel35
        '
        Me.XrLabel35.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel35.CanGrow = False
        Me.XrLabel35.Dpi = 254.0!
        Me.XrLabel35.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel35.LocationFloat = New DevExpress.Utils.PointFloat(1052.538!, 92.01534!)
        Me.XrLabel35.Name = "XrLabel35"
        Me.XrLabel35.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel35.SizeF = New System.Drawing.SizeF(579.2698!, 32.39111!)
        Me.XrLabel35.StylePriority.UseFont = False
        Me.XrLabel35.Text = "Samit - Contabilidad"
        '
        'XrPageInfo3
        '
        Me.XrPageInfo3.Dpi = 254.0!
        Me.XrPageInfo3.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrPageInfo3.LocationFloat = New DevExpress.Utils.PointFloat(187.372!, 92.01555!)
        Me.XrPageInfo3.Name = "XrPageInfo3"
        Me.XrPageInfo3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo3.PageInfo = DevExpress.XtraPrinting.PageInfo.DateTime
        Me.XrPageInfo3.SizeF = New System.Drawing.SizeF(365.3932!, 32.39101!)
        Me.XrPageInfo3.StylePriority.UseFont = False
        Me.XrPageInfo3.TextFormatString = "{0:dd/MM/yyyy hh:mm tt}"
        '
        'XrLabel36
        '
        Me.XrLabel36.Dpi = 254.0!
        Me.XrLabel36.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 92.01537!)
        Me.XrLabel36.Name = "XrLabel36"
        Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel36.SizeF = New System.Drawing.SizeF(187.3724!, 32.39101!)
        Me.XrLabel36.StylePriority.UseFont = False
        Me.XrLabel36.Text = "Impreso el: "
        '
        'XrPageInfo5
        '
        Me.XrPageInfo5.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo5.Dpi = 254.0!
        Me.XrPageInfo5.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrPageInfo5.LocationFloat = New DevExpress.Utils.PointFloat(1742.19!, 90.93567!)
        Me.XrPageInfo5.Name = "XrPageInfo5"
        Me.XrPageInfo5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo5.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        Me.XrPageInfo5.SizeF = New System.Drawing.SizeF(90.83948!, 33.47089!)
        Me.XrPageInfo5.StylePriority.UseFont = False
        Me.XrPageInfo5.StylePriority.UseTextAlignment = False
        Me.XrPageInfo5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrPageInfo4
        '
        Me.XrPageInfo4.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo4.Dpi = 254.0!
        Me.XrPageInfo4.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrPageInfo4.LocationFloat = New DevExpress.Utils.PointFloat(1872.716!, 90.93567!)
        Me.XrPageInfo4.Name = "XrPageInfo4"
        Me.XrPageInfo4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo4.PageInfo = DevExpress.XtraPrinting.PageInfo.Total
        Me.XrPageInfo4.SizeF = New System.Drawing.SizeF(88.28369!, 33.4707!)
        Me.XrPageInfo4.StylePriority.UseFont = False
        Me.XrPageInfo4.StylePriority.UseTextAlignment = False
        Me.XrPageInfo4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel17
        '
        Me.XrLabel17.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1833.029!, 90.93567!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(39.68713!, 33.47089!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.Text = "de"
        '
        'XrLabel22
        '
        Me.XrLabel22.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel22.Dpi = 254.0!
        Me.XrLabel22.Font = New DevExpress.Drawing.DXFont("Arial", 7.2!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1631.808!, 90.93567!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(110.3821!, 33.47061!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.StylePriority.UseTextAlignment = False
        Me.XrLabel22.Text = "Pagina:"
        Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2, Me.XrLabel44})
        Me.GroupHeader1.Dpi = 254.0!
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("FE_TipoAC", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 44.87341!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.XrLabel4, Me.XrLabel5, Me.XrLabel3})
        Me.GroupFooter1.Dpi = 254.0!
        Me.GroupFooter1.HeightF = 47.22847!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(6.941274!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1946.058!, 9.50935!)
        '
        'XrLabel4
        '
        Me.XrLabel4.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel4.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Neto])")})
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular Or DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(1318.008!, 9.50935!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(642.9916!, 30.0!)
        Me.XrLabel4.StylePriority.UseBorders = False
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel4.Summary = XrSummary1
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel4.TextFormatString = "{0:c2}"
        '
        'XrLabel5
        '
        Me.XrLabel5.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel5.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TipoActividad]")})
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular Or DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(432.6303!, 9.50935!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(394.1768!, 30.0!)
        Me.XrLabel5.StylePriority.UseBorders = False
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel3
        '
        Me.XrLabel3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel3.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Bookmark", "'Flujo Neto en Actividades de ' + [TipoActividad]")})
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular Or DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(14.94128!, 9.50935!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(413.6891!, 30.0!)
        Me.XrLabel3.StylePriority.UseBorders = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Flujo Neto en Actividades de"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.pnlRepresentanteLegal, Me.pnlContador})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 344.4999!
        Me.ReportFooter.KeepTogether = True
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandKeepTogether
        Me.ReportFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandNota})
        '
        'pnlRepresentanteLegal
        '
        Me.pnlRepresentanteLegal.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.IdFirma1Linea, Me.IdFirma1, Me.lbRepresentanteLegal})
        Me.pnlRepresentanteLegal.Dpi = 254.0!
        Me.pnlRepresentanteLegal.LocationFloat = New DevExpress.Utils.PointFloat(136.3801!, 244.5111!)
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
        Me.IdFirma1.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.IdFirma1.LocationFloat = New DevExpress.Utils.PointFloat(1.0!, 9.031376!)
        Me.IdFirma1.Name = "IdFirma1"
        Me.IdFirma1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.IdFirma1.SizeF = New System.Drawing.SizeF(804.3334!, 6.968605!)
        Me.IdFirma1.StylePriority.UseFont = False
        Me.IdFirma1.StylePriority.UseTextAlignment = False
        Me.IdFirma1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbRepresentanteLegal
        '
        Me.lbRepresentanteLegal.Dpi = 254.0!
        Me.lbRepresentanteLegal.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbRepresentanteLegal.LocationFloat = New DevExpress.Utils.PointFloat(1.0!, 17.99999!)
        Me.lbRepresentanteLegal.Name = "lbRepresentanteLegal"
        Me.lbRepresentanteLegal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbRepresentanteLegal.SizeF = New System.Drawing.SizeF(804.3334!, 33.04166!)
        Me.lbRepresentanteLegal.StylePriority.UseFont = False
        Me.lbRepresentanteLegal.StylePriority.UseTextAlignment = False
        Me.lbRepresentanteLegal.Text = "Representante Legal"
        Me.lbRepresentanteLegal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'pnlContador
        '
        Me.pnlContador.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.IdFirma2Linea, Me.Tp, Me.IdFirma2, Me.XrLabel8})
        Me.pnlContador.Dpi = 254.0!
        Me.pnlContador.LocationFloat = New DevExpress.Utils.PointFloat(1042.362!, 244.5111!)
        Me.pnlContador.Name = "pnlContador"
        Me.pnlContador.SizeF = New System.Drawing.SizeF(834.2156!, 99.98875!)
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
        Me.Tp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'IdFirma2
        '
        Me.IdFirma2.CanShrink = True
        Me.IdFirma2.Dpi = 254.0!
        Me.IdFirma2.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.IdFirma2.LocationFloat = New DevExpress.Utils.PointFloat(4.882263!, 10.03138!)
        Me.IdFirma2.Name = "IdFirma2"
        Me.IdFirma2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.IdFirma2.SizeF = New System.Drawing.SizeF(804.3333!, 6.968605!)
        Me.IdFirma2.StylePriority.UseFont = False
        Me.IdFirma2.StylePriority.UseTextAlignment = False
        Me.IdFirma2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.IdFirma2.WordWrap = False
        '
        'XrLabel8
        '
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(4.882263!, 18.99999!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(804.3334!, 33.04166!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Contador"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'SubBandNota
        '
        Me.SubBandNota.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subReportNota})
        Me.SubBandNota.Dpi = 254.0!
        Me.SubBandNota.HeightF = 58.63039!
        Me.SubBandNota.Name = "SubBandNota"
        Me.SubBandNota.PageBreak = DevExpress.XtraReports.UI.PageBreak.AfterBand
        Me.SubBandNota.Visible = False
        '
        'subReportNota
        '
        Me.subReportNota.Dpi = 254.0!
        Me.subReportNota.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subReportNota.Name = "subReportNota"
        Me.subReportNota.SizeF = New System.Drawing.SizeF(1952.999!, 58.42!)
        '
        'XrLabel7
        '
        Me.XrLabel7.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel7.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Neto])")})
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular Or DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1307.708!, 13.02604!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(653.2925!, 30.0!)
        Me.XrLabel7.StylePriority.UseBorders = False
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel7.Summary = XrSummary2
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel7.TextFormatString = "{0:c2}"
        '
        'XrLabel6
        '
        Me.XrLabel6.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel6.Bookmark = "Incremento Neto de Efectivo y Equivalentes al Efectivo"
        Me.XrLabel6.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Regular Or DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(25.24207!, 13.02606!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(1244.025!, 30.0!)
        Me.XrLabel6.StylePriority.UseBorders = False
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "INCREMENTO NETO DE EFECTIVO Y EQUIVALENTES AL EFECTIVO"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ElreNor.FlujoEfectivo)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'XrControlStyle1
        '
        Me.XrControlStyle1.Name = "XrControlStyle1"
        Me.XrControlStyle1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(17.24209!, 1.951446!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1935.758!, 9.509355!)
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel6, Me.XrLine2, Me.XrLabel7})
        Me.GroupFooter2.Dpi = 254.0!
        Me.GroupFooter2.HeightF = 43.02606!
        Me.GroupFooter2.Level = 1
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'rptFlujoEfectivo
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageFooter, Me.GroupHeader1, Me.GroupFooter1, Me.ReportFooter, Me.GroupFooter2})
        Me.Bookmark = "Tabla de Flujo de Efectivo"
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(103.0!, 95.0!, 49.0!, 47.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.XrControlStyle1})
        Me.Version = "21.1"
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageFooter As XtraReports.UI.PageFooterBand
    Public WithEvents subHeader As XtraReports.UI.XRSubreport
    Friend WithEvents XrPanel6 As XtraReports.UI.XRPanel
    Public WithEvents XrLabel34 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel33 As XtraReports.UI.XRLabel
    Friend WithEvents XrPanel4 As XtraReports.UI.XRPanel
    Public WithEvents XrLabel31 As XtraReports.UI.XRLabel
    Public WithEvents lbUsuario As XtraReports.UI.XRLabel
    Friend WithEvents XrPanel5 As XtraReports.UI.XRPanel
    Public WithEvents XrLabel32 As XtraReports.UI.XRLabel
    Friend WithEvents XrLabel35 As XtraReports.UI.XRLabel
    Friend WithEvents XrPageInfo3 As XtraReports.UI.XRPageInfo
    Friend WithEvents XrLabel36 As XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo5 As XtraReports.UI.XRPageInfo
    Public WithEvents XrPageInfo4 As XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel17 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel22 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel44 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel1 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel40 As XtraReports.UI.XRLabel
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents GroupHeader1 As XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As XtraReports.UI.GroupFooterBand
    Public WithEvents XrLabel3 As XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As XtraReports.UI.ReportFooterBand
    Friend WithEvents XrControlStyle1 As XtraReports.UI.XRControlStyle
    Public WithEvents XrLabel2 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel4 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel5 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel6 As XtraReports.UI.XRLabel
    Friend WithEvents pnlRepresentanteLegal As XtraReports.UI.XRPanel
    Public WithEvents IdFirma1Linea As XtraReports.UI.XRLine
    Public WithEvents IdFirma1 As XtraReports.UI.XRLabel
    Public WithEvents lbRepresentanteLegal As XtraReports.UI.XRLabel
    Friend WithEvents pnlContador As XtraReports.UI.XRPanel
    Public WithEvents IdFirma2Linea As XtraReports.UI.XRLine
    Public WithEvents Tp As XtraReports.UI.XRLabel
    Public WithEvents IdFirma2 As XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As XtraReports.UI.XRLabel
    Friend WithEvents SubBandNota As XtraReports.UI.SubBand
    Friend WithEvents subReportNota As XtraReports.UI.XRSubreport
    Public WithEvents XrLine1 As XtraReports.UI.XRLine
    Public WithEvents XrLine2 As XtraReports.UI.XRLine
    Friend WithEvents GroupFooter2 As XtraReports.UI.GroupFooterBand
End Class
