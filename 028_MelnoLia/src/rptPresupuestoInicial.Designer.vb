<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptPresupuestoInicial
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport invalida el método Dispose para limpiar los componentes.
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
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrWaterMark1 As DevExpress.XtraReports.UI.XRWatermark = New DevExpress.XtraReports.UI.XRWatermark()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lbArea = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValor = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbTituloTipo = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbGrupoTexto = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbGrupoValor = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.lbTotalTipoTitulo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalTipoValor = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lbTotalGeneralTitulo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalGeneralValor = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 34.39583!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 26.45833!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbArea, Me.lbValor})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 50.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'lbArea
        '
        Me.lbArea.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbArea.Dpi = 254.0!
        Me.lbArea.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreArea]")})
        Me.lbArea.LocationFloat = New DevExpress.Utils.PointFloat(100.0!, 0!)
        Me.lbArea.Multiline = True
        Me.lbArea.Name = "lbArea"
        Me.lbArea.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbArea.SizeF = New System.Drawing.SizeF(1665.0!, 45.0!)
        Me.lbArea.StylePriority.UseTextAlignment = False
        Me.lbArea.Text = "lbArea"
        Me.lbArea.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbValor
        '
        Me.lbValor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbValor.Dpi = 254.0!
        Me.lbValor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.lbValor.LocationFloat = New DevExpress.Utils.PointFloat(1765.0!, 0!)
        Me.lbValor.Multiline = True
        Me.lbValor.Name = "lbValor"
        Me.lbValor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbValor.SizeF = New System.Drawing.SizeF(346.0!, 45.0!)
        Me.lbValor.StylePriority.UseTextAlignment = False
        Me.lbValor.Text = "lbValor"
        Me.lbValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValor.TextFormatString = "{0:$#,##0.00}"
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 256.6458!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'subHeader
        '
        Me.subHeader.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2111.0!, 256.6458!)
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTituloTipo})
        Me.GroupHeader1.Dpi = 254.0!
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Orden", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 67.37501!
        Me.GroupHeader1.Level = 1
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.RepeatEveryPage = True
        '
        'lbTituloTipo
        '
        Me.lbTituloTipo.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbTituloTipo.BackColor = System.Drawing.Color.Black
        Me.lbTituloTipo.Dpi = 254.0!
        Me.lbTituloTipo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Concat('PRESUPUESTO DE ', [TipoPresupuesto])")})
        Me.lbTituloTipo.Font = New DevExpress.Drawing.DXFont("Arial", 11.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTituloTipo.ForeColor = System.Drawing.Color.White
        Me.lbTituloTipo.LocationFloat = New DevExpress.Utils.PointFloat(0!, 10.00004!)
        Me.lbTituloTipo.Multiline = True
        Me.lbTituloTipo.Name = "lbTituloTipo"
        Me.lbTituloTipo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbTituloTipo.SizeF = New System.Drawing.SizeF(2111.0!, 50.0!)
        Me.lbTituloTipo.StylePriority.UseBackColor = False
        Me.lbTituloTipo.StylePriority.UseFont = False
        Me.lbTituloTipo.StylePriority.UseForeColor = False
        Me.lbTituloTipo.StylePriority.UseTextAlignment = False
        Me.lbTituloTipo.Text = "lbTituloTipo"
        Me.lbTituloTipo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbGrupoTexto, Me.lbGrupoValor})
        Me.GroupHeader2.Dpi = 254.0!
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("CtaPto", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 55.0!
        Me.GroupHeader2.Name = "GroupHeader2"
        Me.GroupHeader2.RepeatEveryPage = True
        '
        'lbGrupoTexto
        '
        Me.lbGrupoTexto.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbGrupoTexto.BackColor = System.Drawing.Color.Gainsboro
        Me.lbGrupoTexto.Dpi = 254.0!
        Me.lbGrupoTexto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Concat([CtaPto], '   ', [NombreCuenta])")})
        Me.lbGrupoTexto.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbGrupoTexto.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
        Me.lbGrupoTexto.Multiline = True
        Me.lbGrupoTexto.Name = "lbGrupoTexto"
        Me.lbGrupoTexto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbGrupoTexto.SizeF = New System.Drawing.SizeF(1665.0!, 50.0!)
        Me.lbGrupoTexto.StylePriority.UseBackColor = False
        Me.lbGrupoTexto.StylePriority.UseFont = False
        Me.lbGrupoTexto.StylePriority.UseTextAlignment = False
        Me.lbGrupoTexto.Text = "lbGrupoTexto"
        Me.lbGrupoTexto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lbGrupoValor
        '
        Me.lbGrupoValor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbGrupoValor.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Both
        Me.lbGrupoValor.BackColor = System.Drawing.Color.Gainsboro
        Me.lbGrupoValor.Dpi = 254.0!
        Me.lbGrupoValor.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbGrupoValor.LocationFloat = New DevExpress.Utils.PointFloat(1665.0!, 0!)
        Me.lbGrupoValor.Multiline = True
        Me.lbGrupoValor.Name = "lbGrupoValor"
        Me.lbGrupoValor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbGrupoValor.SizeF = New System.Drawing.SizeF(446.0!, 50.0!)
        Me.lbGrupoValor.StylePriority.UseBackColor = False
        Me.lbGrupoValor.StylePriority.UseFont = False
        Me.lbGrupoValor.StylePriority.UseTextAlignment = False
        XrSummary3.FormatString = "{0:$#,##0.00}"
        XrSummary3.IgnoreNullValues = True
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbGrupoValor.Summary = XrSummary3
        Me.lbGrupoValor.Text = "lbGrupoValor"
        Me.lbGrupoValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTotalTipoTitulo, Me.lbTotalTipoValor})
        Me.GroupFooter1.Dpi = 254.0!
        Me.GroupFooter1.HeightF = 80.0!
        Me.GroupFooter1.Level = 1
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'lbTotalTipoTitulo
        '
        Me.lbTotalTipoTitulo.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbTotalTipoTitulo.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.lbTotalTipoTitulo.Dpi = 254.0!
        Me.lbTotalTipoTitulo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Concat('Total ', [TipoPresupuesto], ':')")})
        Me.lbTotalTipoTitulo.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalTipoTitulo.LocationFloat = New DevExpress.Utils.PointFloat(1327.792!, 10.00004!)
        Me.lbTotalTipoTitulo.Multiline = True
        Me.lbTotalTipoTitulo.Name = "lbTotalTipoTitulo"
        Me.lbTotalTipoTitulo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbTotalTipoTitulo.SizeF = New System.Drawing.SizeF(437.2085!, 45.0!)
        Me.lbTotalTipoTitulo.StylePriority.UseBorders = False
        Me.lbTotalTipoTitulo.StylePriority.UseFont = False
        Me.lbTotalTipoTitulo.StylePriority.UseTextAlignment = False
        Me.lbTotalTipoTitulo.Text = "lbTotalTipoTitulo"
        Me.lbTotalTipoTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lbTotalTipoValor
        '
        Me.lbTotalTipoValor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbTotalTipoValor.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.lbTotalTipoValor.Dpi = 254.0!
        Me.lbTotalTipoValor.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalTipoValor.LocationFloat = New DevExpress.Utils.PointFloat(1765.0!, 10.0!)
        Me.lbTotalTipoValor.Multiline = True
        Me.lbTotalTipoValor.Name = "lbTotalTipoValor"
        Me.lbTotalTipoValor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbTotalTipoValor.SizeF = New System.Drawing.SizeF(346.0!, 45.0!)
        Me.lbTotalTipoValor.StylePriority.UseBorders = False
        Me.lbTotalTipoValor.StylePriority.UseFont = False
        Me.lbTotalTipoValor.StylePriority.UseTextAlignment = False
        XrSummary1.FormatString = "{0:$#,##0.00}"
        XrSummary1.IgnoreNullValues = True
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbTotalTipoValor.Summary = XrSummary1
        Me.lbTotalTipoValor.Text = "lbTotalTipoValor"
        Me.lbTotalTipoValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTotalGeneralTitulo, Me.lbTotalGeneralValor})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 90.0!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'lbTotalGeneralTitulo
        '
        Me.lbTotalGeneralTitulo.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbTotalGeneralTitulo.BackColor = System.Drawing.Color.LightGray
        Me.lbTotalGeneralTitulo.Dpi = 254.0!
        Me.lbTotalGeneralTitulo.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalGeneralTitulo.LocationFloat = New DevExpress.Utils.PointFloat(1327.792!, 19.99999!)
        Me.lbTotalGeneralTitulo.Multiline = True
        Me.lbTotalGeneralTitulo.Name = "lbTotalGeneralTitulo"
        Me.lbTotalGeneralTitulo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbTotalGeneralTitulo.SizeF = New System.Drawing.SizeF(437.2085!, 50.0!)
        Me.lbTotalGeneralTitulo.StylePriority.UseBackColor = False
        Me.lbTotalGeneralTitulo.StylePriority.UseFont = False
        Me.lbTotalGeneralTitulo.StylePriority.UseTextAlignment = False
        Me.lbTotalGeneralTitulo.Text = "TOTAL GENERAL:"
        Me.lbTotalGeneralTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lbTotalGeneralValor
        '
        Me.lbTotalGeneralValor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbTotalGeneralValor.BackColor = System.Drawing.Color.LightGray
        Me.lbTotalGeneralValor.Dpi = 254.0!
        Me.lbTotalGeneralValor.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalGeneralValor.LocationFloat = New DevExpress.Utils.PointFloat(1765.0!, 20.0!)
        Me.lbTotalGeneralValor.Multiline = True
        Me.lbTotalGeneralValor.Name = "lbTotalGeneralValor"
        Me.lbTotalGeneralValor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0!, 0!, 254.0!)
        Me.lbTotalGeneralValor.SizeF = New System.Drawing.SizeF(346.0!, 50.0!)
        Me.lbTotalGeneralValor.StylePriority.UseBackColor = False
        Me.lbTotalGeneralValor.StylePriority.UseFont = False
        Me.lbTotalGeneralValor.StylePriority.UseTextAlignment = False
        XrSummary2.FormatString = "{0:$#,##0.00}"
        XrSummary2.IgnoreNullValues = True
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lbTotalGeneralValor.Summary = XrSummary2
        Me.lbTotalGeneralValor.Text = "lbTotalGeneralValor"
        Me.lbTotalGeneralValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 163.8301!
        Me.PageFooter.Name = "PageFooter"
        '
        'subFooter
        '
        Me.subFooter.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.SizeF = New System.Drawing.SizeF(2111.0!, 152.2372!)
        '
        'rptPresupuestoInicial
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.GroupHeader1, Me.GroupHeader2, Me.GroupFooter1, Me.ReportFooter, Me.PageFooter})
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(24.0!, 24.0!, 34.39583!, 26.45833!)
        Me.PageHeightF = 2794.0!
        Me.PageWidthF = 2159.0!
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "26.1"
        XrWaterMark1.Id = "Watermark1"
        Me.Watermarks.AddRange(New DevExpress.XtraPrinting.Drawing.Watermark() {XrWaterMark1})
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lbTituloTipo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbGrupoTexto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbGrupoValor As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbArea As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbValor As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbTotalTipoTitulo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbTotalTipoValor As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbTotalGeneralTitulo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbTotalGeneralValor As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
End Class
