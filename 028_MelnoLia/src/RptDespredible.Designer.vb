<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RptDespredible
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

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer. 
    'Do not modify it using the Code Editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.pnlTitulo = New DevExpress.XtraReports.UI.XRPanel()
        Me.lblTituloDesprendible = New DevExpress.XtraReports.UI.XRLabel()
        Me.pnlEmpleado = New DevExpress.XtraReports.UI.XRPanel()
        Me.lblHdrEmpleado = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblId = New DevExpress.XtraReports.UI.XRLabel()
        Me.valId = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblNombre = New DevExpress.XtraReports.UI.XRLabel()
        Me.valNombre = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblContrato = New DevExpress.XtraReports.UI.XRLabel()
        Me.valContrato = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblFechaContrato = New DevExpress.XtraReports.UI.XRLabel()
        Me.valFechaContrato = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblSueldo = New DevExpress.XtraReports.UI.XRLabel()
        Me.valSueldo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPeriodo = New DevExpress.XtraReports.UI.XRLabel()
        Me.valPeriodo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblBanco = New DevExpress.XtraReports.UI.XRLabel()
        Me.valBanco = New DevExpress.XtraReports.UI.XRLabel()
        Me.pnlFondos = New DevExpress.XtraReports.UI.XRPanel()
        Me.lblHdrFondos = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblEps = New DevExpress.XtraReports.UI.XRLabel()
        Me.valEps = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAfp = New DevExpress.XtraReports.UI.XRLabel()
        Me.valAfp = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblArl = New DevExpress.XtraReports.UI.XRLabel()
        Me.valArl = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCaja = New DevExpress.XtraReports.UI.XRLabel()
        Me.valCaja = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtTipoConcepto = New DevExpress.XtraReports.UI.XRLabel()
        Me.TipoConcepto = New DevExpress.XtraReports.UI.CalculatedField()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblSumaConceptos = New DevExpress.XtraReports.UI.XRLabel()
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
        Me.XrPanel2 = New DevExpress.XtraReports.UI.XRPanel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subPiePagina = New DevExpress.XtraReports.UI.XRSubreport()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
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
        Me.Detail.HeightF = 46.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'XrLabel8
        '
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorPago]")})
        Me.XrLabel8.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1575.0!, 4.000001!)
        Me.XrLabel8.Multiline = True
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(329.0!, 38.0!)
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
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1375.0!, 4.000001!)
        Me.XrLabel7.Multiline = True
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(200.0!, 38.0!)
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
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 4.000001!)
        Me.XrLabel4.Multiline = True
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(15, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(1370.0!, 38.0!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UsePadding = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "XrLabel4"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'GroupHeader1
        '
        Me.GroupHeader1.BackColor = System.Drawing.Color.White
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader, Me.pnlTitulo, Me.pnlEmpleado, Me.pnlFondos})
        Me.GroupHeader1.Dpi = 254.0!
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Identificacion", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("Año", DevExpress.XtraReports.UI.XRColumnSortOrder.Descending), New DevExpress.XtraReports.UI.GroupField("Mes", DevExpress.XtraReports.UI.XRColumnSortOrder.Descending)})
        Me.GroupHeader1.HeightF = 545.0!
        Me.GroupHeader1.Level = 1
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        Me.GroupHeader1.StylePriority.UseBackColor = False
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1899.0!, 121.92!)
        '
        'pnlTitulo
        '
        Me.pnlTitulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.pnlTitulo.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblTituloDesprendible})
        Me.pnlTitulo.Dpi = 254.0!
        Me.pnlTitulo.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 126.0!)
        Me.pnlTitulo.Name = "pnlTitulo"
        Me.pnlTitulo.SizeF = New System.Drawing.SizeF(1899.0!, 50.0!)
        Me.pnlTitulo.StylePriority.UseBackColor = False
        '
        'lblTituloDesprendible
        '
        Me.lblTituloDesprendible.Dpi = 254.0!
        Me.lblTituloDesprendible.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTituloDesprendible.ForeColor = System.Drawing.Color.White
        Me.lblTituloDesprendible.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblTituloDesprendible.Name = "lblTituloDesprendible"
        Me.lblTituloDesprendible.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblTituloDesprendible.SizeF = New System.Drawing.SizeF(1899.0!, 50.0!)
        Me.lblTituloDesprendible.StylePriority.UseFont = False
        Me.lblTituloDesprendible.StylePriority.UseForeColor = False
        Me.lblTituloDesprendible.StylePriority.UseTextAlignment = False
        Me.lblTituloDesprendible.Text = "DESPRENDIBLE DE PAGO"
        Me.lblTituloDesprendible.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'pnlEmpleado
        '
        Me.pnlEmpleado.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.pnlEmpleado.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.pnlEmpleado.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.pnlEmpleado.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblHdrEmpleado, Me.lblId, Me.valId, Me.lblNombre, Me.valNombre, Me.lblContrato, Me.valContrato, Me.lblFechaContrato, Me.valFechaContrato, Me.lblSueldo, Me.valSueldo, Me.lblPeriodo, Me.valPeriodo, Me.lblBanco, Me.valBanco})
        Me.pnlEmpleado.Dpi = 254.0!
        Me.pnlEmpleado.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 184.0!)
        Me.pnlEmpleado.Name = "pnlEmpleado"
        Me.pnlEmpleado.SizeF = New System.Drawing.SizeF(1060.0!, 356.0!)
        Me.pnlEmpleado.StylePriority.UseBackColor = False
        Me.pnlEmpleado.StylePriority.UseBorderColor = False
        Me.pnlEmpleado.StylePriority.UseBorders = True
        '
        'lblHdrEmpleado
        '
        Me.lblHdrEmpleado.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.lblHdrEmpleado.Dpi = 254.0!
        Me.lblHdrEmpleado.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHdrEmpleado.ForeColor = System.Drawing.Color.White
        Me.lblHdrEmpleado.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblHdrEmpleado.Name = "lblHdrEmpleado"
        Me.lblHdrEmpleado.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblHdrEmpleado.SizeF = New System.Drawing.SizeF(1060.0!, 40.0!)
        Me.lblHdrEmpleado.StylePriority.UseBackColor = False
        Me.lblHdrEmpleado.StylePriority.UseFont = False
        Me.lblHdrEmpleado.StylePriority.UseForeColor = False
        Me.lblHdrEmpleado.StylePriority.UseTextAlignment = False
        Me.lblHdrEmpleado.Text = "DATOS DEL EMPLEADO"
        Me.lblHdrEmpleado.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblId
        '
        Me.lblId.Dpi = 254.0!
        Me.lblId.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblId.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblId.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 48.0!)
        Me.lblId.Name = "lblId"
        Me.lblId.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblId.SizeF = New System.Drawing.SizeF(285.0!, 40.0!)
        Me.lblId.StylePriority.UseFont = False
        Me.lblId.StylePriority.UseForeColor = False
        Me.lblId.StylePriority.UseTextAlignment = False
        Me.lblId.Text = "Identificación:"
        Me.lblId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valId
        '
        Me.valId.Dpi = 254.0!
        Me.valId.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Identificacion]")})
        Me.valId.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.valId.LocationFloat = New DevExpress.Utils.PointFloat(300.0!, 48.0!)
        Me.valId.Multiline = True
        Me.valId.Name = "valId"
        Me.valId.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valId.SizeF = New System.Drawing.SizeF(752.0!, 40.0!)
        Me.valId.StylePriority.UseFont = False
        Me.valId.StylePriority.UseTextAlignment = False
        Me.valId.Text = "valId"
        Me.valId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblNombre
        '
        Me.lblNombre.Dpi = 254.0!
        Me.lblNombre.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblNombre.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblNombre.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 92.0!)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblNombre.SizeF = New System.Drawing.SizeF(285.0!, 40.0!)
        Me.lblNombre.StylePriority.UseFont = False
        Me.lblNombre.StylePriority.UseForeColor = False
        Me.lblNombre.StylePriority.UseTextAlignment = False
        Me.lblNombre.Text = "Empleado:"
        Me.lblNombre.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valNombre
        '
        Me.valNombre.Dpi = 254.0!
        Me.valNombre.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreEmpleado]")})
        Me.valNombre.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.valNombre.LocationFloat = New DevExpress.Utils.PointFloat(300.0!, 92.0!)
        Me.valNombre.Multiline = True
        Me.valNombre.Name = "valNombre"
        Me.valNombre.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valNombre.SizeF = New System.Drawing.SizeF(752.0!, 40.0!)
        Me.valNombre.StylePriority.UseFont = False
        Me.valNombre.StylePriority.UseTextAlignment = False
        Me.valNombre.Text = "valNombre"
        Me.valNombre.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblContrato
        '
        Me.lblContrato.Dpi = 254.0!
        Me.lblContrato.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblContrato.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblContrato.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 136.0!)
        Me.lblContrato.Name = "lblContrato"
        Me.lblContrato.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblContrato.SizeF = New System.Drawing.SizeF(285.0!, 40.0!)
        Me.lblContrato.StylePriority.UseFont = False
        Me.lblContrato.StylePriority.UseForeColor = False
        Me.lblContrato.StylePriority.UseTextAlignment = False
        Me.lblContrato.Text = "Tipo Contrato:"
        Me.lblContrato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valContrato
        '
        Me.valContrato.Dpi = 254.0!
        Me.valContrato.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TipoContrato]")})
        Me.valContrato.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.valContrato.LocationFloat = New DevExpress.Utils.PointFloat(300.0!, 136.0!)
        Me.valContrato.Multiline = True
        Me.valContrato.Name = "valContrato"
        Me.valContrato.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valContrato.SizeF = New System.Drawing.SizeF(752.0!, 40.0!)
        Me.valContrato.StylePriority.UseFont = False
        Me.valContrato.StylePriority.UseTextAlignment = False
        Me.valContrato.Text = "valContrato"
        Me.valContrato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblFechaContrato
        '
        Me.lblFechaContrato.Dpi = 254.0!
        Me.lblFechaContrato.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblFechaContrato.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblFechaContrato.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 180.0!)
        Me.lblFechaContrato.Name = "lblFechaContrato"
        Me.lblFechaContrato.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblFechaContrato.SizeF = New System.Drawing.SizeF(285.0!, 40.0!)
        Me.lblFechaContrato.StylePriority.UseFont = False
        Me.lblFechaContrato.StylePriority.UseForeColor = False
        Me.lblFechaContrato.StylePriority.UseTextAlignment = False
        Me.lblFechaContrato.Text = "Fecha Contrato:"
        Me.lblFechaContrato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valFechaContrato
        '
        Me.valFechaContrato.Dpi = 254.0!
        Me.valFechaContrato.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaContrato]")})
        Me.valFechaContrato.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.valFechaContrato.LocationFloat = New DevExpress.Utils.PointFloat(300.0!, 180.0!)
        Me.valFechaContrato.Multiline = True
        Me.valFechaContrato.Name = "valFechaContrato"
        Me.valFechaContrato.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valFechaContrato.SizeF = New System.Drawing.SizeF(752.0!, 40.0!)
        Me.valFechaContrato.StylePriority.UseFont = False
        Me.valFechaContrato.StylePriority.UseTextAlignment = False
        Me.valFechaContrato.Text = "valFechaContrato"
        Me.valFechaContrato.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.valFechaContrato.TextFormatString = "{0:dd/MM/yyyy}"
        '
        'lblSueldo
        '
        Me.lblSueldo.Dpi = 254.0!
        Me.lblSueldo.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblSueldo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblSueldo.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 224.0!)
        Me.lblSueldo.Name = "lblSueldo"
        Me.lblSueldo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblSueldo.SizeF = New System.Drawing.SizeF(285.0!, 40.0!)
        Me.lblSueldo.StylePriority.UseFont = False
        Me.lblSueldo.StylePriority.UseForeColor = False
        Me.lblSueldo.StylePriority.UseTextAlignment = False
        Me.lblSueldo.Text = "Sueldo:"
        Me.lblSueldo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valSueldo
        '
        Me.valSueldo.Dpi = 254.0!
        Me.valSueldo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Sueldo]")})
        Me.valSueldo.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.valSueldo.LocationFloat = New DevExpress.Utils.PointFloat(300.0!, 224.0!)
        Me.valSueldo.Multiline = True
        Me.valSueldo.Name = "valSueldo"
        Me.valSueldo.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valSueldo.SizeF = New System.Drawing.SizeF(752.0!, 40.0!)
        Me.valSueldo.StylePriority.UseFont = False
        Me.valSueldo.StylePriority.UseTextAlignment = False
        Me.valSueldo.Text = "valSueldo"
        Me.valSueldo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.valSueldo.TextFormatString = "{0:C0}"
        '
        'lblPeriodo
        '
        Me.lblPeriodo.Dpi = 254.0!
        Me.lblPeriodo.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblPeriodo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblPeriodo.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 268.0!)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblPeriodo.SizeF = New System.Drawing.SizeF(285.0!, 40.0!)
        Me.lblPeriodo.StylePriority.UseFont = False
        Me.lblPeriodo.StylePriority.UseForeColor = False
        Me.lblPeriodo.StylePriority.UseTextAlignment = False
        Me.lblPeriodo.Text = "Periodo:"
        Me.lblPeriodo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valPeriodo
        '
        Me.valPeriodo.Dpi = 254.0!
        Me.valPeriodo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PeriodoPago]")})
        Me.valPeriodo.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.valPeriodo.LocationFloat = New DevExpress.Utils.PointFloat(300.0!, 268.0!)
        Me.valPeriodo.Multiline = True
        Me.valPeriodo.Name = "valPeriodo"
        Me.valPeriodo.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valPeriodo.SizeF = New System.Drawing.SizeF(752.0!, 40.0!)
        Me.valPeriodo.StylePriority.UseFont = False
        Me.valPeriodo.StylePriority.UseTextAlignment = False
        Me.valPeriodo.Text = "valPeriodo"
        Me.valPeriodo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblBanco
        '
        Me.lblBanco.Dpi = 254.0!
        Me.lblBanco.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblBanco.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblBanco.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 312.0!)
        Me.lblBanco.Name = "lblBanco"
        Me.lblBanco.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblBanco.SizeF = New System.Drawing.SizeF(285.0!, 40.0!)
        Me.lblBanco.StylePriority.UseFont = False
        Me.lblBanco.StylePriority.UseForeColor = False
        Me.lblBanco.StylePriority.UseTextAlignment = False
        Me.lblBanco.Text = "Banco / Cuenta:"
        Me.lblBanco.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valBanco
        '
        Me.valBanco.Dpi = 254.0!
        Me.valBanco.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[BancoCuentaTexto]")})
        Me.valBanco.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.valBanco.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.valBanco.LocationFloat = New DevExpress.Utils.PointFloat(300.0!, 312.0!)
        Me.valBanco.Multiline = True
        Me.valBanco.Name = "valBanco"
        Me.valBanco.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valBanco.SizeF = New System.Drawing.SizeF(752.0!, 40.0!)
        Me.valBanco.StylePriority.UseFont = False
        Me.valBanco.StylePriority.UseForeColor = False
        Me.valBanco.StylePriority.UseTextAlignment = False
        Me.valBanco.Text = "valBanco"
        Me.valBanco.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'pnlFondos
        '
        Me.pnlFondos.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.pnlFondos.BorderColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.pnlFondos.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.pnlFondos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblHdrFondos, Me.lblEps, Me.valEps, Me.lblAfp, Me.valAfp, Me.lblArl, Me.valArl, Me.lblCaja, Me.valCaja})
        Me.pnlFondos.Dpi = 254.0!
        Me.pnlFondos.LocationFloat = New DevExpress.Utils.PointFloat(1075.0!, 184.0!)
        Me.pnlFondos.Name = "pnlFondos"
        Me.pnlFondos.SizeF = New System.Drawing.SizeF(829.0!, 356.0!)
        Me.pnlFondos.StylePriority.UseBackColor = False
        Me.pnlFondos.StylePriority.UseBorderColor = False
        Me.pnlFondos.StylePriority.UseBorders = True
        '
        'lblHdrFondos
        '
        Me.lblHdrFondos.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.lblHdrFondos.Dpi = 254.0!
        Me.lblHdrFondos.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHdrFondos.ForeColor = System.Drawing.Color.White
        Me.lblHdrFondos.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lblHdrFondos.Name = "lblHdrFondos"
        Me.lblHdrFondos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblHdrFondos.SizeF = New System.Drawing.SizeF(829.0!, 40.0!)
        Me.lblHdrFondos.StylePriority.UseBackColor = False
        Me.lblHdrFondos.StylePriority.UseFont = False
        Me.lblHdrFondos.StylePriority.UseForeColor = False
        Me.lblHdrFondos.StylePriority.UseTextAlignment = False
        Me.lblHdrFondos.Text = "FONDOS DEL EMPLEADO"
        Me.lblHdrFondos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblEps
        '
        Me.lblEps.Dpi = 254.0!
        Me.lblEps.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblEps.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblEps.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 58.0!)
        Me.lblEps.Name = "lblEps"
        Me.lblEps.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblEps.SizeF = New System.Drawing.SizeF(150.0!, 40.0!)
        Me.lblEps.StylePriority.UseFont = False
        Me.lblEps.StylePriority.UseForeColor = False
        Me.lblEps.StylePriority.UseTextAlignment = False
        Me.lblEps.Text = "EPS:"
        Me.lblEps.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valEps
        '
        Me.valEps.Dpi = 254.0!
        Me.valEps.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Eps]")})
        Me.valEps.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.valEps.LocationFloat = New DevExpress.Utils.PointFloat(165.0!, 58.0!)
        Me.valEps.Multiline = True
        Me.valEps.Name = "valEps"
        Me.valEps.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valEps.SizeF = New System.Drawing.SizeF(656.0!, 40.0!)
        Me.valEps.StylePriority.UseFont = False
        Me.valEps.StylePriority.UseTextAlignment = False
        Me.valEps.Text = "valEps"
        Me.valEps.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblAfp
        '
        Me.lblAfp.Dpi = 254.0!
        Me.lblAfp.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblAfp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblAfp.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 112.0!)
        Me.lblAfp.Name = "lblAfp"
        Me.lblAfp.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblAfp.SizeF = New System.Drawing.SizeF(150.0!, 40.0!)
        Me.lblAfp.StylePriority.UseFont = False
        Me.lblAfp.StylePriority.UseForeColor = False
        Me.lblAfp.StylePriority.UseTextAlignment = False
        Me.lblAfp.Text = "AFP:"
        Me.lblAfp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valAfp
        '
        Me.valAfp.Dpi = 254.0!
        Me.valAfp.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Afp]")})
        Me.valAfp.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.valAfp.LocationFloat = New DevExpress.Utils.PointFloat(165.0!, 112.0!)
        Me.valAfp.Multiline = True
        Me.valAfp.Name = "valAfp"
        Me.valAfp.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valAfp.SizeF = New System.Drawing.SizeF(656.0!, 40.0!)
        Me.valAfp.StylePriority.UseFont = False
        Me.valAfp.StylePriority.UseTextAlignment = False
        Me.valAfp.Text = "valAfp"
        Me.valAfp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblArl
        '
        Me.lblArl.Dpi = 254.0!
        Me.lblArl.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblArl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblArl.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 166.0!)
        Me.lblArl.Name = "lblArl"
        Me.lblArl.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblArl.SizeF = New System.Drawing.SizeF(150.0!, 40.0!)
        Me.lblArl.StylePriority.UseFont = False
        Me.lblArl.StylePriority.UseForeColor = False
        Me.lblArl.StylePriority.UseTextAlignment = False
        Me.lblArl.Text = "ARL:"
        Me.lblArl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valArl
        '
        Me.valArl.Dpi = 254.0!
        Me.valArl.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Arl]")})
        Me.valArl.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.valArl.LocationFloat = New DevExpress.Utils.PointFloat(165.0!, 166.0!)
        Me.valArl.Multiline = True
        Me.valArl.Name = "valArl"
        Me.valArl.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valArl.SizeF = New System.Drawing.SizeF(656.0!, 40.0!)
        Me.valArl.StylePriority.UseFont = False
        Me.valArl.StylePriority.UseTextAlignment = False
        Me.valArl.Text = "valArl"
        Me.valArl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblCaja
        '
        Me.lblCaja.Dpi = 254.0!
        Me.lblCaja.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Bold)
        Me.lblCaja.ForeColor = System.Drawing.Color.FromArgb(CType(CType(73, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblCaja.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 220.0!)
        Me.lblCaja.Name = "lblCaja"
        Me.lblCaja.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 8, 0, 0, 254.0!)
        Me.lblCaja.SizeF = New System.Drawing.SizeF(150.0!, 40.0!)
        Me.lblCaja.StylePriority.UseFont = False
        Me.lblCaja.StylePriority.UseForeColor = False
        Me.lblCaja.StylePriority.UseTextAlignment = False
        Me.lblCaja.Text = "Caja:"
        Me.lblCaja.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'valCaja
        '
        Me.valCaja.Dpi = 254.0!
        Me.valCaja.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Caja]")})
        Me.valCaja.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.valCaja.LocationFloat = New DevExpress.Utils.PointFloat(165.0!, 220.0!)
        Me.valCaja.Multiline = True
        Me.valCaja.Name = "valCaja"
        Me.valCaja.Padding = New DevExpress.XtraPrinting.PaddingInfo(8, 5, 0, 0, 254.0!)
        Me.valCaja.SizeF = New System.Drawing.SizeF(656.0!, 40.0!)
        Me.valCaja.StylePriority.UseFont = False
        Me.valCaja.StylePriority.UseTextAlignment = False
        Me.valCaja.Text = "valCaja"
        Me.valCaja.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel12, Me.XrLabel13, Me.XrLabel14, Me.TxtTipoConcepto})
        Me.GroupHeader2.Dpi = 254.0!
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("EsDeduccion", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 81.0!
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'XrLabel12
        '
        Me.XrLabel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel12.ForeColor = System.Drawing.Color.White
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 42.00001!)
        Me.XrLabel12.Multiline = True
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(15, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(1370.0!, 37.0!)
        Me.XrLabel12.StylePriority.UseBackColor = False
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseForeColor = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "Concepto"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel13
        '
        Me.XrLabel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel13.ForeColor = System.Drawing.Color.White
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(1375.0!, 42.0!)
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
        'XrLabel14
        '
        Me.XrLabel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel14.ForeColor = System.Drawing.Color.White
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(1575.0!, 42.0!)
        Me.XrLabel14.Multiline = True
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(329.0!, 37.0!)
        Me.XrLabel14.StylePriority.UseBackColor = False
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseForeColor = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.Text = "Valor"
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'TxtTipoConcepto
        '
        Me.TxtTipoConcepto.Dpi = 254.0!
        Me.TxtTipoConcepto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TipoConcepto]")})
        Me.TxtTipoConcepto.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.TxtTipoConcepto.ForeColor = System.Drawing.Color.White
        Me.TxtTipoConcepto.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 2.0!)
        Me.TxtTipoConcepto.Multiline = True
        Me.TxtTipoConcepto.Name = "TxtTipoConcepto"
        Me.TxtTipoConcepto.Padding = New DevExpress.XtraPrinting.PaddingInfo(15, 5, 0, 0, 254.0!)
        Me.TxtTipoConcepto.SizeF = New System.Drawing.SizeF(1899.0!, 36.0!)
        Me.TxtTipoConcepto.StylePriority.UseFont = False
        Me.TxtTipoConcepto.StylePriority.UseForeColor = False
        Me.TxtTipoConcepto.StylePriority.UseTextAlignment = False
        Me.TxtTipoConcepto.Text = "TxtTipoConcepto"
        Me.TxtTipoConcepto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'TipoConcepto
        '
        Me.TipoConcepto.Expression = "Iif([EsDeduccion]=1,'DEDUCCIONES' ,'DEVENGADOS')"
        Me.TipoConcepto.Name = "TipoConcepto"
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine2, Me.XrLine1, Me.XrLabel9, Me.LblSumaConceptos})
        Me.GroupFooter2.Dpi = 254.0!
        Me.GroupFooter2.HeightF = 64.0!
        Me.GroupFooter2.Level = 0
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(2.00017!, 2.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1902.0!, 4.0!)
        Me.XrLine2.StylePriority.UseForeColor = False
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(2.00017!, 56.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1902.0!, 4.0!)
        Me.XrLine1.StylePriority.UseForeColor = False
        '
        'XrLabel9
        '
        Me.XrLabel9.CanGrow = False
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorPago])")})
        Me.XrLabel9.Font = New System.Drawing.Font("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(1480.0!, 12.0!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(424.0!, 40.0!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel9.Summary = XrSummary1
        Me.XrLabel9.Text = "XrLabel9"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel9.TextFormatString = "{0:N0}"
        Me.XrLabel9.WordWrap = False
        '
        'LblSumaConceptos
        '
        Me.LblSumaConceptos.Dpi = 254.0!
        Me.LblSumaConceptos.Font = New System.Drawing.Font("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.LblSumaConceptos.LocationFloat = New DevExpress.Utils.PointFloat(970.0!, 12.0!)
        Me.LblSumaConceptos.Multiline = True
        Me.LblSumaConceptos.Name = "LblSumaConceptos"
        Me.LblSumaConceptos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.LblSumaConceptos.SizeF = New System.Drawing.SizeF(505.0!, 40.0!)
        Me.LblSumaConceptos.StylePriority.UseFont = False
        Me.LblSumaConceptos.StylePriority.UseTextAlignment = False
        Me.LblSumaConceptos.Text = "Subtotal:"
        Me.LblSumaConceptos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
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
        Me.XrPanel1.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 8.0!)
        Me.XrPanel1.Name = "XrPanel1"
        Me.XrPanel1.SizeF = New System.Drawing.SizeF(1899.0!, 158.0!)
        Me.XrPanel1.StylePriority.UseBackColor = False
        '
        'lblTotDevLabel
        '
        Me.lblTotDevLabel.Dpi = 254.0!
        Me.lblTotDevLabel.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lblTotDevLabel.LocationFloat = New DevExpress.Utils.PointFloat(975.0!, 4.0!)
        Me.lblTotDevLabel.Name = "lblTotDevLabel"
        Me.lblTotDevLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.lblTotDevLabel.SizeF = New System.Drawing.SizeF(490.0!, 42.0!)
        Me.lblTotDevLabel.StylePriority.UseFont = False
        Me.lblTotDevLabel.StylePriority.UseTextAlignment = False
        Me.lblTotDevLabel.Text = "Total Devengado:"
        Me.lblTotDevLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'txtTotDev
        '
        Me.txtTotDev.CanGrow = False
        Me.txtTotDev.Dpi = 254.0!
        Me.txtTotDev.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum(Iif([EsDeduccion] = 1, 0, [ValorPago]))")})
        Me.txtTotDev.Font = New System.Drawing.Font("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.txtTotDev.ForeColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.txtTotDev.LocationFloat = New DevExpress.Utils.PointFloat(1470.0!, 4.0!)
        Me.txtTotDev.Name = "txtTotDev"
        Me.txtTotDev.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.txtTotDev.SizeF = New System.Drawing.SizeF(424.0!, 42.0!)
        Me.txtTotDev.StylePriority.UseFont = False
        Me.txtTotDev.StylePriority.UseForeColor = False
        Me.txtTotDev.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.txtTotDev.Summary = XrSummary2
        Me.txtTotDev.Text = "txtTotDev"
        Me.txtTotDev.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.txtTotDev.TextFormatString = "{0:N0}"
        Me.txtTotDev.WordWrap = False
        '
        'lblTotDedLabel
        '
        Me.lblTotDedLabel.Dpi = 254.0!
        Me.lblTotDedLabel.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lblTotDedLabel.LocationFloat = New DevExpress.Utils.PointFloat(975.0!, 50.0!)
        Me.lblTotDedLabel.Name = "lblTotDedLabel"
        Me.lblTotDedLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.lblTotDedLabel.SizeF = New System.Drawing.SizeF(490.0!, 42.0!)
        Me.lblTotDedLabel.StylePriority.UseFont = False
        Me.lblTotDedLabel.StylePriority.UseTextAlignment = False
        Me.lblTotDedLabel.Text = "Total Deducido:"
        Me.lblTotDedLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'txtTotDed
        '
        Me.txtTotDed.CanGrow = False
        Me.txtTotDed.Dpi = 254.0!
        Me.txtTotDed.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum(Iif([EsDeduccion] = 1, [ValorPago], 0))")})
        Me.txtTotDed.Font = New System.Drawing.Font("Arial", 9.5!, System.Drawing.FontStyle.Bold)
        Me.txtTotDed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.txtTotDed.LocationFloat = New DevExpress.Utils.PointFloat(1470.0!, 50.0!)
        Me.txtTotDed.Name = "txtTotDed"
        Me.txtTotDed.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 10, 0, 0, 254.0!)
        Me.txtTotDed.SizeF = New System.Drawing.SizeF(424.0!, 42.0!)
        Me.txtTotDed.StylePriority.UseFont = False
        Me.txtTotDed.StylePriority.UseForeColor = False
        Me.txtTotDed.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.txtTotDed.Summary = XrSummary3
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
        Me.pnlNeto.LocationFloat = New DevExpress.Utils.PointFloat(975.0!, 100.0!)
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
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 15, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(495.0!, 52.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseForeColor = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "NETO A PAGAR:"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'TxtValoraPagar
        '
        Me.TxtValoraPagar.CanGrow = False
        Me.TxtValoraPagar.Dpi = 254.0!
        Me.TxtValoraPagar.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum((iif([EsDeduccion] =1,[ValorPago]*-1, [ValorPago])))")})
        Me.TxtValoraPagar.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TxtValoraPagar.ForeColor = System.Drawing.Color.White
        Me.TxtValoraPagar.LocationFloat = New DevExpress.Utils.PointFloat(495.0!, 0.0!)
        Me.TxtValoraPagar.Name = "TxtValoraPagar"
        Me.TxtValoraPagar.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 15, 0, 0, 254.0!)
        Me.TxtValoraPagar.SizeF = New System.Drawing.SizeF(424.0!, 52.0!)
        Me.TxtValoraPagar.StylePriority.UseFont = False
        Me.TxtValoraPagar.StylePriority.UseForeColor = False
        Me.TxtValoraPagar.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.TxtValoraPagar.Summary = XrSummary4
        Me.TxtValoraPagar.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtValoraPagar.TextFormatString = "{0:N0}"
        Me.TxtValoraPagar.WordWrap = False
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel2})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 71.4375!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.PrintAtBottom = True
        Me.ReportFooter.Visible = False
        '
        'XrPanel2
        '
        Me.XrPanel2.BackColor = System.Drawing.Color.Black
        Me.XrPanel2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel11, Me.XrLabel15})
        Me.XrPanel2.Dpi = 254.0!
        Me.XrPanel2.LocationFloat = New DevExpress.Utils.PointFloat(5.0!, 0.0!)
        Me.XrPanel2.Name = "XrPanel2"
        Me.XrPanel2.SizeF = New System.Drawing.SizeF(1899.0!, 68.79167!)
        Me.XrPanel2.StylePriority.UseBackColor = False
        '
        'XrLabel11
        '
        Me.XrLabel11.Dpi = 254.0!
        Me.XrLabel11.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrLabel11.ForeColor = System.Drawing.Color.White
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(984.083!, 7.937522!)
        Me.XrLabel11.Multiline = True
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(473.6041!, 45.40244!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UseForeColor = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.Text = "Valor Total de la Nomina:"
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel15
        '
        Me.XrLabel15.CanGrow = False
        Me.XrLabel15.Dpi = 254.0!
        Me.XrLabel15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum((iif([EsDeduccion] =1,[ValorPago]*-1, [ValorPago])))")})
        Me.XrLabel15.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrLabel15.ForeColor = System.Drawing.Color.White
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(1457.687!, 7.937522!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(431.271!, 44.97917!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.StylePriority.UseForeColor = False
        Me.XrLabel15.StylePriority.UseTextAlignment = False
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel15.Summary = XrSummary5
        Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel15.TextFormatString = "{0:N2}"
        Me.XrLabel15.WordWrap = False
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subPiePagina})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 121.92!
        Me.PageFooter.Name = "PageFooter"
        '
        'subPiePagina
        '
        Me.subPiePagina.CanShrink = True
        Me.subPiePagina.Dpi = 254.0!
        Me.subPiePagina.LocationFloat = New DevExpress.Utils.PointFloat(5.458008!, 0!)
        Me.subPiePagina.Name = "subPiePagina"
        Me.subPiePagina.SizeF = New System.Drawing.SizeF(1899.542!, 121.92!)
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(RalteDex.ConsultaNominaDetallado)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'RptDespredible
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.GroupHeader1, Me.GroupHeader2, Me.GroupFooter2, Me.GroupFooter1, Me.ReportFooter, Me.PageFooter})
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
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents pnlTitulo As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents lblTituloDesprendible As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pnlEmpleado As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents lblHdrEmpleado As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblId As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valId As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblNombre As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valNombre As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblContrato As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valContrato As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblFechaContrato As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valFechaContrato As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSueldo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valSueldo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPeriodo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valPeriodo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblBanco As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valBanco As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pnlFondos As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents lblHdrFondos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblEps As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valEps As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAfp As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valAfp As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblArl As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valArl As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCaja As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents valCaja As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtTipoConcepto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TipoConcepto As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblSumaConceptos As DevExpress.XtraReports.UI.XRLabel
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
    Friend WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subPiePagina As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
End Class
