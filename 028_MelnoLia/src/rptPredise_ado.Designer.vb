<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptPrediseñado
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the reports designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the reports designer
    'It can be modified using the reports designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        lbNombreProveedor = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        XrPageInfo2 = New DevExpress.XtraReports.UI.XRPageInfo()
        XrPanel5 = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
        XrPanel4 = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel31 = New DevExpress.XtraReports.UI.XRLabel()
        idElaboro = New DevExpress.XtraReports.UI.XRLabel()
        XrPanel6 = New DevExpress.XtraReports.UI.XRPanel()
        XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        lbNombreEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        lbNombreOficina = New DevExpress.XtraReports.UI.XRLabel()
        lbDatosEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        lbNombreInforme = New DevExpress.XtraReports.UI.XRLabel()
        LogoIzquierda = New DevExpress.XtraReports.UI.XRPictureBox()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254F
        Me.TopMargin.HeightF = 18.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254F
        Me.BottomMargin.HeightF = 21.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254F
        Me.Detail.HeightF = 254.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LogoIzquierda, Me.lbNombreEmpresa, Me.lbNombreOficina, Me.lbDatosEmpresa, Me.lbNombreInforme})
        Me.ReportHeader.Dpi = 254F
        Me.ReportHeader.HeightF = 186.4626!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbNombreProveedor, Me.XrLabel22, Me.XrPageInfo1, Me.XrLabel17, Me.XrPageInfo2, Me.XrPanel5, Me.XrPanel4, Me.XrPanel6})
        Me.PageFooter.Dpi = 254F
        Me.PageFooter.HeightF = 120.9355!
        Me.PageFooter.Name = "PageFooter"
        '
        'lbNombreProveedor
        '
        Me.lbNombreProveedor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbNombreProveedor.CanGrow = False
        Me.lbNombreProveedor.Dpi = 254F
        Me.lbNombreProveedor.Font = New System.Drawing.Font("Arial Narrow", 7.2!)
        Me.lbNombreProveedor.LocationFloat = New DevExpress.Utils.PointFloat(1528.652!, 90.9351!)
        Me.lbNombreProveedor.Name = "lbNombreProveedor"
        Me.lbNombreProveedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreProveedor.SizeF = New System.Drawing.SizeF(243.1528!, 30.00002!)
        Me.lbNombreProveedor.StylePriority.UseFont = False
        Me.lbNombreProveedor.Text = "PeldenixSQL - Facturación"
        '
        'XrLabel22
        '
        Me.XrLabel22.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel22.Dpi = 254F
        Me.XrLabel22.Font = New System.Drawing.Font("Arial", 7.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1771.805!, 90.93553!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(112.146!, 30.00002!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.StylePriority.UseTextAlignment = False
        Me.XrLabel22.Text = "Pagina:"
        Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo1.Dpi = 254F
        Me.XrPageInfo1.Font = New System.Drawing.Font("Arial", 7.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1883.951!, 90.9351!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo1.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(92.60352!, 30.00012!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel17
        '
        Me.XrLabel17.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel17.Dpi = 254F
        Me.XrLabel17.Font = New System.Drawing.Font("Arial", 7.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1976.554!, 90.93553!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(39.6875!, 30.00002!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.Text = "de"
        '
        'XrPageInfo2
        '
        Me.XrPageInfo2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo2.Dpi = 254F
        Me.XrPageInfo2.Font = New System.Drawing.Font("Arial", 7.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrPageInfo2.LocationFloat = New DevExpress.Utils.PointFloat(2016.242!, 90.9351!)
        Me.XrPageInfo2.Name = "XrPageInfo2"
        Me.XrPageInfo2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo2.PageInfo = DevExpress.XtraPrinting.PageInfo.Total
        Me.XrPageInfo2.SizeF = New System.Drawing.SizeF(100.6094!, 30.00001!)
        Me.XrPageInfo2.StylePriority.UseFont = False
        Me.XrPageInfo2.StylePriority.UseTextAlignment = False
        Me.XrPageInfo2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPanel5
        '
        Me.XrPanel5.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel5.CanGrow = False
        Me.XrPanel5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel32})
        Me.XrPanel5.Dpi = 254.0!
        Me.XrPanel5.LocationFloat = New DevExpress.Utils.PointFloat(429.3466!, 0!)
        Me.XrPanel5.Name = "XrPanel5"
        Me.XrPanel5.SizeF = New System.Drawing.SizeF(281.3561!, 90.93517!)
        Me.XrPanel5.StylePriority.UseBorders = False
        '
        'XrLabel32
        '
        Me.XrLabel32.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel32.CanGrow = False
        Me.XrLabel32.Dpi = 254.0!
        Me.XrLabel32.Font = New System.Drawing.Font("Arial Narrow", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel32.LocationFloat = New DevExpress.Utils.PointFloat(10.82388!, 49.60827!)
        Me.XrLabel32.Name = "XrLabel32"
        Me.XrLabel32.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel32.SizeF = New System.Drawing.SizeF(259.9682!, 29.99993!)
        Me.XrLabel32.StylePriority.UseBorders = False
        Me.XrLabel32.StylePriority.UseFont = False
        Me.XrLabel32.StylePriority.UseTextAlignment = False
        Me.XrLabel32.Text = "Revisó"
        Me.XrLabel32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPanel4
        '
        Me.XrPanel4.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel4.CanGrow = False
        Me.XrPanel4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel31, Me.idElaboro})
        Me.XrPanel4.Dpi = 254.0!
        Me.XrPanel4.LocationFloat = New DevExpress.Utils.PointFloat(7.1519!, 0!)
        Me.XrPanel4.Name = "XrPanel4"
        Me.XrPanel4.SizeF = New System.Drawing.SizeF(422.1947!, 90.93517!)
        Me.XrPanel4.StylePriority.UseBorders = False
        '
        'XrLabel31
        '
        Me.XrLabel31.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel31.CanGrow = False
        Me.XrLabel31.Dpi = 254.0!
        Me.XrLabel31.Font = New System.Drawing.Font("Arial Narrow", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel31.LocationFloat = New DevExpress.Utils.PointFloat(7.152625!, 49.60819!)
        Me.XrLabel31.Name = "XrLabel31"
        Me.XrLabel31.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel31.SizeF = New System.Drawing.SizeF(408.9627!, 30.0!)
        Me.XrLabel31.StylePriority.UseBorders = False
        Me.XrLabel31.StylePriority.UseFont = False
        Me.XrLabel31.StylePriority.UseTextAlignment = False
        Me.XrLabel31.Text = "Elaboró"
        Me.XrLabel31.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'idElaboro
        '
        Me.idElaboro.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.idElaboro.CanGrow = False
        Me.idElaboro.Dpi = 254.0!
        Me.idElaboro.Font = New System.Drawing.Font("Arial Narrow", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.idElaboro.LocationFloat = New DevExpress.Utils.PointFloat(7.15267!, 4.000005!)
        Me.idElaboro.Name = "idElaboro"
        Me.idElaboro.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idElaboro.SizeF = New System.Drawing.SizeF(408.9627!, 45.60821!)
        Me.idElaboro.StylePriority.UseBorders = False
        Me.idElaboro.StylePriority.UseFont = False
        Me.idElaboro.StylePriority.UseTextAlignment = False
        Me.idElaboro.Text = "Nombre Usuario"
        Me.idElaboro.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPanel6
        '
        Me.XrPanel6.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.XrPanel6.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel6.CanGrow = False
        Me.XrPanel6.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel34, Me.XrLabel33})
        Me.XrPanel6.Dpi = 254.0!
        Me.XrPanel6.LocationFloat = New DevExpress.Utils.PointFloat(710.7026!, 0!)
        Me.XrPanel6.Name = "XrPanel6"
        Me.XrPanel6.SizeF = New System.Drawing.SizeF(1409.297!, 90.93562!)
        Me.XrPanel6.StylePriority.UseBorders = False
        '
        'XrLabel34
        '
        Me.XrLabel34.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel34.CanGrow = False
        Me.XrLabel34.Dpi = 254.0!
        Me.XrLabel34.Font = New System.Drawing.Font("Arial Narrow", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.XrLabel33.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel33.CanGrow = False
        Me.XrLabel33.Dpi = 254.0!
        Me.XrLabel33.Font = New System.Drawing.Font("Arial Narrow", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(6.309875!, 49.60816!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(679.1121!, 29.99995!)
        Me.XrLabel33.StylePriority.UseBorders = False
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.Text = "Aceptada y Recibida (Firma y sello) C.C."
        '
        'lbNombreEmpresa
        '
        Me.lbNombreEmpresa.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbNombreEmpresa.Dpi = 254.0!
        Me.lbNombreEmpresa.Font = New System.Drawing.Font("Arial Narrow", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lbNombreEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(257.1519!, 0!)
        Me.lbNombreEmpresa.Name = "lbNombreEmpresa"
        Me.lbNombreEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.lbNombreEmpresa.SizeF = New System.Drawing.SizeF(1449.0!, 57.09711!)
        Me.lbNombreEmpresa.StylePriority.UseFont = False
        Me.lbNombreEmpresa.StylePriority.UsePadding = False
        Me.lbNombreEmpresa.StylePriority.UseTextAlignment = False
        Me.lbNombreEmpresa.Text = "@NombreEmpresa"
        Me.lbNombreEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNombreOficina
        '
        Me.lbNombreOficina.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbNombreOficina.Dpi = 254.0!
        Me.lbNombreOficina.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreOficina.LocationFloat = New DevExpress.Utils.PointFloat(257.1519!, 57.09709!)
        Me.lbNombreOficina.Name = "lbNombreOficina"
        Me.lbNombreOficina.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreOficina.SizeF = New System.Drawing.SizeF(1449.0!, 49.04054!)
        Me.lbNombreOficina.StylePriority.UseFont = False
        Me.lbNombreOficina.StylePriority.UseTextAlignment = False
        Me.lbNombreOficina.Text = "@NombreOficina"
        Me.lbNombreOficina.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbDatosEmpresa
        '
        Me.lbDatosEmpresa.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbDatosEmpresa.Dpi = 254.0!
        Me.lbDatosEmpresa.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lbDatosEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(257.1519!, 106.1376!)
        Me.lbDatosEmpresa.Name = "lbDatosEmpresa"
        Me.lbDatosEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbDatosEmpresa.SizeF = New System.Drawing.SizeF(1449.0!, 34.60873!)
        Me.lbDatosEmpresa.StylePriority.UseFont = False
        Me.lbDatosEmpresa.StylePriority.UseTextAlignment = False
        Me.lbDatosEmpresa.Text = "@DatosEmpresa"
        Me.lbDatosEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNombreInforme
        '
        Me.lbNombreInforme.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbNombreInforme.Dpi = 254.0!
        Me.lbNombreInforme.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreInforme.LocationFloat = New DevExpress.Utils.PointFloat(257.1519!, 145.7464!)
        Me.lbNombreInforme.Name = "lbNombreInforme"
        Me.lbNombreInforme.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreInforme.SizeF = New System.Drawing.SizeF(1449.0!, 33.11197!)
        Me.lbNombreInforme.StylePriority.UseFont = False
        Me.lbNombreInforme.StylePriority.UseTextAlignment = False
        Me.lbNombreInforme.Text = "@NombreReporte"
        Me.lbNombreInforme.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'LogoIzquierda
        '
        Me.LogoIzquierda.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.LogoIzquierda.AnchorVertical = DevExpress.XtraReports.UI.VerticalAnchorStyles.Both
        Me.LogoIzquierda.Dpi = 254.0!
        Me.LogoIzquierda.LocationFloat = New DevExpress.Utils.PointFloat(7.151897!, 0!)
        Me.LogoIzquierda.Name = "LogoIzquierda"
        Me.LogoIzquierda.SizeF = New System.Drawing.SizeF(250.0!, 186.4626!)
        Me.LogoIzquierda.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage
        '
        'rptPrediseñado
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageFooter})
        Me.Dpi = 254.0!
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Margins = New System.Drawing.Printing.Margins(21, 18, 18, 21)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "21.1"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents lbNombreProveedor As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Public WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrPageInfo2 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrPanel5 As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel32 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel4 As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel31 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents idElaboro As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel6 As DevExpress.XtraReports.UI.XRPanel
    Public WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreEmpresa As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreOficina As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbDatosEmpresa As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreInforme As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents LogoIzquierda As DevExpress.XtraReports.UI.XRPictureBox
End Class
