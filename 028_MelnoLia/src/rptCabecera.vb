Imports DevExpress.XtraReports.UI
Imports System.Windows.Forms.Control
Imports System.Drawing
Imports System
''' <summary>
''' Designer-generated page header laid out in tenths of a millimetre (Dpi 254). For example, 2159 ×
''' 2794 is a 215.9 × 279.4 mm page.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class rptCabecera
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Skip the container when called from a finalizer or when no container was created.
        If disposing AndAlso components IsNot Nothing Then
            ' Runs before the base call, so the designer's container is released first.
            components.Dispose()
        End If
        ' Reached on every path, so the base report's cleanup also runs when disposing is False or
        ' no container exists.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lbDatosContacto = New DevExpress.XtraReports.UI.XRLabel()
        Me.LogoDerecha = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.lbDatosEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbParametrosInforme = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreInforme = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreOficina = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.LogoIzquierda = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.PnlTitulos = New DevExpress.XtraReports.UI.XRPanel()
        Me.LogoMedio = New DevExpress.XtraReports.UI.XRPictureBox()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LogoMedio, Me.PnlTitulos, Me.LogoDerecha, Me.LogoIzquierda})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 190.5!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbDatosContacto
        '
        Me.lbDatosContacto.AnchorHorizontal = CType(((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right)  _
            Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbDatosContacto.Dpi = 254.0!
        Me.lbDatosContacto.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbDatosContacto.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 140.7464!)
        Me.lbDatosContacto.Name = "lbDatosContacto"
        Me.lbDatosContacto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbDatosContacto.SizeF = New System.Drawing.SizeF(1449.0!, 5.0!)
        Me.lbDatosContacto.StylePriority.UseFont = False
        Me.lbDatosContacto.StylePriority.UseTextAlignment = False
        Me.lbDatosContacto.Text = "@Direccion"
        Me.lbDatosContacto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'LogoDerecha
        '
        Me.LogoDerecha.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.LogoDerecha.AnchorVertical = CType((DevExpress.XtraReports.UI.VerticalAnchorStyles.Top Or DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom), DevExpress.XtraReports.UI.VerticalAnchorStyles)
        Me.LogoDerecha.Dpi = 254.0!
        Me.LogoDerecha.LocationFloat = New DevExpress.Utils.PointFloat(1699.0!, 4.037221E-05!)
        Me.LogoDerecha.Name = "LogoDerecha"
        Me.LogoDerecha.SizeF = New System.Drawing.SizeF(249.9999!, 190.5!)
        Me.LogoDerecha.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
        '
        'lbDatosEmpresa
        '
        Me.lbDatosEmpresa.AnchorHorizontal = CType(((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right)  _
            Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbDatosEmpresa.Dpi = 254.0!
        Me.lbDatosEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 10.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbDatosEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 106.1376!)
        Me.lbDatosEmpresa.Name = "lbDatosEmpresa"
        Me.lbDatosEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbDatosEmpresa.SizeF = New System.Drawing.SizeF(1449.0!, 34.60873!)
        Me.lbDatosEmpresa.StylePriority.UseFont = False
        Me.lbDatosEmpresa.StylePriority.UseTextAlignment = False
        Me.lbDatosEmpresa.Text = "@DatosEmpresa"
        Me.lbDatosEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbParametrosInforme
        '
        Me.lbParametrosInforme.AnchorHorizontal = CType(((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right)  _
            Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbParametrosInforme.Dpi = 254.0!
        Me.lbParametrosInforme.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 9.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbParametrosInforme.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 178.8584!)
        Me.lbParametrosInforme.Multiline = True
        Me.lbParametrosInforme.Name = "lbParametrosInforme"
        Me.lbParametrosInforme.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 5, 254.0!)
        Me.lbParametrosInforme.SizeF = New System.Drawing.SizeF(1449.0!, 7.723709!)
        Me.lbParametrosInforme.StylePriority.UseFont = False
        Me.lbParametrosInforme.StylePriority.UsePadding = False
        Me.lbParametrosInforme.StylePriority.UseTextAlignment = False
        Me.lbParametrosInforme.Text = "@ParametrosReporte"
        Me.lbParametrosInforme.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNombreInforme
        '
        Me.lbNombreInforme.AnchorHorizontal = CType(((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right)  _
            Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbNombreInforme.Dpi = 254.0!
        Me.lbNombreInforme.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreInforme.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 145.7464!)
        Me.lbNombreInforme.Name = "lbNombreInforme"
        Me.lbNombreInforme.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreInforme.SizeF = New System.Drawing.SizeF(1449.0!, 33.11197!)
        Me.lbNombreInforme.StylePriority.UseFont = False
        Me.lbNombreInforme.StylePriority.UseTextAlignment = False
        Me.lbNombreInforme.Text = "@NombreReporte"
        Me.lbNombreInforme.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNombreOficina
        '
        Me.lbNombreOficina.AnchorHorizontal = CType(((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right)  _
            Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbNombreOficina.Dpi = 254.0!
        Me.lbNombreOficina.Font = New DevExpress.Drawing.DXFont("Arial", 11.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreOficina.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 57.09707!)
        Me.lbNombreOficina.Name = "lbNombreOficina"
        Me.lbNombreOficina.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreOficina.SizeF = New System.Drawing.SizeF(1449.0!, 49.04054!)
        Me.lbNombreOficina.StylePriority.UseFont = False
        Me.lbNombreOficina.StylePriority.UseTextAlignment = False
        Me.lbNombreOficina.Text = "@NombreOficina"
        Me.lbNombreOficina.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNombreEmpresa
        '
        Me.lbNombreEmpresa.AnchorHorizontal = CType(((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right)  _
            Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbNombreEmpresa.Dpi = 254.0!
        Me.lbNombreEmpresa.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 14.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbNombreEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lbNombreEmpresa.Name = "lbNombreEmpresa"
        Me.lbNombreEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.lbNombreEmpresa.SizeF = New System.Drawing.SizeF(1449.0!, 57.09711!)
        Me.lbNombreEmpresa.StylePriority.UseFont = False
        Me.lbNombreEmpresa.StylePriority.UsePadding = False
        Me.lbNombreEmpresa.StylePriority.UseTextAlignment = False
        Me.lbNombreEmpresa.Text = "@NombreEmpresa"
        Me.lbNombreEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'LogoIzquierda
        '
        Me.LogoIzquierda.AnchorHorizontal = CType(DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left, DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.LogoIzquierda.AnchorVertical = CType((DevExpress.XtraReports.UI.VerticalAnchorStyles.Top Or DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom), DevExpress.XtraReports.UI.VerticalAnchorStyles)
        Me.LogoIzquierda.Dpi = 254.0!
        Me.LogoIzquierda.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.LogoIzquierda.Name = "LogoIzquierda"
        Me.LogoIzquierda.SizeF = New System.Drawing.SizeF(250.0!, 186.4626!)
        Me.LogoIzquierda.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 0.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 2.306251!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PnlTitulos
        '
        Me.PnlTitulos.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.PnlTitulos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbDatosContacto, Me.lbDatosEmpresa, Me.lbParametrosInforme, Me.lbNombreInforme, Me.lbNombreOficina, Me.lbNombreEmpresa})
        Me.PnlTitulos.Dpi = 254.0!
        Me.PnlTitulos.LocationFloat = New DevExpress.Utils.PointFloat(250.0!, 4.749672E-05!)
        Me.PnlTitulos.Name = "PnlTitulos"
        Me.PnlTitulos.SizeF = New System.Drawing.SizeF(1449.0!, 190.5!)
        '
        'LogoMedio
        '
        Me.LogoMedio.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.LogoMedio.AnchorVertical = CType((DevExpress.XtraReports.UI.VerticalAnchorStyles.Top Or DevExpress.XtraReports.UI.VerticalAnchorStyles.Bottom), DevExpress.XtraReports.UI.VerticalAnchorStyles)
        Me.LogoMedio.Dpi = 254.0!
        Me.LogoMedio.LocationFloat = New DevExpress.Utils.PointFloat(4.485802E-05!, 0.1195018!)
        Me.LogoMedio.Name = "LogoMedio"
        Me.LogoMedio.SizeF = New System.Drawing.SizeF(1949.0!, 186.4626!)
        Me.LogoMedio.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
        Me.LogoMedio.Visible = False
        '
        'rptCabecera
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin})
        Me.Dpi = 254.0!
        Me.Margins = New DevExpress.Drawing.DXMargins(0.0!, 210.0!, 0.0!, 2.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.SnapGridSize = 25.0!
        Me.Version = "20.1"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Detail is 190.5 tall, as are PnlTitulos and LogoDerecha, so the header takes 19.05 mm.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    ''' <summary>
    ''' Height 0 matches the report's top margin of 0.
    ''' </summary>
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    ''' <summary>
    ''' The text labels stack inside PnlTitulos, each starting where the one above ends: 0 +
    ''' 57.09711 ≈ 57.09707, where lbNombreOficina begins. Their "@..." text prints as written
    ''' unless callers replace it.
    ''' </summary>
    Public WithEvents lbNombreEmpresa As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbParametrosInforme As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreInforme As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreOficina As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbDatosEmpresa As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbDatosContacto As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' Sits at x 0, 250 wide, and is anchored left; ZoomImage keeps the image's aspect.
    ''' </summary>
    Public WithEvents LogoIzquierda As XRPictureBox
    Public WithEvents LogoDerecha As XRPictureBox
    ''' <summary>
    ''' Starts hidden and spans the whole 1949 width, overlapping both side logos and the panel.
    ''' </summary>
    Public WithEvents LogoMedio As XRPictureBox
    ''' <summary>
    ''' Logos and title panel fill the width: 250 + 1449 = 1699 (right logo start), + 250 = 1949,
    ''' the hidden LogoMedio's width.
    ''' </summary>
    Friend WithEvents PnlTitulos As XRPanel
End Class
