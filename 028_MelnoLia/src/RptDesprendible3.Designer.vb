<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RptDesprendible3
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the DevExpress designer.
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the DevExpress designer.
    'It can be modified using the DevExpress Report Designer.
    '
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.lblHdrEmpleado = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTituloDesprendible = New DevExpress.XtraReports.UI.XRLabel()
        Me.TipoConcepto = New DevExpress.XtraReports.UI.CalculatedField()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrPanel1 = New DevExpress.XtraReports.UI.XRPanel()
        Me.lblTotDevLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtTotDev = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTotDedLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.txtTotDed = New DevExpress.XtraReports.UI.XRLabel()
        Me.pnlNeto = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtValoraPagar = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.LblMiPeriodo = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.TxtTipoConcepto = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.LblSumaConceptos = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 27.75!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 44.97917!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel8, Me.XrLabel7, Me.XrLabel4})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 46.00002!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'XrLabel8
        '
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorPago]")})
        Me.XrLabel8.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1575.0!, 0.0!)
        Me.XrLabel8.Multiline = True
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 10.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(329.0!, 46.00002!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UsePadding = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "XrLabel8"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel8.TextFormatString = "{0:N0}"
        '
        'XrLabel7
        '
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cantidad]")})
        Me.XrLabel7.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1375.0!, 0.0!)
        Me.XrLabel7.Multiline = True
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(200.0!, 46.00002!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "XrLabel7"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DescripcionConcepto]")})
        Me.XrLabel4.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel4.Multiline = True
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(15.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(1375.0!, 46.00001!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UsePadding = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "XrLabel4"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'GroupHeader1
        '
        Me.GroupHeader1.BackColor = System.Drawing.Color.White
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubreport1, Me.lblHdrEmpleado})
        Me.GroupHeader1.Dpi = 254.0!
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Identificacion", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 82.9401!
        Me.GroupHeader1.Level = 1
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        Me.GroupHeader1.StylePriority.UseBackColor = False
        '
        'XrSubreport1
        '
        Me.XrSubreport1.CanShrink = True
        Me.XrSubreport1.Dpi = 254.0!
        Me.XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 39.53421!)
        Me.XrSubreport1.Name = "XrSubreport1"
        Me.XrSubreport1.SizeF = New System.Drawing.SizeF(1904.0!, 43.40589!)
        '
        'lblHdrEmpleado
        '
        Me.lblHdrEmpleado.BackColor = System.Drawing.Color.Silver
        Me.lblHdrEmpleado.Dpi = 254.0!
        Me.lblHdrEmpleado.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHdrEmpleado.ForeColor = System.Drawing.Color.Black
        Me.lblHdrEmpleado.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblHdrEmpleado.Name = "lblHdrEmpleado"
        Me.lblHdrEmpleado.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lblHdrEmpleado.SizeF = New System.Drawing.SizeF(1904.0!, 39.53413!)
        Me.lblHdrEmpleado.StylePriority.UseBackColor = False
        Me.lblHdrEmpleado.StylePriority.UseFont = False
        Me.lblHdrEmpleado.StylePriority.UseForeColor = False
        Me.lblHdrEmpleado.StylePriority.UseTextAlignment = False
        Me.lblHdrEmpleado.Text = "DATOS DEL EMPLEADO"
        Me.lblHdrEmpleado.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblTituloDesprendible
        '
        Me.lblTituloDesprendible.BackColor = System.Drawing.Color.Black
        Me.lblTituloDesprendible.CanGrow = False
        Me.lblTituloDesprendible.Dpi = 254.0!
        Me.lblTituloDesprendible.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTituloDesprendible.ForeColor = System.Drawing.Color.White
        Me.lblTituloDesprendible.LocationFloat = New DevExpress.Utils.PointFloat(5.000018!, 121.92!)
        Me.lblTituloDesprendible.Name = "lblTituloDesprendible"
        Me.lblTituloDesprendible.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lblTituloDesprendible.SizeF = New System.Drawing.SizeF(1010.646!, 34.56249!)
        Me.lblTituloDesprendible.StylePriority.UseBackColor = False
        Me.lblTituloDesprendible.StylePriority.UseFont = False
        Me.lblTituloDesprendible.StylePriority.UseForeColor = False
        Me.lblTituloDesprendible.StylePriority.UseTextAlignment = False
        Me.lblTituloDesprendible.Text = "DESPRENDIBLE DE PAGO"
        Me.lblTituloDesprendible.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'TipoConcepto
        '
        Me.TipoConcepto.Expression = "Iif([EsDeduccion]=1,'DEDUCCIONES' ,'DEVENGADOS')"
        Me.TipoConcepto.Name = "TipoConcepto"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel1})
        Me.GroupFooter1.Dpi = 254.0!
        Me.GroupFooter1.HeightF = 175.0!
        Me.GroupFooter1.Level = 1
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrPanel1
        '
        Me.XrPanel1.BackColor = System.Drawing.Color.White
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblTotDevLabel, Me.txtTotDev, Me.lblTotDedLabel, Me.txtTotDed, Me.pnlNeto})
        Me.XrPanel1.Dpi = 254.0!
        Me.XrPanel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrPanel1.Name = "XrPanel1"
        Me.XrPanel1.SizeF = New System.Drawing.SizeF(1904.0!, 175.0!)
        Me.XrPanel1.StylePriority.UseBackColor = False
        '
        'lblTotDevLabel
        '
        Me.lblTotDevLabel.Dpi = 254.0!
        Me.lblTotDevLabel.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lblTotDevLabel.LocationFloat = New DevExpress.Utils.PointFloat(984.9998!, 4.000005!)
        Me.lblTotDevLabel.Name = "lblTotDevLabel"
        Me.lblTotDevLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 10.0!, 0.0!, 0.0!, 254.0!)
        Me.lblTotDevLabel.SizeF = New System.Drawing.SizeF(494.9997!, 46.00002!)
        Me.lblTotDevLabel.StylePriority.UseFont = False
        Me.lblTotDevLabel.StylePriority.UseTextAlignment = False
        Me.lblTotDevLabel.Text = "Total Devengado:"
        Me.lblTotDevLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'txtTotDev
        '
        Me.txtTotDev.CanGrow = False
        Me.txtTotDev.Dpi = 254.0!
        Me.txtTotDev.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum(Iif([EsDeduccion] = 1, 0, [ValorPago]))")})
        Me.txtTotDev.Font = New System.Drawing.Font("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.txtTotDev.ForeColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.txtTotDev.LocationFloat = New DevExpress.Utils.PointFloat(1480.0!, 4.000005!)
        Me.txtTotDev.Name = "txtTotDev"
        Me.txtTotDev.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 10.0!, 0.0!, 0.0!, 254.0!)
        Me.txtTotDev.SizeF = New System.Drawing.SizeF(424.0001!, 46.00002!)
        Me.txtTotDev.StylePriority.UseFont = False
        Me.txtTotDev.StylePriority.UseForeColor = False
        Me.txtTotDev.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.txtTotDev.Summary = XrSummary1
        Me.txtTotDev.Text = "txtTotDev"
        Me.txtTotDev.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.txtTotDev.TextFormatString = "{0:N0}"
        Me.txtTotDev.WordWrap = False
        '
        'lblTotDedLabel
        '
        Me.lblTotDedLabel.Dpi = 254.0!
        Me.lblTotDedLabel.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lblTotDedLabel.LocationFloat = New DevExpress.Utils.PointFloat(984.9996!, 50.00002!)
        Me.lblTotDedLabel.Name = "lblTotDedLabel"
        Me.lblTotDedLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 10.0!, 0.0!, 0.0!, 254.0!)
        Me.lblTotDedLabel.SizeF = New System.Drawing.SizeF(494.9999!, 49.99995!)
        Me.lblTotDedLabel.StylePriority.UseFont = False
        Me.lblTotDedLabel.StylePriority.UseTextAlignment = False
        Me.lblTotDedLabel.Text = "Total Deducido:"
        Me.lblTotDedLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'txtTotDed
        '
        Me.txtTotDed.CanGrow = False
        Me.txtTotDed.Dpi = 254.0!
        Me.txtTotDed.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum(Iif([EsDeduccion] = 1, [ValorPago], 0))")})
        Me.txtTotDed.Font = New System.Drawing.Font("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.txtTotDed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.txtTotDed.LocationFloat = New DevExpress.Utils.PointFloat(1480.0!, 50.00002!)
        Me.txtTotDed.Name = "txtTotDed"
        Me.txtTotDed.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 10.0!, 0.0!, 0.0!, 254.0!)
        Me.txtTotDed.SizeF = New System.Drawing.SizeF(424.0001!, 49.99995!)
        Me.txtTotDed.StylePriority.UseFont = False
        Me.txtTotDed.StylePriority.UseForeColor = False
        Me.txtTotDed.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.txtTotDed.Summary = XrSummary2
        Me.txtTotDed.Text = "txtTotDed"
        Me.txtTotDed.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.txtTotDed.TextFormatString = "{0:N0}"
        Me.txtTotDed.WordWrap = False
        '
        'pnlNeto
        '
        Me.pnlNeto.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.pnlNeto.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.TxtValoraPagar})
        Me.pnlNeto.Dpi = 254.0!
        Me.pnlNeto.LocationFloat = New DevExpress.Utils.PointFloat(984.9998!, 100.0!)
        Me.pnlNeto.Name = "pnlNeto"
        Me.pnlNeto.SizeF = New System.Drawing.SizeF(919.0!, 52.0!)
        Me.pnlNeto.StylePriority.UseBackColor = False
        '
        'XrLabel3
        '
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel3.ForeColor = System.Drawing.Color.White
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 15.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(495.0!, 52.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseForeColor = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "NETO A PAGAR:"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'TxtValoraPagar
        '
        Me.TxtValoraPagar.CanGrow = False
        Me.TxtValoraPagar.Dpi = 254.0!
        Me.TxtValoraPagar.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum((iif([EsDeduccion] =1,[ValorPago]*-1, [ValorPago])))")})
        Me.TxtValoraPagar.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TxtValoraPagar.ForeColor = System.Drawing.Color.White
        Me.TxtValoraPagar.LocationFloat = New DevExpress.Utils.PointFloat(494.9999!, 1.525879E-05!)
        Me.TxtValoraPagar.Name = "TxtValoraPagar"
        Me.TxtValoraPagar.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 15.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtValoraPagar.SizeF = New System.Drawing.SizeF(424.0002!, 52.0!)
        Me.TxtValoraPagar.StylePriority.UseFont = False
        Me.TxtValoraPagar.StylePriority.UseForeColor = False
        Me.TxtValoraPagar.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.TxtValoraPagar.Summary = XrSummary3
        Me.TxtValoraPagar.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtValoraPagar.TextFormatString = "{0:N0}"
        Me.TxtValoraPagar.WordWrap = False
        '
        'ReportFooter
        '
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 0.0!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.PrintAtBottom = True
        Me.ReportFooter.Visible = False
        '
        'PageFooter
        '
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 0.0!
        Me.PageFooter.Name = "PageFooter"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader, Me.XrPageInfo1, Me.LblMiPeriodo, Me.lblTituloDesprendible})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 162.75!
        Me.PageHeader.Name = "PageHeader"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1899.0!, 121.92!)
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.BackColor = System.Drawing.Color.Black
        Me.XrPageInfo1.Dpi = 254.0!
        Me.XrPageInfo1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.XrPageInfo1.ForeColor = System.Drawing.Color.White
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1578.0!, 121.92!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrPageInfo1.RunningBand = Me.GroupHeader1
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(324.0002!, 34.56249!)
        Me.XrPageInfo1.StylePriority.UseBackColor = False
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseForeColor = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrPageInfo1.TextFormatString = "Página {0} de {1}"
        '
        'LblMiPeriodo
        '
        Me.LblMiPeriodo.BackColor = System.Drawing.Color.Black
        Me.LblMiPeriodo.CanGrow = False
        Me.LblMiPeriodo.Dpi = 254.0!
        Me.LblMiPeriodo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PeriodoPago]")})
        Me.LblMiPeriodo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LblMiPeriodo.ForeColor = System.Drawing.Color.White
        Me.LblMiPeriodo.LocationFloat = New DevExpress.Utils.PointFloat(1015.646!, 121.92!)
        Me.LblMiPeriodo.Name = "LblMiPeriodo"
        Me.LblMiPeriodo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.LblMiPeriodo.SizeF = New System.Drawing.SizeF(562.3539!, 34.56249!)
        Me.LblMiPeriodo.StylePriority.UseBackColor = False
        Me.LblMiPeriodo.StylePriority.UseFont = False
        Me.LblMiPeriodo.StylePriority.UseForeColor = False
        Me.LblMiPeriodo.StylePriority.UseTextAlignment = False
        Me.LblMiPeriodo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'ReportHeader
        '
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 0.0!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(RalteDex.ConsultaNominaDetallado)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.TxtTipoConcepto, Me.XrLabel12, Me.XrLabel13, Me.XrLabel14})
        Me.GroupHeader2.Dpi = 254.0!
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("EsDeduccion", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 78.03345!
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'TxtTipoConcepto
        '
        Me.TxtTipoConcepto.Dpi = 254.0!
        Me.TxtTipoConcepto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TipoConcepto]")})
        Me.TxtTipoConcepto.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTipoConcepto.ForeColor = System.Drawing.Color.White
        Me.TxtTipoConcepto.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.TxtTipoConcepto.Multiline = True
        Me.TxtTipoConcepto.Name = "TxtTipoConcepto"
        Me.TxtTipoConcepto.Padding = New DevExpress.XtraPrinting.PaddingInfo(15.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtTipoConcepto.SizeF = New System.Drawing.SizeF(1904.0!, 40.99998!)
        Me.TxtTipoConcepto.StylePriority.UseFont = False
        Me.TxtTipoConcepto.StylePriority.UseForeColor = False
        Me.TxtTipoConcepto.StylePriority.UseTextAlignment = False
        Me.TxtTipoConcepto.Text = "TxtTipoConcepto"
        Me.TxtTipoConcepto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel12
        '
        Me.XrLabel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel12.ForeColor = System.Drawing.Color.White
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 41.0!)
        Me.XrLabel12.Multiline = True
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(15.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(1370.0!, 37.0!)
        Me.XrLabel12.StylePriority.UseBackColor = False
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseForeColor = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "Nombre del Concepto"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel13
        '
        Me.XrLabel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel13.ForeColor = System.Drawing.Color.White
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(1370.0!, 41.0!)
        Me.XrLabel13.Multiline = True
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(200.0!, 37.0!)
        Me.XrLabel13.StylePriority.UseBackColor = False
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UseForeColor = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.Text = "Cantidad"
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel14
        '
        Me.XrLabel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel14.ForeColor = System.Drawing.Color.White
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(1570.0!, 41.00002!)
        Me.XrLabel14.Multiline = True
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 10.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(333.9998!, 37.0!)
        Me.XrLabel14.StylePriority.UseBackColor = False
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseForeColor = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.Text = "Valor"
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblSumaConceptos, Me.XrLabel9, Me.XrLine1, Me.XrLine2})
        Me.GroupFooter2.Dpi = 254.0!
        Me.GroupFooter2.HeightF = 59.00003!
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'LblSumaConceptos
        '
        Me.LblSumaConceptos.Dpi = 254.0!
        Me.LblSumaConceptos.Font = New System.Drawing.Font("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.LblSumaConceptos.LocationFloat = New DevExpress.Utils.PointFloat(970.0001!, 5.00001!)
        Me.LblSumaConceptos.Multiline = True
        Me.LblSumaConceptos.Name = "LblSumaConceptos"
        Me.LblSumaConceptos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 10.0!, 0.0!, 0.0!, 254.0!)
        Me.LblSumaConceptos.SizeF = New System.Drawing.SizeF(504.9999!, 49.00001!)
        Me.LblSumaConceptos.StylePriority.UseFont = False
        Me.LblSumaConceptos.StylePriority.UseTextAlignment = False
        Me.LblSumaConceptos.Text = "Subtotal:"
        Me.LblSumaConceptos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel9
        '
        Me.XrLabel9.CanGrow = False
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorPago])")})
        Me.XrLabel9.Font = New System.Drawing.Font("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(1475.0!, 5.00001!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 10.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(428.9999!, 49.00001!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel9.Summary = XrSummary4
        Me.XrLabel9.Text = "XrLabel9"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel9.TextFormatString = "{0:N0}"
        Me.XrLabel9.WordWrap = False
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 54.00003!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1904.0!, 5.0!)
        Me.XrLine1.StylePriority.UseForeColor = False
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1904.0!, 5.0!)
        Me.XrLine2.StylePriority.UseForeColor = False
        '
        'RptDesprendible3
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.GroupHeader1, Me.GroupFooter1, Me.ReportFooter, Me.PageFooter, Me.PageHeader, Me.ReportHeader, Me.GroupHeader2, Me.GroupFooter2})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.TipoConcepto})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Margins = New System.Drawing.Printing.Margins(148, 106, 28, 45)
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
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents lblTituloDesprendible As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblHdrEmpleado As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TipoConcepto As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents lblTotDevLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtTotDev As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTotDedLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtTotDed As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pnlNeto As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtValoraPagar As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents LblMiPeriodo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrSubreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents LblSumaConceptos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents TxtTipoConcepto As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
End Class
