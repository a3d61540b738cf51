<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptCarteraVendedor
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbObservaciones = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel29 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lbTipoCPTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel41 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine6 = New DevExpress.XtraReports.UI.XRLine()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GrupoTercero = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbDireccionTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrupoOficina = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GrupoCuenta = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.PieGrupoCuenta = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine4 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PieGrupoTercero = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.GrupoVendedor = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.titleCartera = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTextoVencido = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbDireccionCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbSucursal = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PieGrupoVendedor = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLabel39 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine5 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel37 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTotalCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel20 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 40.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 43.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel19, Me.XrLabel18, Me.XrLabel17, Me.XrLabel16, Me.XrLabel15, Me.XrLabel14, Me.lbObservaciones})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 38.1787!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'XrLabel19
        '
        Me.XrLabel19.Dpi = 254.0!
        Me.XrLabel19.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.XrLabel19.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(1773.964!, 0.0!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(222.7543!, 34.43624!)
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel19.TextFormatString = "{0:c0}"
        '
        'XrLabel18
        '
        Me.XrLabel18.Dpi = 254.0!
        Me.XrLabel18.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DiasMora]")})
        Me.XrLabel18.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(1611.598!, 0.0!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(162.3656!, 34.43624!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.StylePriority.UseTextAlignment = False
        Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel17
        '
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaVence]")})
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1406.568!, 0.0!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(205.03!, 34.43624!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel17.TextFormatString = "{0:dd/MM/yyyy}"
        '
        'XrLabel16
        '
        Me.XrLabel16.Dpi = 254.0!
        Me.XrLabel16.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaDoc]")})
        Me.XrLabel16.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(1205.93!, 0.0!)
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(200.6378!, 34.43624!)
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.StylePriority.UseTextAlignment = False
        Me.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel16.TextFormatString = "{0:dd/MM/yyyy}"
        '
        'XrLabel15
        '
        Me.XrLabel15.Dpi = 254.0!
        Me.XrLabel15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuota]")})
        Me.XrLabel15.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(1104.738!, 0.0!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(101.192!, 34.43624!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.StylePriority.UseTextAlignment = False
        Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel14
        '
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NumDoc]")})
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(906.5541!, 0.0!)
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(198.184!, 34.43624!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbObservaciones
        '
        Me.lbObservaciones.Dpi = 254.0!
        Me.lbObservaciones.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Observaciones]")})
        Me.lbObservaciones.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbObservaciones.LocationFloat = New DevExpress.Utils.PointFloat(260.6827!, 0.0!)
        Me.lbObservaciones.Name = "lbObservaciones"
        Me.lbObservaciones.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbObservaciones.SizeF = New System.Drawing.SizeF(645.8713!, 34.43624!)
        Me.lbObservaciones.StylePriority.UseFont = False
        Me.lbObservaciones.StylePriority.UseTextAlignment = False
        Me.lbObservaciones.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel10, Me.XrLabel4, Me.XrLine2, Me.XrLabel5, Me.XrLabel6, Me.XrLabel7, Me.XrLabel8, Me.XrLabel9, Me.XrLine3, Me.XrLabel29})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 42.25336!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrLabel10
        '
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1773.964!, 5.291679!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(222.7543!, 31.96167!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = "Saldo"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(1.458359!, 5.291617!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(248.4711!, 31.96167!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Cuenta Contable"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(2013.0!, 5.291555!)
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(249.9295!, 5.291679!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(656.6245!, 31.96167!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Nombre de cuenta"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel6
        '
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(906.5541!, 5.291643!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(198.1842!, 31.96167!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Documento"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel7
        '
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1205.93!, 5.291555!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(200.6378!, 31.96167!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Fecha"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel8
        '
        Me.XrLabel8.AutoWidth = True
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1406.568!, 5.291617!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(205.0299!, 31.96166!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Fecha Vence"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel9
        '
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(1611.598!, 5.291759!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(162.3655!, 31.96167!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.Text = "Días"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 37.25336!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(2013.0!, 5.0!)
        '
        'XrLabel29
        '
        Me.XrLabel29.Dpi = 254.0!
        Me.XrLabel29.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel29.LocationFloat = New DevExpress.Utils.PointFloat(1104.738!, 5.291687!)
        Me.XrLabel29.Name = "XrLabel29"
        Me.XrLabel29.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel29.SizeF = New System.Drawing.SizeF(101.192!, 31.96167!)
        Me.XrLabel29.StylePriority.UseFont = False
        Me.XrLabel29.StylePriority.UseTextAlignment = False
        Me.XrLabel29.Text = "Cuota"
        Me.XrLabel29.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 254.0!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2013.0!, 254.0!)
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTipoCPTotal, Me.XrLabel41, Me.XrLine6})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 38.90114!
        Me.ReportFooter.KeepTogether = True
        Me.ReportFooter.Name = "ReportFooter"
        '
        'lbTipoCPTotal
        '
        Me.lbTipoCPTotal.Dpi = 254.0!
        Me.lbTipoCPTotal.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTipoCPTotal.LocationFloat = New DevExpress.Utils.PointFloat(1249.62!, 5.291687!)
        Me.lbTipoCPTotal.Name = "lbTipoCPTotal"
        Me.lbTipoCPTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbTipoCPTotal.SizeF = New System.Drawing.SizeF(445.6941!, 33.42001!)
        Me.lbTipoCPTotal.StylePriority.UseFont = False
        Me.lbTipoCPTotal.StylePriority.UseTextAlignment = False
        Me.lbTipoCPTotal.Text = "Total Cuentas por Cobrar:"
        Me.lbTipoCPTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel41
        '
        Me.XrLabel41.Dpi = 254.0!
        Me.XrLabel41.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel41.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel41.LocationFloat = New DevExpress.Utils.PointFloat(1695.314!, 5.291741!)
        Me.XrLabel41.Name = "XrLabel41"
        Me.XrLabel41.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel41.SizeF = New System.Drawing.SizeF(301.4038!, 33.42001!)
        Me.XrLabel41.StylePriority.UseFont = False
        Me.XrLabel41.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel41.Summary = XrSummary1
        Me.XrLabel41.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel41.TextFormatString = "{0:n2}"
        '
        'XrLine6
        '
        Me.XrLine6.Dpi = 254.0!
        Me.XrLine6.LocationFloat = New DevExpress.Utils.PointFloat(1249.62!, 0.0!)
        Me.XrLine6.Name = "XrLine6"
        Me.XrLine6.SizeF = New System.Drawing.SizeF(747.0978!, 5.291617!)
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 112.3462!
        Me.PageFooter.Name = "PageFooter"
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New MelnoLia.rptBase()
        Me.subFooter.SizeF = New System.Drawing.SizeF(2013.0!, 108.4648!)
        '
        'GrupoTercero
        '
        Me.GrupoTercero.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbDireccionTercero, Me.lbNombreTercero, Me.lbTercero})
        Me.GrupoTercero.Dpi = 254.0!
        Me.GrupoTercero.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Tercero", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoTercero.HeightF = 52.57748!
        Me.GrupoTercero.Name = "GrupoTercero"
        '
        'lbDireccionTercero
        '
        Me.lbDireccionTercero.Dpi = 254.0!
        Me.lbDireccionTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TxtDirecionCompleta]")})
        Me.lbDireccionTercero.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Italic, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbDireccionTercero.LocationFloat = New DevExpress.Utils.PointFloat(260.6827!, 34.43625!)
        Me.lbDireccionTercero.Name = "lbDireccionTercero"
        Me.lbDireccionTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbDireccionTercero.SizeF = New System.Drawing.SizeF(1693.295!, 18.0!)
        Me.lbDireccionTercero.StylePriority.UseFont = False
        Me.lbDireccionTercero.Text = "lbDireccionTercero"
        '
        'lbNombreTercero
        '
        Me.lbNombreTercero.Dpi = 254.0!
        Me.lbNombreTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreTer]")})
        Me.lbNombreTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreTercero.LocationFloat = New DevExpress.Utils.PointFloat(260.6827!, 0.0!)
        Me.lbNombreTercero.Name = "lbNombreTercero"
        Me.lbNombreTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbNombreTercero.SizeF = New System.Drawing.SizeF(1693.295!, 34.43625!)
        Me.lbNombreTercero.StylePriority.UseFont = False
        '
        'lbTercero
        '
        Me.lbTercero.Dpi = 254.0!
        Me.lbTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Tercero]")})
        Me.lbTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTercero.LocationFloat = New DevExpress.Utils.PointFloat(12.21154!, 0.0!)
        Me.lbTercero.Name = "lbTercero"
        Me.lbTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbTercero.SizeF = New System.Drawing.SizeF(248.4711!, 34.43624!)
        Me.lbTercero.StylePriority.UseFont = False
        Me.lbTercero.StylePriority.UseTextAlignment = False
        Me.lbTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbTercero.TextFormatString = "{0:#,#}"
        '
        'GrupoOficina
        '
        Me.GrupoOficina.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbSucursal, Me.XrLabel2})
        Me.GrupoOficina.Dpi = 254.0!
        Me.GrupoOficina.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Sucursal", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoOficina.GroupUnion = DevExpress.XtraReports.UI.GroupUnion.WithFirstDetail
        Me.GrupoOficina.HeightF = 34.43625!
        Me.GrupoOficina.KeepTogether = True
        Me.GrupoOficina.Level = 1
        Me.GrupoOficina.Name = "GrupoOficina"
        Me.GrupoOficina.Visible = False
        '
        'GrupoCuenta
        '
        Me.GrupoCuenta.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbNombreCuenta, Me.lbCuenta, Me.lbDireccionCuenta})
        Me.GrupoCuenta.Dpi = 254.0!
        Me.GrupoCuenta.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Cuenta", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoCuenta.HeightF = 52.43624!
        Me.GrupoCuenta.Level = 2
        Me.GrupoCuenta.Name = "GrupoCuenta"
        '
        'PieGrupoCuenta
        '
        Me.PieGrupoCuenta.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine4, Me.XrLabel21, Me.XrLabel22})
        Me.PieGrupoCuenta.Dpi = 254.0!
        Me.PieGrupoCuenta.GroupUnion = DevExpress.XtraReports.UI.GroupFooterUnion.WithLastDetail
        Me.PieGrupoCuenta.HeightF = 41.1122!
        Me.PieGrupoCuenta.KeepTogether = True
        Me.PieGrupoCuenta.Level = 2
        Me.PieGrupoCuenta.Name = "PieGrupoCuenta"
        '
        'XrLine4
        '
        Me.XrLine4.Dpi = 254.0!
        Me.XrLine4.LocationFloat = New DevExpress.Utils.PointFloat(1255.295!, 0.0!)
        Me.XrLine4.Name = "XrLine4"
        Me.XrLine4.SizeF = New System.Drawing.SizeF(741.4222!, 5.291666!)
        '
        'XrLabel21
        '
        Me.XrLabel21.Dpi = 254.0!
        Me.XrLabel21.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(1258.337!, 5.291704!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(445.6937!, 33.42001!)
        Me.XrLabel21.StylePriority.UseFont = False
        Me.XrLabel21.StylePriority.UseTextAlignment = False
        Me.XrLabel21.Text = "SubTotal:"
        Me.XrLabel21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel22
        '
        Me.XrLabel22.Dpi = 254.0!
        Me.XrLabel22.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel22.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1704.031!, 5.291704!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(292.6859!, 33.42001!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel22.Summary = XrSummary2
        Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel22.TextFormatString = "{0:n2}"
        '
        'PieGrupoTercero
        '
        Me.PieGrupoTercero.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.lbTotalCuenta, Me.XrLabel20})
        Me.PieGrupoTercero.Dpi = 254.0!
        Me.PieGrupoTercero.GroupUnion = DevExpress.XtraReports.UI.GroupFooterUnion.WithLastDetail
        Me.PieGrupoTercero.HeightF = 38.71172!
        Me.PieGrupoTercero.KeepTogether = True
        Me.PieGrupoTercero.Level = 0
        Me.PieGrupoTercero.Name = "PieGrupoTercero"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ElreNor.SaldosDetalles)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'GrupoVendedor
        '
        Me.GrupoVendedor.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.titleCartera, Me.lbTextoVencido})
        Me.GrupoVendedor.Dpi = 254.0!
        Me.GrupoVendedor.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Vendedor", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoVendedor.HeightF = 34.43625!
        Me.GrupoVendedor.Level = 3
        Me.GrupoVendedor.Name = "GrupoVendedor"
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Vendedor]")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(260.6827!, 0.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(176.8905!, 34.43624!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'titleCartera
        '
        Me.titleCartera.Dpi = 254.0!
        Me.titleCartera.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.titleCartera.LocationFloat = New DevExpress.Utils.PointFloat(12.21154!, 0.0!)
        Me.titleCartera.Name = "titleCartera"
        Me.titleCartera.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.titleCartera.SizeF = New System.Drawing.SizeF(248.4711!, 34.43624!)
        Me.titleCartera.StylePriority.UseFont = False
        Me.titleCartera.StylePriority.UseTextAlignment = False
        Me.titleCartera.Text = "VENDEDOR:"
        Me.titleCartera.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbTextoVencido
        '
        Me.lbTextoVencido.Dpi = 254.0!
        Me.lbTextoVencido.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreVendedor]")})
        Me.lbTextoVencido.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTextoVencido.LocationFloat = New DevExpress.Utils.PointFloat(437.5732!, 0.0!)
        Me.lbTextoVencido.Name = "lbTextoVencido"
        Me.lbTextoVencido.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbTextoVencido.SizeF = New System.Drawing.SizeF(1516.405!, 34.43625!)
        Me.lbTextoVencido.StylePriority.UseFont = False
        '
        'lbNombreCuenta
        '
        Me.lbNombreCuenta.Dpi = 254.0!
        Me.lbNombreCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCuenta]")})
        Me.lbNombreCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreCuenta.LocationFloat = New DevExpress.Utils.PointFloat(260.6827!, 0.0!)
        Me.lbNombreCuenta.Name = "lbNombreCuenta"
        Me.lbNombreCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbNombreCuenta.SizeF = New System.Drawing.SizeF(1693.295!, 34.43625!)
        Me.lbNombreCuenta.StylePriority.UseFont = False
        '
        'lbCuenta
        '
        Me.lbCuenta.Dpi = 254.0!
        Me.lbCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuenta]")})
        Me.lbCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCuenta.LocationFloat = New DevExpress.Utils.PointFloat(12.21154!, 0.0!)
        Me.lbCuenta.Name = "lbCuenta"
        Me.lbCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbCuenta.SizeF = New System.Drawing.SizeF(248.4711!, 34.43624!)
        Me.lbCuenta.StylePriority.UseFont = False
        Me.lbCuenta.StylePriority.UseTextAlignment = False
        Me.lbCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbDireccionCuenta
        '
        Me.lbDireccionCuenta.Dpi = 254.0!
        Me.lbDireccionCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TxtDirecionCompleta]")})
        Me.lbDireccionCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Italic, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbDireccionCuenta.LocationFloat = New DevExpress.Utils.PointFloat(260.6826!, 34.43624!)
        Me.lbDireccionCuenta.Name = "lbDireccionCuenta"
        Me.lbDireccionCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbDireccionCuenta.SizeF = New System.Drawing.SizeF(1693.295!, 18.0!)
        Me.lbDireccionCuenta.StylePriority.UseFont = False
        '
        'lbSucursal
        '
        Me.lbSucursal.Dpi = 254.0!
        Me.lbSucursal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Sucursal] + ' - ' + [NomSucursal]")})
        Me.lbSucursal.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbSucursal.LocationFloat = New DevExpress.Utils.PointFloat(260.6827!, 0.0!)
        Me.lbSucursal.Name = "lbSucursal"
        Me.lbSucursal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbSucursal.SizeF = New System.Drawing.SizeF(1693.296!, 34.43625!)
        Me.lbSucursal.StylePriority.UseFont = False
        Me.lbSucursal.Text = "lbSucursal"
        '
        'XrLabel2
        '
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(24.99999!, 0.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(235.6826!, 34.43624!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Oficina :"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'PieGrupoVendedor
        '
        Me.PieGrupoVendedor.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel39, Me.XrLine5, Me.XrLabel37})
        Me.PieGrupoVendedor.Dpi = 254.0!
        Me.PieGrupoVendedor.HeightF = 38.71172!
        Me.PieGrupoVendedor.Level = 3
        Me.PieGrupoVendedor.Name = "PieGrupoVendedor"
        '
        'XrLabel39
        '
        Me.XrLabel39.Dpi = 254.0!
        Me.XrLabel39.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel39.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel39.LocationFloat = New DevExpress.Utils.PointFloat(1704.031!, 5.291704!)
        Me.XrLabel39.Name = "XrLabel39"
        Me.XrLabel39.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel39.SizeF = New System.Drawing.SizeF(292.6851!, 33.42001!)
        Me.XrLabel39.StylePriority.UseFont = False
        Me.XrLabel39.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel39.Summary = XrSummary3
        Me.XrLabel39.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel39.TextFormatString = "{0:n2}"
        '
        'XrLine5
        '
        Me.XrLine5.Dpi = 254.0!
        Me.XrLine5.LocationFloat = New DevExpress.Utils.PointFloat(1255.295!, 0.0!)
        Me.XrLine5.Name = "XrLine5"
        Me.XrLine5.SizeF = New System.Drawing.SizeF(741.4224!, 5.291666!)
        '
        'XrLabel37
        '
        Me.XrLabel37.Dpi = 254.0!
        Me.XrLabel37.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel37.LocationFloat = New DevExpress.Utils.PointFloat(1255.295!, 5.291704!)
        Me.XrLabel37.Name = "XrLabel37"
        Me.XrLabel37.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel37.SizeF = New System.Drawing.SizeF(448.7362!, 33.42001!)
        Me.XrLabel37.StylePriority.UseFont = False
        Me.XrLabel37.StylePriority.UseTextAlignment = False
        Me.XrLabel37.Text = "Total Vendedor:"
        Me.XrLabel37.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(1255.294!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(741.4222!, 5.291666!)
        '
        'lbTotalCuenta
        '
        Me.lbTotalCuenta.Dpi = 254.0!
        Me.lbTotalCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbTotalCuenta.LocationFloat = New DevExpress.Utils.PointFloat(1258.336!, 5.291704!)
        Me.lbTotalCuenta.Name = "lbTotalCuenta"
        Me.lbTotalCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbTotalCuenta.SizeF = New System.Drawing.SizeF(445.6937!, 33.42001!)
        Me.lbTotalCuenta.StylePriority.UseFont = False
        Me.lbTotalCuenta.StylePriority.UseTextAlignment = False
        Me.lbTotalCuenta.Text = "Total Deudor:"
        Me.lbTotalCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel20
        '
        Me.XrLabel20.Dpi = 254.0!
        Me.XrLabel20.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel20.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel20.LocationFloat = New DevExpress.Utils.PointFloat(1704.03!, 5.291528!)
        Me.XrLabel20.Name = "XrLabel20"
        Me.XrLabel20.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel20.SizeF = New System.Drawing.SizeF(292.6863!, 33.42001!)
        Me.XrLabel20.StylePriority.UseFont = False
        Me.XrLabel20.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel20.Summary = XrSummary4
        Me.XrLabel20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel20.TextFormatString = "{0:n2}"
        '
        'rptCarteraVendedor
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.PageHeader, Me.ReportHeader, Me.ReportFooter, Me.PageFooter, Me.GrupoTercero, Me.GrupoOficina, Me.GrupoCuenta, Me.PieGrupoCuenta, Me.PieGrupoTercero, Me.GrupoVendedor, Me.PieGrupoVendedor})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Margins = New DevExpress.Drawing.DXMargins(61.0!, 83.0!, 40.0!, 43.0!)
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
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel29 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoTercero As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbObservaciones As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoOficina As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents lbTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreTercero As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoCuenta As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents lbTipoCPTotal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel41 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine6 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents PieGrupoCuenta As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents PieGrupoTercero As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents XrLine4 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Public WithEvents lbDireccionTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbDireccionCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoVendedor As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents titleCartera As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTextoVencido As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSucursal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTotalCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PieGrupoVendedor As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents XrLabel39 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine5 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel37 As DevExpress.XtraReports.UI.XRLabel
End Class
