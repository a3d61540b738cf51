<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptGruposCentrosCosto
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
		Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
		Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
		Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
		Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
		Me.chbIncluyeIva = New DevExpress.XtraReports.UI.XRCheckBox()
		Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
		Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
		Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
		Me.tablaTitulos = New DevExpress.XtraReports.UI.XRTable()
		Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.celdaTituloCodigoProducto = New DevExpress.XtraReports.UI.XRTableCell()
		Me.celdaTituloNombreProducto = New DevExpress.XtraReports.UI.XRTableCell()
		Me.titleIncluyeIva = New DevExpress.XtraReports.UI.XRTableCell()
		Me.titleVigente = New DevExpress.XtraReports.UI.XRTableCell()
		Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
		Me.Detail1 = New DevExpress.XtraReports.UI.DetailBand()
		Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
		Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
		Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
		Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
		Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
		Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
		CType(Me.tablaTitulos, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
		'
		'TopMargin
		'
		Me.TopMargin.Dpi = 254.0!
		Me.TopMargin.HeightF = 26.0!
		Me.TopMargin.Name = "TopMargin"
		'
		'BottomMargin
		'
		Me.BottomMargin.Dpi = 254.0!
		Me.BottomMargin.HeightF = 45.3365!
		Me.BottomMargin.Name = "BottomMargin"
		'
		'Detail
		'
		Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.XrLabel2, Me.XrLabel1, Me.chbIncluyeIva})
		Me.Detail.Dpi = 254.0!
		Me.Detail.HeightF = 35.79174!
		Me.Detail.HierarchyPrintOptions.Indent = 50.8!
		Me.Detail.Name = "Detail"
		'
		'XrLabel3
		'
		Me.XrLabel3.Dpi = 254.0!
		Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Descripcion]")})
		Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!)
		Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(1020.136!, 0!)
		Me.XrLabel3.Multiline = True
		Me.XrLabel3.Name = "XrLabel3"
		Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
		Me.XrLabel3.SizeF = New System.Drawing.SizeF(839.6677!, 35.79174!)
		Me.XrLabel3.StylePriority.UseFont = False
		Me.XrLabel3.StylePriority.UseTextAlignment = False
		Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
		'
		'XrLabel2
		'
		Me.XrLabel2.Dpi = 254.0!
		Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Nombre]")})
		Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!)
		Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(148.0313!, 0!)
		Me.XrLabel2.Multiline = True
		Me.XrLabel2.Name = "XrLabel2"
		Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
		Me.XrLabel2.SizeF = New System.Drawing.SizeF(872.1044!, 35.79174!)
		Me.XrLabel2.StylePriority.UseFont = False
		Me.XrLabel2.StylePriority.UseTextAlignment = False
		Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
		'
		'XrLabel1
		'
		Me.XrLabel1.Dpi = 254.0!
		Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Codigo]")})
		Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!)
		Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
		Me.XrLabel1.Multiline = True
		Me.XrLabel1.Name = "XrLabel1"
		Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
		Me.XrLabel1.SizeF = New System.Drawing.SizeF(148.0313!, 35.79174!)
		Me.XrLabel1.StylePriority.UseFont = False
		Me.XrLabel1.StylePriority.UseTextAlignment = False
		Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		'
		'chbIncluyeIva
		'
		Me.chbIncluyeIva.Dpi = 254.0!
		Me.chbIncluyeIva.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "CheckBoxState", "[Vigente]")})
		Me.chbIncluyeIva.GlyphOptions.Alignment = DevExpress.Utils.HorzAlignment.Center
		Me.chbIncluyeIva.LocationFloat = New DevExpress.Utils.PointFloat(1859.803!, 0!)
		Me.chbIncluyeIva.Name = "chbIncluyeIva"
		Me.chbIncluyeIva.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
		Me.chbIncluyeIva.SizeF = New System.Drawing.SizeF(146.1963!, 35.79174!)
		Me.chbIncluyeIva.StylePriority.UseTextAlignment = False
		Me.chbIncluyeIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		'
		'ReportHeader
		'
		Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
		Me.ReportHeader.Dpi = 254.0!
		Me.ReportHeader.HeightF = 255.6949!
		Me.ReportHeader.Name = "ReportHeader"
		'
		'subHeader
		'
		Me.subHeader.CanShrink = True
		Me.subHeader.Dpi = 254.0!
		Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
		Me.subHeader.Name = "subHeader"
		Me.subHeader.SizeF = New System.Drawing.SizeF(2006.0!, 241.549!)
		'
		'PageFooter
		'
		Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
		Me.PageFooter.Dpi = 254.0!
		Me.PageFooter.HeightF = 134.5087!
		Me.PageFooter.Name = "PageFooter"
		'
		'tablaTitulos
		'
		Me.tablaTitulos.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
		Me.tablaTitulos.BackColor = System.Drawing.Color.Gainsboro
		Me.tablaTitulos.Dpi = 254.0!
		Me.tablaTitulos.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
		Me.tablaTitulos.LocationFloat = New DevExpress.Utils.PointFloat(0.0002639721!, 18.20098!)
		Me.tablaTitulos.Name = "tablaTitulos"
		Me.tablaTitulos.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
		Me.tablaTitulos.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
		Me.tablaTitulos.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
		Me.tablaTitulos.SizeF = New System.Drawing.SizeF(2006.0!, 40.0!)
		Me.tablaTitulos.StylePriority.UseBackColor = False
		Me.tablaTitulos.StylePriority.UseFont = False
		'
		'XrTableRow2
		'
		Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.celdaTituloCodigoProducto, Me.celdaTituloNombreProducto, Me.titleIncluyeIva, Me.titleVigente})
		Me.XrTableRow2.Dpi = 254.0!
		Me.XrTableRow2.Name = "XrTableRow2"
		Me.XrTableRow2.Weight = 1.0R
		'
		'celdaTituloCodigoProducto
		'
		Me.celdaTituloCodigoProducto.Dpi = 254.0!
		Me.celdaTituloCodigoProducto.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
		Me.celdaTituloCodigoProducto.Multiline = True
		Me.celdaTituloCodigoProducto.Name = "celdaTituloCodigoProducto"
		Me.celdaTituloCodigoProducto.StylePriority.UseFont = False
		Me.celdaTituloCodigoProducto.StylePriority.UseTextAlignment = False
		Me.celdaTituloCodigoProducto.Text = "Codigo"
		Me.celdaTituloCodigoProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		Me.celdaTituloCodigoProducto.Weight = 0.590649663445784R
		'
		'celdaTituloNombreProducto
		'
		Me.celdaTituloNombreProducto.Dpi = 254.0!
		Me.celdaTituloNombreProducto.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
		Me.celdaTituloNombreProducto.Multiline = True
		Me.celdaTituloNombreProducto.Name = "celdaTituloNombreProducto"
		Me.celdaTituloNombreProducto.StylePriority.UseFont = False
		Me.celdaTituloNombreProducto.StylePriority.UseTextAlignment = False
		Me.celdaTituloNombreProducto.Text = "Nombre del Grupo"
		Me.celdaTituloNombreProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		Me.celdaTituloNombreProducto.Weight = 3.479726736784021R
		'
		'titleIncluyeIva
		'
		Me.titleIncluyeIva.Dpi = 254.0!
		Me.titleIncluyeIva.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
		Me.titleIncluyeIva.Multiline = True
		Me.titleIncluyeIva.Name = "titleIncluyeIva"
		Me.titleIncluyeIva.StylePriority.UseFont = False
		Me.titleIncluyeIva.StylePriority.UseTextAlignment = False
		Me.titleIncluyeIva.Text = "Descripción del Grupo"
		Me.titleIncluyeIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		Me.titleIncluyeIva.Weight = 3.3503032723671846R
		'
		'titleVigente
		'
		Me.titleVigente.Dpi = 254.0!
		Me.titleVigente.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
		Me.titleVigente.Multiline = True
		Me.titleVigente.Name = "titleVigente"
		Me.titleVigente.StylePriority.UseFont = False
		Me.titleVigente.StylePriority.UseTextAlignment = False
		Me.titleVigente.Text = "Vigente"
		Me.titleVigente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		Me.titleVigente.Weight = 0.5833283873591223R
		'
		'DetailReport
		'
		Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail1, Me.GroupHeader2})
		Me.DetailReport.DataMember = "ListaCentrosCosto"
		Me.DetailReport.DataSource = Me.ObjectDataSource1
		Me.DetailReport.Dpi = 254.0!
		Me.DetailReport.Level = 0
		Me.DetailReport.Name = "DetailReport"
		Me.DetailReport.ReportPrintOptions.PrintOnEmptyDataSource = False
		'
		'Detail1
		'
		Me.Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel4, Me.XrLabel5})
		Me.Detail1.Dpi = 254.0!
		Me.Detail1.HeightF = 43.14756!
		Me.Detail1.HierarchyPrintOptions.Indent = 50.8!
		Me.Detail1.Name = "Detail1"
		'
		'XrLabel4
		'
		Me.XrLabel4.Dpi = 254.0!
		Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CentroCosto]")})
		Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!)
		Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(148.0313!, 0!)
		Me.XrLabel4.Multiline = True
		Me.XrLabel4.Name = "XrLabel4"
		Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
		Me.XrLabel4.SizeF = New System.Drawing.SizeF(203.7633!, 35.79174!)
		Me.XrLabel4.StylePriority.UseFont = False
		Me.XrLabel4.StylePriority.UseTextAlignment = False
		Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		'
		'XrLabel5
		'
		Me.XrLabel5.Dpi = 254.0!
		Me.XrLabel5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Nombre]")})
		Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!)
		Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(351.7946!, 0!)
		Me.XrLabel5.Multiline = True
		Me.XrLabel5.Name = "XrLabel5"
		Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
		Me.XrLabel5.SizeF = New System.Drawing.SizeF(1654.205!, 35.79174!)
		Me.XrLabel5.StylePriority.UseFont = False
		Me.XrLabel5.StylePriority.UseTextAlignment = False
		Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
		'
		'GroupHeader2
		'
		Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
		Me.GroupHeader2.Dpi = 254.0!
		Me.GroupHeader2.HeightF = 42.95088!
		Me.GroupHeader2.Name = "GroupHeader2"
		'
		'XrTable1
		'
		Me.XrTable1.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
		Me.XrTable1.BackColor = System.Drawing.Color.Gainsboro
		Me.XrTable1.Dpi = 254.0!
		Me.XrTable1.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
		Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(148.0313!, 0!)
		Me.XrTable1.Name = "XrTable1"
		Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
		Me.XrTable1.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
		Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
		Me.XrTable1.SizeF = New System.Drawing.SizeF(1857.968!, 40.0!)
		Me.XrTable1.StylePriority.UseBackColor = False
		Me.XrTable1.StylePriority.UseFont = False
		'
		'XrTableRow1
		'
		Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2})
		Me.XrTableRow1.Dpi = 254.0!
		Me.XrTableRow1.Name = "XrTableRow1"
		Me.XrTableRow1.Weight = 1.0R
		'
		'XrTableCell1
		'
		Me.XrTableCell1.Dpi = 254.0!
		Me.XrTableCell1.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
		Me.XrTableCell1.Multiline = True
		Me.XrTableCell1.Name = "XrTableCell1"
		Me.XrTableCell1.StylePriority.UseFont = False
		Me.XrTableCell1.StylePriority.UseTextAlignment = False
		Me.XrTableCell1.Text = "CC"
		Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		Me.XrTableCell1.Weight = 0.8537528031386885R
		'
		'XrTableCell2
		'
		Me.XrTableCell2.Dpi = 254.0!
		Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
		Me.XrTableCell2.Multiline = True
		Me.XrTableCell2.Name = "XrTableCell2"
		Me.XrTableCell2.StylePriority.UseFont = False
		Me.XrTableCell2.StylePriority.UseTextAlignment = False
		Me.XrTableCell2.Text = "Nombre del Centro de Costos"
		Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
		Me.XrTableCell2.Weight = 6.930993624661867R
		'
		'GroupHeader1
		'
		Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaTitulos})
		Me.GroupHeader1.Dpi = 254.0!
		Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Codigo", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
		Me.GroupHeader1.HeightF = 58.20098!
		Me.GroupHeader1.Name = "GroupHeader1"
		'
		'ObjectDataSource1
		'
		Me.ObjectDataSource1.DataSource = GetType(ElreNor.CentroCostoGrupo)
		Me.ObjectDataSource1.Name = "ObjectDataSource1"
		'
		'subFooter
		'
		Me.subFooter.CanShrink = True
		Me.subFooter.Dpi = 254.0!
		Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
		Me.subFooter.Name = "subFooter"
		Me.subFooter.ReportSource = New rptBase()
		Me.subFooter.SizeF = New System.Drawing.SizeF(2006.0!, 132.3687!)
		'
		'rptGruposCentrosCosto
		'
		Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageFooter, Me.DetailReport, Me.GroupHeader1})
		Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
		Me.DataSource = Me.ObjectDataSource1
		Me.Dpi = 254.0!
		Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
		Me.Margins = New DevExpress.Drawing.DXMargins(61.0!, 92.0!, 26.0!, 45.0!)
		Me.PageHeight = 2794
		Me.PageWidth = 2159
		Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
		Me.SnapGridSize = 25.0!
		Me.Version = "20.1"
		CType(Me.tablaTitulos, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

	End Sub

	Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents tablaTitulos As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents celdaTituloCodigoProducto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaTituloNombreProducto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents titleIncluyeIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents titleVigente As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents chbIncluyeIva As DevExpress.XtraReports.UI.XRCheckBox
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
	Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
	Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
	Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
	Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
	Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
	Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
	Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
	Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
End Class
