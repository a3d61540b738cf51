Imports DevExpress.XtraReports.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptCuentaCPEstadoCartera
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose method to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrWaterMark1 As DevExpress.XtraReports.UI.XRWatermark = New DevExpress.XtraReports.UI.XRWatermark()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbObservaciones = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCuota = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel26 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel28 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.lbTitleCuota = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GrpCuenta = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbNombreCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrpTercero = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrpOficina = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbSucursal = New DevExpress.XtraReports.UI.XRLabel()
        Me.PieCuenta = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine6 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel41 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTipoCPTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrpTextoVence = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbTextoVencido = New DevExpress.XtraReports.UI.XRLabel()
        Me.titleCartera = New DevExpress.XtraReports.UI.XRLabel()
        Me.PieTextoVence = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLabel37 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine5 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel39 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.SubDireccionTercero = New DevExpress.XtraReports.UI.SubBand()
        Me.lbDireccionTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubCorreoTercero = New DevExpress.XtraReports.UI.SubBand()
        Me.lbCorreoTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBand1 = New DevExpress.XtraReports.UI.SubBand()
        Me.SubBand2 = New DevExpress.XtraReports.UI.SubBand()
        Me.lbDireccionCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCorreoCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel19, Me.lbObservaciones, Me.lbCuota, Me.XrLabel21, Me.XrLabel26, Me.XrLabel27, Me.XrLabel28})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 34.71005!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel19
        '
        Me.XrLabel19.Dpi = 254.0!
        Me.XrLabel19.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NumDoc]")})
        Me.XrLabel19.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(910.1017!, 1.289973!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(240.5751!, 33.42!)
        Me.XrLabel19.StylePriority.UseBackColor = False
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.Text = "XrLabel19"
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbObservaciones
        '
        Me.lbObservaciones.Dpi = 254.0!
        Me.lbObservaciones.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Observaciones]")})
        Me.lbObservaciones.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.lbObservaciones.LocationFloat = New DevExpress.Utils.PointFloat(77.08045!, 1.289973!)
        Me.lbObservaciones.Name = "lbObservaciones"
        Me.lbObservaciones.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbObservaciones.SizeF = New System.Drawing.SizeF(833.0213!, 33.42!)
        Me.lbObservaciones.StylePriority.UseBackColor = False
        Me.lbObservaciones.StylePriority.UseFont = False
        Me.lbObservaciones.StylePriority.UseTextAlignment = False
        Me.lbObservaciones.Text = "lbObservaciones"
        Me.lbObservaciones.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lbCuota
        '
        Me.lbCuota.Dpi = 254.0!
        Me.lbCuota.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuota]")})
        Me.lbCuota.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.lbCuota.LocationFloat = New DevExpress.Utils.PointFloat(1150.677!, 0.0!)
        Me.lbCuota.Name = "lbCuota"
        Me.lbCuota.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCuota.SizeF = New System.Drawing.SizeF(101.1921!, 33.42!)
        Me.lbCuota.StylePriority.UseBackColor = False
        Me.lbCuota.StylePriority.UseFont = False
        Me.lbCuota.Text = "lbCuota"
        '
        'XrLabel21
        '
        Me.XrLabel21.Dpi = 254.0!
        Me.XrLabel21.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaDoc]")})
        Me.XrLabel21.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(1251.869!, 1.290011!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(172.1444!, 33.42!)
        Me.XrLabel21.StylePriority.UseBackColor = False
        Me.XrLabel21.StylePriority.UseFont = False
        Me.XrLabel21.StylePriority.UseTextAlignment = False
        Me.XrLabel21.Text = "XrLabel21"
        Me.XrLabel21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel21.TextFormatString = "{0:d/MM/yyyy}"
        '
        'XrLabel26
        '
        Me.XrLabel26.Dpi = 254.0!
        Me.XrLabel26.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaVence]")})
        Me.XrLabel26.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.XrLabel26.LocationFloat = New DevExpress.Utils.PointFloat(1424.013!, 0.0!)
        Me.XrLabel26.Name = "XrLabel26"
        Me.XrLabel26.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel26.SizeF = New System.Drawing.SizeF(172.4655!, 33.42!)
        Me.XrLabel26.StylePriority.UseBackColor = False
        Me.XrLabel26.StylePriority.UseFont = False
        Me.XrLabel26.StylePriority.UseTextAlignment = False
        Me.XrLabel26.Text = "XrLabel26"
        Me.XrLabel26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel26.TextFormatString = "{0:dd/MM/yyyy}"
        '
        'XrLabel27
        '
        Me.XrLabel27.Dpi = 254.0!
        Me.XrLabel27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DiasMora]")})
        Me.XrLabel27.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(1596.479!, 1.289973!)
        Me.XrLabel27.Name = "XrLabel27"
        Me.XrLabel27.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel27.SizeF = New System.Drawing.SizeF(129.9771!, 33.42!)
        Me.XrLabel27.StylePriority.UseBackColor = False
        Me.XrLabel27.StylePriority.UseFont = False
        Me.XrLabel27.StylePriority.UseTextAlignment = False
        Me.XrLabel27.Text = "XrLabel27"
        Me.XrLabel27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
        '
        'XrLabel28
        '
        Me.XrLabel28.Dpi = 254.0!
        Me.XrLabel28.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.XrLabel28.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.XrLabel28.LocationFloat = New DevExpress.Utils.PointFloat(1726.456!, 1.290011!)
        Me.XrLabel28.Name = "XrLabel28"
        Me.XrLabel28.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel28.SizeF = New System.Drawing.SizeF(233.543!, 33.42!)
        Me.XrLabel28.StylePriority.UseBackColor = False
        Me.XrLabel28.StylePriority.UseFont = False
        Me.XrLabel28.StylePriority.UseTextAlignment = False
        Me.XrLabel28.Text = "XrLabel28"
        Me.XrLabel28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel28.TextFormatString = "{0:n2}"
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 53.02084!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 50.20396!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTitleCuota, Me.XrLine3, Me.XrLabel9, Me.XrLabel8, Me.XrLabel7, Me.XrLabel6, Me.XrLabel5, Me.XrLine2, Me.XrLabel4, Me.XrLabel10})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 45.86445!
        Me.PageHeader.Name = "PageHeader"
        '
        'lbTitleCuota
        '
        Me.lbTitleCuota.Dpi = 254.0!
        Me.lbTitleCuota.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleCuota.LocationFloat = New DevExpress.Utils.PointFloat(1150.677!, 5.291687!)
        Me.lbTitleCuota.Name = "lbTitleCuota"
        Me.lbTitleCuota.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleCuota.SizeF = New System.Drawing.SizeF(101.192!, 31.96167!)
        Me.lbTitleCuota.StylePriority.UseFont = False
        Me.lbTitleCuota.StylePriority.UseTextAlignment = False
        Me.lbTitleCuota.Text = "Cuota"
        Me.lbTitleCuota.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 37.25338!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(1960.0!, 5.291667!)
        '
        'XrLabel9
        '
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(1596.479!, 5.29172!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(177.4846!, 31.96167!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.Text = "Días"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel8
        '
        Me.XrLabel8.AutoWidth = True
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1424.013!, 5.291613!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(172.4657!, 31.96166!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Fecha Vence"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel7
        '
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1251.869!, 5.291586!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(172.1443!, 31.96167!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Fecha"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel6
        '
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(910.1017!, 5.291666!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(240.5751!, 31.96167!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Numero de Documento"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(283.8764!, 5.291666!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(626.2253!, 31.96167!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Nombre de cuenta"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1960.0!, 5.291667!)
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(6.524902!, 5.291558!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(272.4751!, 31.96167!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Cuenta Contable"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel10
        '
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1773.964!, 5.291704!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(186.0352!, 31.96167!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = "Saldo"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 108.4648!
        Me.PageFooter.Name = "PageFooter"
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
        Me.subHeader.SizeF = New System.Drawing.SizeF(1959.0!, 254.0!)
        '
        'GrpCuenta
        '
        Me.GrpCuenta.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbNombreCuenta, Me.lbCuenta})
        Me.GrpCuenta.Dpi = 254.0!
        Me.GrpCuenta.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Cuenta", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrpCuenta.HeightF = 33.42!
        Me.GrpCuenta.Level = 1
        Me.GrpCuenta.Name = "GrpCuenta"
        Me.GrpCuenta.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBand1, Me.SubBand2})
        '
        'lbNombreCuenta
        '
        Me.lbNombreCuenta.Dpi = 254.0!
        Me.lbNombreCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCuenta]")})
        Me.lbNombreCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbNombreCuenta.LocationFloat = New DevExpress.Utils.PointFloat(279.0!, 0.0!)
        Me.lbNombreCuenta.Name = "lbNombreCuenta"
        Me.lbNombreCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreCuenta.SizeF = New System.Drawing.SizeF(1680.0!, 33.42!)
        Me.lbNombreCuenta.StylePriority.UseFont = False
        Me.lbNombreCuenta.Text = "lbNombreCuenta"
        '
        'lbCuenta
        '
        Me.lbCuenta.Dpi = 254.0!
        Me.lbCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuenta]")})
        Me.lbCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbCuenta.LocationFloat = New DevExpress.Utils.PointFloat(25.00002!, 0.0!)
        Me.lbCuenta.Name = "lbCuenta"
        Me.lbCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCuenta.SizeF = New System.Drawing.SizeF(254.0!, 33.42!)
        Me.lbCuenta.StylePriority.UseFont = False
        Me.lbCuenta.StylePriority.UseTextAlignment = False
        Me.lbCuenta.Text = "lbCuenta"
        Me.lbCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GrpTercero
        '
        Me.GrpTercero.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTercero, Me.lbNombreTercero})
        Me.GrpTercero.Dpi = 254.0!
        Me.GrpTercero.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Tercero", DevExpress.XtraReports.UI.XRColumnSortOrder.Descending)})
        Me.GrpTercero.HeightF = 45.20602!
        Me.GrpTercero.Level = 2
        Me.GrpTercero.Name = "GrpTercero"
        Me.GrpTercero.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubDireccionTercero, Me.SubCorreoTercero})
        '
        'lbTercero
        '
        Me.lbTercero.Dpi = 254.0!
        Me.lbTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Tercero]")})
        Me.lbTercero.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbTercero.LocationFloat = New DevExpress.Utils.PointFloat(25.00002!, 0.0!)
        Me.lbTercero.Name = "lbTercero"
        Me.lbTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTercero.SizeF = New System.Drawing.SizeF(254.0!, 33.86432!)
        Me.lbTercero.StylePriority.UseFont = False
        Me.lbTercero.Text = "lbTercero"
        Me.lbTercero.TextFormatString = "{0:#,#}"
        '
        'lbNombreTercero
        '
        Me.lbNombreTercero.Dpi = 254.0!
        Me.lbNombreTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreTer]")})
        Me.lbNombreTercero.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbNombreTercero.LocationFloat = New DevExpress.Utils.PointFloat(279.0!, 0.0!)
        Me.lbNombreTercero.Name = "lbNombreTercero"
        Me.lbNombreTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreTercero.SizeF = New System.Drawing.SizeF(1681.0!, 33.86432!)
        Me.lbNombreTercero.StylePriority.UseFont = False
        Me.lbNombreTercero.StylePriority.UseTextAlignment = False
        Me.lbNombreTercero.Text = "lbNombreTercero"
        Me.lbNombreTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'GrpOficina
        '
        Me.GrpOficina.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.lbSucursal})
        Me.GrpOficina.Dpi = 254.0!
        Me.GrpOficina.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Sucursal", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrpOficina.HeightF = 34.43625!
        Me.GrpOficina.Name = "GrpOficina"
        Me.GrpOficina.Visible = False
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(77.08045!, 0.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(201.9196!, 34.43624!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Oficina :"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lbSucursal
        '
        Me.lbSucursal.Dpi = 254.0!
        Me.lbSucursal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Sucursal] + ' - ' + [NomSucursal]")})
        Me.lbSucursal.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbSucursal.LocationFloat = New DevExpress.Utils.PointFloat(283.8764!, 0.0!)
        Me.lbSucursal.Name = "lbSucursal"
        Me.lbSucursal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbSucursal.SizeF = New System.Drawing.SizeF(1673.081!, 34.43625!)
        Me.lbSucursal.StylePriority.UseFont = False
        Me.lbSucursal.Text = "lbSucursal"
        '
        'PieCuenta
        '
        Me.PieCuenta.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel12, Me.lbTotalCuenta, Me.XrLine1})
        Me.PieCuenta.Dpi = 254.0!
        Me.PieCuenta.HeightF = 38.71172!
        Me.PieCuenta.Level = 1
        Me.PieCuenta.Name = "PieCuenta"
        '
        'XrLabel12
        '
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(1667.314!, 5.291704!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(292.6859!, 33.42001!)
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel12.Summary = XrSummary1
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel12.TextFormatString = "{0:n2}"
        '
        'lbTotalCuenta
        '
        Me.lbTotalCuenta.Dpi = 254.0!
        Me.lbTotalCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Concat('Total Cuenta:',' ', [Cuenta])")})
        Me.lbTotalCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbTotalCuenta.LocationFloat = New DevExpress.Utils.PointFloat(1221.62!, 5.291704!)
        Me.lbTotalCuenta.Name = "lbTotalCuenta"
        Me.lbTotalCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalCuenta.SizeF = New System.Drawing.SizeF(445.6937!, 33.42001!)
        Me.lbTotalCuenta.StylePriority.UseFont = False
        Me.lbTotalCuenta.StylePriority.UseTextAlignment = False
        Me.lbTotalCuenta.Text = "Total cuenta:"
        Me.lbTotalCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(1218.578!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(741.4222!, 5.291666!)
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine6, Me.XrLabel41, Me.lbTipoCPTotal})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 56.90181!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'XrLine6
        '
        Me.XrLine6.Dpi = 254.0!
        Me.XrLine6.LocationFloat = New DevExpress.Utils.PointFloat(1221.62!, 0.0!)
        Me.XrLine6.Name = "XrLine6"
        Me.XrLine6.SizeF = New System.Drawing.SizeF(738.3799!, 5.291666!)
        '
        'XrLabel41
        '
        Me.XrLabel41.Dpi = 254.0!
        Me.XrLabel41.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel41.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel41.LocationFloat = New DevExpress.Utils.PointFloat(1667.314!, 5.291704!)
        Me.XrLabel41.Name = "XrLabel41"
        Me.XrLabel41.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel41.SizeF = New System.Drawing.SizeF(289.6439!, 33.42001!)
        Me.XrLabel41.StylePriority.UseFont = False
        Me.XrLabel41.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel41.Summary = XrSummary2
        Me.XrLabel41.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel41.TextFormatString = "{0:n2}"
        '
        'lbTipoCPTotal
        '
        Me.lbTipoCPTotal.Dpi = 254.0!
        Me.lbTipoCPTotal.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTipoCPTotal.LocationFloat = New DevExpress.Utils.PointFloat(1221.62!, 5.291687!)
        Me.lbTipoCPTotal.Name = "lbTipoCPTotal"
        Me.lbTipoCPTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTipoCPTotal.SizeF = New System.Drawing.SizeF(445.6941!, 33.42001!)
        Me.lbTipoCPTotal.StylePriority.UseFont = False
        Me.lbTipoCPTotal.StylePriority.UseTextAlignment = False
        Me.lbTipoCPTotal.Text = "Total @TipoCP:"
        Me.lbTipoCPTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'GrpTextoVence
        '
        Me.GrpTextoVence.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTextoVencido, Me.titleCartera})
        Me.GrpTextoVence.Dpi = 254.0!
        Me.GrpTextoVence.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("TextoVencido", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrpTextoVence.HeightF = 47.70389!
        Me.GrpTextoVence.Level = 3
        Me.GrpTextoVence.Name = "GrpTextoVence"
        '
        'lbTextoVencido
        '
        Me.lbTextoVencido.BackColor = System.Drawing.Color.Black
        Me.lbTextoVencido.BorderColor = System.Drawing.Color.Black
        Me.lbTextoVencido.Dpi = 254.0!
        Me.lbTextoVencido.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TextoVencido]")})
        Me.lbTextoVencido.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTextoVencido.ForeColor = System.Drawing.Color.White
        Me.lbTextoVencido.LocationFloat = New DevExpress.Utils.PointFloat(175.8583!, 0.0!)
        Me.lbTextoVencido.Name = "lbTextoVencido"
        Me.lbTextoVencido.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTextoVencido.SizeF = New System.Drawing.SizeF(1781.099!, 34.43625!)
        Me.lbTextoVencido.StylePriority.UseBackColor = False
        Me.lbTextoVencido.StylePriority.UseBorderColor = False
        Me.lbTextoVencido.StylePriority.UseFont = False
        Me.lbTextoVencido.StylePriority.UseForeColor = False
        Me.lbTextoVencido.Text = "lbTextoVencido"
        '
        'titleCartera
        '
        Me.titleCartera.BackColor = System.Drawing.Color.Black
        Me.titleCartera.BorderColor = System.Drawing.Color.Black
        Me.titleCartera.Dpi = 254.0!
        Me.titleCartera.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.titleCartera.ForeColor = System.Drawing.Color.White
        Me.titleCartera.LocationFloat = New DevExpress.Utils.PointFloat(6.524902!, 0.0!)
        Me.titleCartera.Name = "titleCartera"
        Me.titleCartera.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.titleCartera.SizeF = New System.Drawing.SizeF(169.3333!, 34.43624!)
        Me.titleCartera.StylePriority.UseBackColor = False
        Me.titleCartera.StylePriority.UseBorderColor = False
        Me.titleCartera.StylePriority.UseFont = False
        Me.titleCartera.StylePriority.UseForeColor = False
        Me.titleCartera.StylePriority.UseTextAlignment = False
        Me.titleCartera.Text = "CARTERA"
        Me.titleCartera.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'PieTextoVence
        '
        Me.PieTextoVence.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel37, Me.XrLine5, Me.XrLabel39})
        Me.PieTextoVence.Dpi = 254.0!
        Me.PieTextoVence.HeightF = 38.71172!
        Me.PieTextoVence.Level = 3
        Me.PieTextoVence.Name = "PieTextoVence"
        '
        'XrLabel37
        '
        Me.XrLabel37.Dpi = 254.0!
        Me.XrLabel37.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!)
        Me.XrLabel37.LocationFloat = New DevExpress.Utils.PointFloat(1218.577!, 5.291704!)
        Me.XrLabel37.Name = "XrLabel37"
        Me.XrLabel37.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel37.SizeF = New System.Drawing.SizeF(448.7362!, 33.42001!)
        Me.XrLabel37.StylePriority.UseFont = False
        Me.XrLabel37.StylePriority.UseTextAlignment = False
        Me.XrLabel37.Text = "Total cartera:"
        Me.XrLabel37.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLine5
        '
        Me.XrLine5.Dpi = 254.0!
        Me.XrLine5.LocationFloat = New DevExpress.Utils.PointFloat(1218.578!, 0.0!)
        Me.XrLine5.Name = "XrLine5"
        Me.XrLine5.SizeF = New System.Drawing.SizeF(741.4224!, 5.291666!)
        '
        'XrLabel39
        '
        Me.XrLabel39.Dpi = 254.0!
        Me.XrLabel39.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel39.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!)
        Me.XrLabel39.LocationFloat = New DevExpress.Utils.PointFloat(1667.313!, 5.291704!)
        Me.XrLabel39.Name = "XrLabel39"
        Me.XrLabel39.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel39.SizeF = New System.Drawing.SizeF(292.6851!, 33.42001!)
        Me.XrLabel39.StylePriority.UseFont = False
        Me.XrLabel39.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel39.Summary = XrSummary3
        Me.XrLabel39.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel39.TextFormatString = "{0:n2}"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ElreNor.SaldosDetalles)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'SubDireccionTercero
        '
        Me.SubDireccionTercero.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbDireccionTercero})
        Me.SubDireccionTercero.Dpi = 254.0!
        Me.SubDireccionTercero.HeightF = 5.11794!
        Me.SubDireccionTercero.Name = "SubDireccionTercero"
        '
        'lbDireccionTercero
        '
        Me.lbDireccionTercero.AutoWidth = True
        Me.lbDireccionTercero.CanShrink = True
        Me.lbDireccionTercero.Dpi = 254.0!
        Me.lbDireccionTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TxtDirecionCompleta]")})
        Me.lbDireccionTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbDireccionTercero.LocationFloat = New DevExpress.Utils.PointFloat(279.0!, 0.0!)
        Me.lbDireccionTercero.Name = "lbDireccionTercero"
        Me.lbDireccionTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbDireccionTercero.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.Suppress
        Me.lbDireccionTercero.SizeF = New System.Drawing.SizeF(1681.0!, 5.0!)
        Me.lbDireccionTercero.StylePriority.UseFont = False
        Me.lbDireccionTercero.Text = "lbDireccionTercero"
        '
        'SubCorreoTercero
        '
        Me.SubCorreoTercero.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbCorreoTercero})
        Me.SubCorreoTercero.Dpi = 254.0!
        Me.SubCorreoTercero.HeightF = 5.0!
        Me.SubCorreoTercero.Name = "SubCorreoTercero"
        '
        'lbCorreoTercero
        '
        Me.lbCorreoTercero.AutoWidth = True
        Me.lbCorreoTercero.CanShrink = True
        Me.lbCorreoTercero.Dpi = 254.0!
        Me.lbCorreoTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TxtCorreoCompleto]")})
        Me.lbCorreoTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCorreoTercero.LocationFloat = New DevExpress.Utils.PointFloat(279.0!, 0.0!)
        Me.lbCorreoTercero.Name = "lbCorreoTercero"
        Me.lbCorreoTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCorreoTercero.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.Suppress
        Me.lbCorreoTercero.SizeF = New System.Drawing.SizeF(1681.0!, 5.0!)
        Me.lbCorreoTercero.StylePriority.UseFont = False
        Me.lbCorreoTercero.Text = "XrLabel15"
        '
        'SubBand1
        '
        Me.SubBand1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbDireccionCuenta})
        Me.SubBand1.Dpi = 254.0!
        Me.SubBand1.HeightF = 17.98598!
        Me.SubBand1.Name = "SubBand1"
        '
        'SubBand2
        '
        Me.SubBand2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbCorreoCuenta})
        Me.SubBand2.Dpi = 254.0!
        Me.SubBand2.HeightF = 13.21445!
        Me.SubBand2.Name = "SubBand2"
        '
        'lbDireccionCuenta
        '
        Me.lbDireccionCuenta.Dpi = 254.0!
        Me.lbDireccionCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TxtDirecionCompleta]")})
        Me.lbDireccionCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbDireccionCuenta.LocationFloat = New DevExpress.Utils.PointFloat(279.0!, 0.0!)
        Me.lbDireccionCuenta.Name = "lbDireccionCuenta"
        Me.lbDireccionCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbDireccionCuenta.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.Suppress
        Me.lbDireccionCuenta.SizeF = New System.Drawing.SizeF(1681.0!, 17.98598!)
        Me.lbDireccionCuenta.StylePriority.UseFont = False
        Me.lbDireccionCuenta.Text = "XrLabel15"
        Me.lbDireccionCuenta.Visible = False
        '
        'lbCorreoCuenta
        '
        Me.lbCorreoCuenta.Dpi = 254.0!
        Me.lbCorreoCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TxtCorreoCompleto]")})
        Me.lbCorreoCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCorreoCuenta.LocationFloat = New DevExpress.Utils.PointFloat(279.0!, 0.0!)
        Me.lbCorreoCuenta.Name = "lbCorreoCuenta"
        Me.lbCorreoCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCorreoCuenta.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.Suppress
        Me.lbCorreoCuenta.SizeF = New System.Drawing.SizeF(1680.0!, 12.69432!)
        Me.lbCorreoCuenta.StylePriority.UseFont = False
        Me.lbCorreoCuenta.Text = "XrLabel15"
        Me.lbCorreoCuenta.Visible = False
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New MelnoLia.rptBase()
        Me.subFooter.SizeF = New System.Drawing.SizeF(1959.0!, 108.4648!)
        '
        'rptCuentaCPEstadoCartera
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageHeader, Me.PageFooter, Me.ReportHeader, Me.GrpCuenta, Me.GrpTercero, Me.GrpOficina, Me.PieCuenta, Me.ReportFooter, Me.GrpTextoVence, Me.PieTextoVence})
        Me.Bookmark = "Tabla de Contenido"
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Margins = New DevExpress.Drawing.DXMargins(98.0!, 101.0!, 53.02084!, 50.20396!)
        Me.PageHeightF = 2794.0!
        Me.PageWidthF = 2159.0!
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.SnapGridSize = 1.0!
        Me.Version = "26.1"
        XrWaterMark1.Id = "Watermark1"
        Me.Watermarks.AddRange(New DevExpress.XtraPrinting.Drawing.Watermark() {XrWaterMark1})
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents GrpCuenta As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GrpTercero As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GrpOficina As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents PieCuenta As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbCuota As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbObservaciones As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel28 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel26 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine6 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel41 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTipoCPTotal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleCuota As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Public WithEvents lbNombreCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreTercero As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrpTextoVence As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents lbTextoVencido As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents titleCartera As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSucursal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents PieTextoVence As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents XrLabel37 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine5 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel39 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubDireccionTercero As DevExpress.XtraReports.UI.SubBand
    Public WithEvents lbDireccionTercero As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubCorreoTercero As DevExpress.XtraReports.UI.SubBand
    Public WithEvents lbCorreoTercero As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubBand1 As DevExpress.XtraReports.UI.SubBand
    Public WithEvents lbDireccionCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubBand2 As DevExpress.XtraReports.UI.SubBand
    Public WithEvents lbCorreoCuenta As DevExpress.XtraReports.UI.XRLabel
End Class
