<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptLibrosNumeracion
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrPageBreak1 = New DevExpress.XtraReports.UI.XRPageBreak()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.lbNumPagina = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.lbNomLibro = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNitEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNomEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.CalculatedField1 = New DevExpress.XtraReports.UI.CalculatedField()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPageBreak1, Me.XrLabel2})
        Me.Detail.Dpi = 100.0!
        Me.Detail.HeightF = 42.36113!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0.0!, 0.0!, 0.0!, 0.0!, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrPageBreak1
        '
        Me.XrPageBreak1.Dpi = 100.0!
        Me.XrPageBreak1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 30.36113!)
        Me.XrPageBreak1.Name = "XrPageBreak1"
        '
        'XrLabel2
        '
        Me.XrLabel2.Dpi = 100.0!
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(761.9999!, 23.0!)
        Me.XrLabel2.Text = "[DATA]"
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 100.0!
        Me.TopMargin.HeightF = 20.32198!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0.0!, 0.0!, 0.0!, 0.0!, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbNumPagina
        '
        Me.lbNumPagina.Dpi = 100.0!
        Me.lbNumPagina.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNumPagina.LocationFloat = New DevExpress.Utils.PointFloat(684.9166!, 0.0!)
        Me.lbNumPagina.Name = "lbNumPagina"
        Me.lbNumPagina.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 100.0!)
        Me.lbNumPagina.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        Me.lbNumPagina.SizeF = New System.Drawing.SizeF(77.08331!, 76.13634!)
        Me.lbNumPagina.StylePriority.UseFont = False
        Me.lbNumPagina.StylePriority.UseTextAlignment = False
        Me.lbNumPagina.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNomLibro
        '
        Me.lbNomLibro.Dpi = 100.0!
        Me.lbNomLibro.Font = New DevExpress.Drawing.DXFont("Arial", 11.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNomLibro.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 38.80303!)
        Me.lbNomLibro.Name = "lbNomLibro"
        Me.lbNomLibro.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 100.0!)
        Me.lbNomLibro.SizeF = New System.Drawing.SizeF(557.2916!, 37.33332!)
        Me.lbNomLibro.StylePriority.UseFont = False
        Me.lbNomLibro.StylePriority.UseTextAlignment = False
        Me.lbNomLibro.Text = "Nombre Libro"
        Me.lbNomLibro.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbNitEmpresa
        '
        Me.lbNitEmpresa.Dpi = 100.0!
        Me.lbNitEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNitEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 19.40152!)
        Me.lbNitEmpresa.Name = "lbNitEmpresa"
        Me.lbNitEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 100.0!)
        Me.lbNitEmpresa.SizeF = New System.Drawing.SizeF(557.2916!, 19.40151!)
        Me.lbNitEmpresa.StylePriority.UseFont = False
        Me.lbNitEmpresa.StylePriority.UseTextAlignment = False
        Me.lbNitEmpresa.Text = "Numero de NIT"
        Me.lbNitEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNomEmpresa
        '
        Me.lbNomEmpresa.Dpi = 100.0!
        Me.lbNomEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNomEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lbNomEmpresa.Name = "lbNomEmpresa"
        Me.lbNomEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 100.0!)
        Me.lbNomEmpresa.SizeF = New System.Drawing.SizeF(557.2916!, 19.40152!)
        Me.lbNomEmpresa.StylePriority.UseFont = False
        Me.lbNomEmpresa.StylePriority.UseTextAlignment = False
        Me.lbNomEmpresa.Text = "Nombre de la Empresa"
        Me.lbNomEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 100.0!
        Me.BottomMargin.HeightF = 59.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0.0!, 0.0!, 0.0!, 0.0!, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'CalculatedField1
        '
        Me.CalculatedField1.Name = "CalculatedField1"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbNomEmpresa, Me.lbNitEmpresa, Me.lbNomLibro, Me.lbNumPagina})
        Me.PageHeader.Dpi = 100.0!
        Me.PageHeader.HeightF = 77.74621!
        Me.PageHeader.Name = "PageHeader"
        '
        'rptLibrosNumeracion
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageHeader})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.CalculatedField1})
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.Margins = New DevExpress.Drawing.DXMargins(49.0!, 39.0!, 20.0!, 59.0!)
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "15.2"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents CalculatedField1 As DevExpress.XtraReports.UI.CalculatedField
    Public WithEvents lbNomEmpresa As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNitEmpresa As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNumPagina As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents lbNomLibro As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
End Class
