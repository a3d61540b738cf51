<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptDesprendibleVer2
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport reemplaza al método Dispose para limpiar la lista de componentes.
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
        Dim root As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("root", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Object])
        Dim node1 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("Identificacion", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Long)))
        Dim node2 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("NombreEmpleado", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(String))
        Dim node3 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("PeriodoId", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Long)))
        Dim node4 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("PeriodoPago", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(String))
        Dim node9 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("Mes", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Long)))
        Dim node10 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("Año", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Long)))
        Dim node11 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("LiquidacionId", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Long)))
        Dim node8 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("DescripcionConcepto", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(String))
        Dim node5 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("Concepto", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(String))
        Dim node6 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("Tipo", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(String))
        Dim node13 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("Cantidad", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Double)))
        Dim node14 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("Porcentaje", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Double)))
        Dim node15 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("ValorPago", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Double)))
        Dim node7 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("EsDevengado", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Long)))
        Dim node12 As DevExpress.DataAccess.Json.JsonSchemaNode = New DevExpress.DataAccess.Json.JsonSchemaNode("EsDeduccion", New System.Nullable(Of Boolean)(True), DevExpress.DataAccess.Json.JsonNodeType.[Property], GetType(System.Nullable(Of Long)))
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.SubReportDeducciones = New DevExpress.XtraReports.UI.XRSubreport()
        Me.SubReportDevengados = New DevExpress.XtraReports.UI.XRSubreport()
        Me.JsonDataSource1 = New DevExpress.DataAccess.Json.JsonDataSource(Me.components)
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.txbPeriodoPago = New DevExpress.XtraReports.UI.XRLabel()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtIdentificacion = New DevExpress.XtraReports.UI.XRLabel()
        Me.TipoConcepto = New DevExpress.XtraReports.UI.CalculatedField()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subPiePagina = New DevExpress.XtraReports.UI.XRSubreport()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 26.45837!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 87.3125!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail.Name = "Detail"
        '
        'SubReportDeducciones
        '
        Me.SubReportDeducciones.Dpi = 254.0!
        Me.SubReportDeducciones.LocationFloat = New DevExpress.Utils.PointFloat(992.4375!, 13.01746!)
        Me.SubReportDeducciones.Name = "SubReportDeducciones"
        Me.SubReportDeducciones.SizeF = New System.Drawing.SizeF(944.5625!, 58.42!)
        '
        'SubReportDevengados
        '
        Me.SubReportDevengados.Dpi = 254.0!
        Me.SubReportDevengados.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 13.01746!)
        Me.SubReportDevengados.Name = "SubReportDevengados"
        Me.SubReportDevengados.SizeF = New System.Drawing.SizeF(992.4375!, 58.42!)
        '
        'JsonDataSource1
        '
        Me.JsonDataSource1.ConnectionName = "JsonNomina"
        Me.JsonDataSource1.Name = "JsonDataSource1"
        root.Nodes.Add(node1)
        root.Nodes.Add(node2)
        root.Nodes.Add(node3)
        root.Nodes.Add(node4)
        root.Nodes.Add(node9)
        root.Nodes.Add(node10)
        root.Nodes.Add(node11)
        root.Nodes.Add(node8)
        root.Nodes.Add(node5)
        root.Nodes.Add(node6)
        root.Nodes.Add(node13)
        root.Nodes.Add(node14)
        root.Nodes.Add(node15)
        root.Nodes.Add(node7)
        root.Nodes.Add(node12)
        Me.JsonDataSource1.Schema = root
        '
        'PageHeader
        '
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.Expanded = False
        Me.PageHeader.HeightF = 0.0!
        Me.PageHeader.Name = "PageHeader"
        '
        'GroupHeader1
        '
        Me.GroupHeader1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine2, Me.txbPeriodoPago, Me.subHeader, Me.XrLabel3, Me.TxtIdentificacion})
        Me.GroupHeader1.Dpi = 254.0!
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Identificacion", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("Año", DevExpress.XtraReports.UI.XRColumnSortOrder.Descending), New DevExpress.XtraReports.UI.GroupField("Mes", DevExpress.XtraReports.UI.XRColumnSortOrder.Descending)})
        Me.GroupHeader1.HeightF = 248.0204!
        Me.GroupHeader1.Level = 1
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBandExceptFirstEntry
        Me.GroupHeader1.StylePriority.UseBackColor = False
        '
        'txbPeriodoPago
        '
        Me.txbPeriodoPago.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txbPeriodoPago.Dpi = 254.0!
        Me.txbPeriodoPago.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PeriodoPago]")})
        Me.txbPeriodoPago.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txbPeriodoPago.LocationFloat = New DevExpress.Utils.PointFloat(2.895759!, 188.0658!)
        Me.txbPeriodoPago.Multiline = True
        Me.txbPeriodoPago.Name = "txbPeriodoPago"
        Me.txbPeriodoPago.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.txbPeriodoPago.SizeF = New System.Drawing.SizeF(1076.854!, 58.41998!)
        Me.txbPeriodoPago.StylePriority.UseBackColor = False
        Me.txbPeriodoPago.StylePriority.UseForeColor = False
        Me.txbPeriodoPago.Text = "XrLabel3"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(5.45747!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(1929.543!, 121.92!)
        '
        'XrLabel3
        '
        Me.XrLabel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreEmpleado]")})
        Me.XrLabel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(272.7705!, 129.6458!)
        Me.XrLabel3.Multiline = True
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(806.9792!, 58.42!)
        Me.XrLabel3.StylePriority.UseBackColor = False
        Me.XrLabel3.StylePriority.UseForeColor = False
        Me.XrLabel3.Text = "XrLabel3"
        '
        'TxtIdentificacion
        '
        Me.TxtIdentificacion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtIdentificacion.CanGrow = False
        Me.TxtIdentificacion.Dpi = 254.0!
        Me.TxtIdentificacion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Identificacion]")})
        Me.TxtIdentificacion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtIdentificacion.LocationFloat = New DevExpress.Utils.PointFloat(5.541614!, 129.6457!)
        Me.TxtIdentificacion.Name = "TxtIdentificacion"
        Me.TxtIdentificacion.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtIdentificacion.SizeF = New System.Drawing.SizeF(267.2289!, 58.42!)
        Me.TxtIdentificacion.StylePriority.UseBackColor = False
        Me.TxtIdentificacion.StylePriority.UseForeColor = False
        Me.TxtIdentificacion.StylePriority.UseTextAlignment = False
        Me.TxtIdentificacion.Text = "TxtIdentificacion"
        Me.TxtIdentificacion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.TxtIdentificacion.TextFormatString = "{0:N0}"
        Me.TxtIdentificacion.WordWrap = False
        '
        'TipoConcepto
        '
        Me.TipoConcepto.Expression = "iif([EsDeduccion]=1,'Deducciones','Devengados')"
        Me.TipoConcepto.Name = "TipoConcepto"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.XrLabel4, Me.XrLabel1, Me.SubReportDeducciones, Me.SubReportDevengados})
        Me.GroupFooter1.Dpi = 254.0!
        Me.GroupFooter1.HeightF = 141.9826!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(5.541651!, 76.30574!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1928.813!, 5.291672!)
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(1206.75!, 83.56259!)
        Me.XrLabel4.Multiline = True
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(381.0!, 44.97917!)
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Valor Neto a Pagar :"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum(Iif([EsDeduccion]=1,[ValorPago] * -1 ,[ValorPago] ))")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(1587.75!, 83.56259!)
        Me.XrLabel1.Multiline = True
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(349.25!, 46.42!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel1.Summary = XrSummary1
        Me.XrLabel1.Text = "XrLabel1"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel1.TextFormatString = "{0:N2}"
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
        Me.subPiePagina.LocationFloat = New DevExpress.Utils.PointFloat(5.541651!, 0.0!)
        Me.subPiePagina.Name = "subPiePagina"
        Me.subPiePagina.SizeF = New System.Drawing.SizeF(1931.458!, 121.92!)
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(RalteDex.ConsultaNominaDetallado)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.2497426!, 121.92!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1936.75!, 5.0!)
        '
        'rptDesprendibleVer2
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.PageHeader, Me.GroupHeader1, Me.GroupFooter1, Me.PageFooter})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.TipoConcepto})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1, Me.JsonDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(95.0!, 127.0!, 26.0!, 87.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 10.0!
        Me.Version = "21.1"
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents JsonDataSource1 As DevExpress.DataAccess.Json.JsonDataSource
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents TipoConcepto As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtIdentificacion As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubReportDeducciones As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents SubReportDevengados As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents txbPeriodoPago As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subPiePagina As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
End Class
