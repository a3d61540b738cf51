<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RptDesprendible4
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Visual Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Designer
    'It can be modified using the Visual Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.LblDeducciones = New DevExpress.XtraReports.UI.XRLabel()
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
        Me.txtTotDed = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtValoraPagar = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.LblMiPeriodo = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.SubBand1 = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblDevengados = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 28.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 45.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblDevengados, Me.LblDeducciones, Me.XrLabel7, Me.XrLabel4})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 46.00002!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'LblDeducciones
        '
        Me.LblDeducciones.Dpi = 254.0!
        Me.LblDeducciones.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "iif([EsDeduccion],[ValorPago],0)")})
        Me.LblDeducciones.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.LblDeducciones.LocationFloat = New DevExpress.Utils.PointFloat(1575.0!, 0.0!)
        Me.LblDeducciones.Multiline = True
        Me.LblDeducciones.Name = "LblDeducciones"
        Me.LblDeducciones.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.LblDeducciones.SizeF = New System.Drawing.SizeF(329.0!, 46.00002!)
        Me.LblDeducciones.StylePriority.UseFont = False
        Me.LblDeducciones.StylePriority.UsePadding = False
        Me.LblDeducciones.StylePriority.UseTextAlignment = False
        Me.LblDeducciones.Text = "LblDeducciones"
        Me.LblDeducciones.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.LblDeducciones.TextFormatString = "{0:N0}"
        '
        'XrLabel7
        '
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cantidad]")})
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1067.459!, 0.0!)
        Me.XrLabel7.Multiline = True
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(173.5417!, 46.00002!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "XrLabel7"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DescripcionConcepto]")})
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel4.Multiline = True
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(15, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(1067.459!, 46.00002!)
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
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        Me.GroupHeader1.StylePriority.UseBackColor = False
        Me.GroupHeader1.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBand1})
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
        Me.lblHdrEmpleado.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblHdrEmpleado.ForeColor = System.Drawing.Color.Black
        Me.lblHdrEmpleado.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblHdrEmpleado.Name = "lblHdrEmpleado"
        Me.lblHdrEmpleado.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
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
        Me.lblTituloDesprendible.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTituloDesprendible.ForeColor = System.Drawing.Color.White
        Me.lblTituloDesprendible.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 121.92!)
        Me.lblTituloDesprendible.Name = "lblTituloDesprendible"
        Me.lblTituloDesprendible.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblTituloDesprendible.SizeF = New System.Drawing.SizeF(1015.646!, 34.56249!)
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
        Me.GroupFooter1.HeightF = 144.625!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrPanel1
        '
        Me.XrPanel1.BackColor = System.Drawing.Color.White
        Me.XrPanel1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine2, Me.XrLine1, Me.XrLabel3, Me.TxtValoraPagar, Me.lblTotDevLabel, Me.txtTotDev, Me.txtTotDed})
        Me.XrPanel1.Dpi = 254.0!
        Me.XrPanel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrPanel1.Name = "XrPanel1"
        Me.XrPanel1.SizeF = New System.Drawing.SizeF(1904.0!, 127.375!)
        Me.XrPanel1.StylePriority.UseBackColor = False
        '
        'lblTotDevLabel
        '
        Me.lblTotDevLabel.Dpi = 254.0!
        Me.lblTotDevLabel.Font = New DevExpress.Drawing.DXFont("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.lblTotDevLabel.LocationFloat = New DevExpress.Utils.PointFloat(746.0008!, 12.0!)
        Me.lblTotDevLabel.Name = "lblTotDevLabel"
        Me.lblTotDevLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.lblTotDevLabel.SizeF = New System.Drawing.SizeF(494.9997!, 46.00002!)
        Me.lblTotDevLabel.StylePriority.UseFont = False
        Me.lblTotDevLabel.StylePriority.UseTextAlignment = False
        Me.lblTotDevLabel.Text = "Totales :"
        Me.lblTotDevLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'txtTotDev
        '
        Me.txtTotDev.CanGrow = False
        Me.txtTotDev.Dpi = 254.0!
        Me.txtTotDev.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum(Iif([EsDeduccion] = 1, 0, [ValorPago]))")})
        Me.txtTotDev.Font = New DevExpress.Drawing.DXFont("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.txtTotDev.ForeColor = System.Drawing.Color.Black
        Me.txtTotDev.LocationFloat = New DevExpress.Utils.PointFloat(1241.0!, 12.0!)
        Me.txtTotDev.Name = "txtTotDev"
        Me.txtTotDev.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.txtTotDev.SizeF = New System.Drawing.SizeF(329.0001!, 46.00002!)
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
        'txtTotDed
        '
        Me.txtTotDed.CanGrow = False
        Me.txtTotDed.Dpi = 254.0!
        Me.txtTotDed.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum(Iif([EsDeduccion] = 1, [ValorPago], 0))")})
        Me.txtTotDed.Font = New DevExpress.Drawing.DXFont("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.txtTotDed.ForeColor = System.Drawing.Color.Black
        Me.txtTotDed.LocationFloat = New DevExpress.Utils.PointFloat(1570.001!, 12.0!)
        Me.txtTotDed.Name = "txtTotDed"
        Me.txtTotDed.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.txtTotDed.SizeF = New System.Drawing.SizeF(331.9996!, 46.00002!)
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
        'XrLabel3
        '
        Me.XrLabel3.BackColor = System.Drawing.Color.Black
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel3.ForeColor = System.Drawing.Color.White
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(979.9998!, 69.00002!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 15, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(495.0!, 52.0!)
        Me.XrLabel3.StylePriority.UseBackColor = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseForeColor = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "NETO A PAGAR:"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'TxtValoraPagar
        '
        Me.TxtValoraPagar.BackColor = System.Drawing.Color.Black
        Me.TxtValoraPagar.CanGrow = False
        Me.TxtValoraPagar.Dpi = 254.0!
        Me.TxtValoraPagar.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum((iif([EsDeduccion] =1,[ValorPago]*-1, [ValorPago])))")})
        Me.TxtValoraPagar.Font = New DevExpress.Drawing.DXFont("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TxtValoraPagar.ForeColor = System.Drawing.Color.White
        Me.TxtValoraPagar.LocationFloat = New DevExpress.Utils.PointFloat(1475.0!, 69.0!)
        Me.TxtValoraPagar.Name = "TxtValoraPagar"
        Me.TxtValoraPagar.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 15, 0, 0, 254.0!)
        Me.TxtValoraPagar.SizeF = New System.Drawing.SizeF(427.0005!, 52.0!)
        Me.TxtValoraPagar.StylePriority.UseBackColor = False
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
        Me.PageHeader.HeightF = 158.5625!
        Me.PageHeader.Name = "PageHeader"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1904.0!, 121.92!)
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.BackColor = System.Drawing.Color.Black
        Me.XrPageInfo1.Dpi = 254.0!
        Me.XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.XrPageInfo1.ForeColor = System.Drawing.Color.White
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1578.0!, 121.92!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo1.RunningBand = Me.GroupHeader1
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(326.0!, 34.56248!)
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
        Me.LblMiPeriodo.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LblMiPeriodo.ForeColor = System.Drawing.Color.White
        Me.LblMiPeriodo.LocationFloat = New DevExpress.Utils.PointFloat(1015.646!, 121.92!)
        Me.LblMiPeriodo.Name = "LblMiPeriodo"
        Me.LblMiPeriodo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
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
        'SubBand1
        '
        Me.SubBand1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.XrLabel14, Me.XrLabel13, Me.XrLabel12})
        Me.SubBand1.Dpi = 254.0!
        Me.SubBand1.HeightF = 38.76823!
        Me.SubBand1.Name = "SubBand1"
        '
        'XrLabel12
        '
        Me.XrLabel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel12.ForeColor = System.Drawing.Color.White
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel12.Multiline = True
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(15, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(1056.875!, 37.0!)
        Me.XrLabel12.StylePriority.UseBackColor = False
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseForeColor = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "Nombre del Concepto"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel14
        '
        Me.XrLabel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel14.ForeColor = System.Drawing.Color.White
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(1575.0!, 0.0!)
        Me.XrLabel14.Multiline = True
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(327.0002!, 37.0!)
        Me.XrLabel14.StylePriority.UseBackColor = False
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseForeColor = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.Text = "Deducciones"
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel13
        '
        Me.XrLabel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel13.ForeColor = System.Drawing.Color.White
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(1056.875!, 0.0!)
        Me.XrLabel13.Multiline = True
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(200.0!, 37.0!)
        Me.XrLabel13.StylePriority.UseBackColor = False
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UseForeColor = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.Text = "Cantidad"
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel1
        '
        Me.XrLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel1.ForeColor = System.Drawing.Color.White
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(1256.875!, 0.0!)
        Me.XrLabel1.Multiline = True
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(318.1246!, 37.0!)
        Me.XrLabel1.StylePriority.UseBackColor = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseForeColor = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Devengados"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'LblDevengados
        '
        Me.LblDevengados.Dpi = 254.0!
        Me.LblDevengados.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "iif([EsDeduccion],0,[ValorPago])")})
        Me.LblDevengados.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.LblDevengados.LocationFloat = New DevExpress.Utils.PointFloat(1241.0!, 0.0!)
        Me.LblDevengados.Multiline = True
        Me.LblDevengados.Name = "LblDevengados"
        Me.LblDevengados.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.LblDevengados.SizeF = New System.Drawing.SizeF(329.0!, 46.00002!)
        Me.LblDevengados.StylePriority.UseFont = False
        Me.LblDevengados.StylePriority.UsePadding = False
        Me.LblDevengados.StylePriority.UseTextAlignment = False
        Me.LblDevengados.Text = "XrLabel8"
        Me.LblDevengados.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.LblDevengados.TextFormatString = "{0:N0}"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(RalteDex.ConsultaNominaDetallado)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1899.0!, 5.291666!)
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(5.000018!, 58.00001!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1899.0!, 5.291666!)
        '
        'RptDesprendible4
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.GroupHeader1, Me.GroupFooter1, Me.ReportFooter, Me.PageFooter, Me.PageHeader, Me.ReportHeader})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.TipoConcepto})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(148, 106, 28, 45)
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
    Friend WithEvents LblDeducciones As DevExpress.XtraReports.UI.XRLabel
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
    Friend WithEvents txtTotDed As DevExpress.XtraReports.UI.XRLabel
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
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents LblDevengados As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubBand1 As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
End Class
