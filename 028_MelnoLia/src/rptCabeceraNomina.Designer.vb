<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptCabeceraNomina
    Inherits DevExpress.XtraReports.UI.XtraReport

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador del componente requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador del componente.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.LogoIzquierda = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.PnlTitulos = New DevExpress.XtraReports.UI.XRPanel()
        Me.LbTitulo = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblEslogan = New DevExpress.XtraReports.UI.XRLabel()
        Me.IdLineaDatosContactoEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbLineaEmpresa3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbLineaEmpresa2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbLineaEmpresa1 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 3.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 0.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LogoIzquierda, Me.PnlTitulos})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 200.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'LogoIzquierda
        '
        Me.LogoIzquierda.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.LogoIzquierda.Dpi = 254.0!
        Me.LogoIzquierda.ImageAlignment = DevExpress.XtraPrinting.ImageAlignment.MiddleLeft
        Me.LogoIzquierda.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.LogoIzquierda.Name = "LogoIzquierda"
        Me.LogoIzquierda.SizeF = New System.Drawing.SizeF(200.0!, 200.0!)
        Me.LogoIzquierda.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
        '
        'PnlTitulos
        '
        Me.PnlTitulos.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.PnlTitulos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LbTitulo, Me.LblEslogan, Me.IdLineaDatosContactoEmpresa, Me.lbLineaEmpresa3, Me.lbLineaEmpresa2, Me.lbLineaEmpresa1})
        Me.PnlTitulos.Dpi = 254.0!
        Me.PnlTitulos.LocationFloat = New DevExpress.Utils.PointFloat(200.0!, 0.0!)
        Me.PnlTitulos.Name = "PnlTitulos"
        Me.PnlTitulos.SizeF = New System.Drawing.SizeF(899.9996!, 200.0!)
        '
        'LbTitulo
        '
        Me.LbTitulo.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.LbTitulo.AutoWidth = True
        Me.LbTitulo.CanShrink = True
        Me.LbTitulo.Dpi = 254.0!
        Me.LbTitulo.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.LbTitulo.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 175.0!)
        Me.LbTitulo.Name = "LbTitulo"
        Me.LbTitulo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.LbTitulo.SizeF = New System.Drawing.SizeF(899.9996!, 25.0!)
        Me.LbTitulo.StylePriority.UseFont = False
        Me.LbTitulo.StylePriority.UseTextAlignment = False
        Me.LbTitulo.Text = "LineaTitulo"
        Me.LbTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'LblEslogan
        '
        Me.LblEslogan.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.LblEslogan.AutoWidth = True
        Me.LblEslogan.CanShrink = True
        Me.LblEslogan.Dpi = 254.0!
        Me.LblEslogan.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblEslogan.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 152.0594!)
        Me.LblEslogan.Name = "LblEslogan"
        Me.LblEslogan.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.LblEslogan.SizeF = New System.Drawing.SizeF(899.9996!, 22.94064!)
        Me.LblEslogan.StylePriority.UseFont = False
        Me.LblEslogan.StylePriority.UseTextAlignment = False
        Me.LblEslogan.Text = "LineaEmpresa3"
        Me.LblEslogan.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'IdLineaDatosContactoEmpresa
        '
        Me.IdLineaDatosContactoEmpresa.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.IdLineaDatosContactoEmpresa.AutoWidth = True
        Me.IdLineaDatosContactoEmpresa.CanShrink = True
        Me.IdLineaDatosContactoEmpresa.Dpi = 254.0!
        Me.IdLineaDatosContactoEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.IdLineaDatosContactoEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 90.63748!)
        Me.IdLineaDatosContactoEmpresa.Name = "IdLineaDatosContactoEmpresa"
        Me.IdLineaDatosContactoEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.IdLineaDatosContactoEmpresa.SizeF = New System.Drawing.SizeF(899.9996!, 30.00008!)
        Me.IdLineaDatosContactoEmpresa.StylePriority.UseFont = False
        Me.IdLineaDatosContactoEmpresa.StylePriority.UseTextAlignment = False
        Me.IdLineaDatosContactoEmpresa.Text = "LineaDatosContactoEmpresa"
        Me.IdLineaDatosContactoEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbLineaEmpresa3
        '
        Me.lbLineaEmpresa3.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbLineaEmpresa3.AutoWidth = True
        Me.lbLineaEmpresa3.CanShrink = True
        Me.lbLineaEmpresa3.Dpi = 254.0!
        Me.lbLineaEmpresa3.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbLineaEmpresa3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 120.6376!)
        Me.lbLineaEmpresa3.Name = "lbLineaEmpresa3"
        Me.lbLineaEmpresa3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbLineaEmpresa3.SizeF = New System.Drawing.SizeF(899.9996!, 31.42177!)
        Me.lbLineaEmpresa3.StylePriority.UseFont = False
        Me.lbLineaEmpresa3.StylePriority.UseTextAlignment = False
        Me.lbLineaEmpresa3.Text = "LineaEmpresa3"
        Me.lbLineaEmpresa3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbLineaEmpresa2
        '
        Me.lbLineaEmpresa2.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbLineaEmpresa2.AutoWidth = True
        Me.lbLineaEmpresa2.CanShrink = True
        Me.lbLineaEmpresa2.Dpi = 254.0!
        Me.lbLineaEmpresa2.Font = New DevExpress.Drawing.DXFont("Arial", 11.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbLineaEmpresa2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 50.48776!)
        Me.lbLineaEmpresa2.Name = "lbLineaEmpresa2"
        Me.lbLineaEmpresa2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbLineaEmpresa2.SizeF = New System.Drawing.SizeF(899.9996!, 37.14973!)
        Me.lbLineaEmpresa2.StylePriority.UseFont = False
        Me.lbLineaEmpresa2.StylePriority.UseTextAlignment = False
        Me.lbLineaEmpresa2.Text = "LineaEmpresa2"
        Me.lbLineaEmpresa2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbLineaEmpresa1
        '
        Me.lbLineaEmpresa1.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbLineaEmpresa1.AutoWidth = True
        Me.lbLineaEmpresa1.CanShrink = True
        Me.lbLineaEmpresa1.Dpi = 254.0!
        Me.lbLineaEmpresa1.Font = New DevExpress.Drawing.DXFont("Arial", 14.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbLineaEmpresa1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lbLineaEmpresa1.Name = "lbLineaEmpresa1"
        Me.lbLineaEmpresa1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbLineaEmpresa1.SizeF = New System.Drawing.SizeF(899.9996!, 50.48777!)
        Me.lbLineaEmpresa1.StylePriority.UseFont = False
        Me.lbLineaEmpresa1.StylePriority.UseTextAlignment = False
        Me.lbLineaEmpresa1.Text = "LineaEmpresa1"
        Me.lbLineaEmpresa1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'rptCabeceraNomina
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail})
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(0.0!, 0.0!, 3.0!, 0.0!)
        Me.PageHeight = 2200
        Me.PageWidth = 1100
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.RollPaper = True
        Me.SnapGridSize = 25.0!
        Me.Version = "21.1"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Public WithEvents LogoIzquierda As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents PnlTitulos As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents LbTitulo As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LblEslogan As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents IdLineaDatosContactoEmpresa As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbLineaEmpresa3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbLineaEmpresa2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbLineaEmpresa1 As DevExpress.XtraReports.UI.XRLabel
End Class
