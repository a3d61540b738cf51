<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptCarteraMunicipio
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport invalida Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de informes.
    'Se puede modificar usando el Diseñador de informes. No lo modifique con el editor de código.
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de informes requiere el siguiente procedimiento
    'Se puede modificar en el Diseñador de informes.  
    'No lo modifique en el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary6 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary7 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary8 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lbObservaciones = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrLabel29 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine6 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel41 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTipoCPTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GrupoTercero = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbDireccionTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrupoOficina = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbSucursal = New DevExpress.XtraReports.UI.XRLabel()
        Me.PieGrupoTercero = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTotalCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel20 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.GrupoMunicipio = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbMunicipio = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbMunicipioNombre = New DevExpress.XtraReports.UI.XRLabel()
        Me.PieGrupoMunicipio = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine5 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTotalMunicipio = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleTotalMunicipio = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 52.50962!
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
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbObservaciones, Me.XrLabel14, Me.XrLabel15, Me.XrLabel16, Me.XrLabel17, Me.XrLabel18, Me.XrLabel19})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 37.85578!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'lbObservaciones
        '
        Me.lbObservaciones.Dpi = 254.0!
        Me.lbObservaciones.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Observaciones]")})
        Me.lbObservaciones.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Regular), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbObservaciones.LocationFloat = New DevExpress.Utils.PointFloat(249.9295!, 0.0!)
        Me.lbObservaciones.Name = "lbObservaciones"
        Me.lbObservaciones.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbObservaciones.SizeF = New System.Drawing.SizeF(656.6244!, 34.43624!)
        Me.lbObservaciones.StylePriority.UseFont = False
        Me.lbObservaciones.StylePriority.UseTextAlignment = False
        Me.lbObservaciones.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel14
        '
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NumDoc]")})
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Regular), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(906.5542!, 0.0!)
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(204.2317!, 34.43624!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel15
        '
        Me.XrLabel15.Dpi = 254.0!
        Me.XrLabel15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuota]")})
        Me.XrLabel15.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Regular), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(1110.786!, 0.0!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(101.192!, 34.43624!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.StylePriority.UseTextAlignment = False
        Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel16
        '
        Me.XrLabel16.Dpi = 254.0!
        Me.XrLabel16.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaDoc]")})
        Me.XrLabel16.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Regular), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(1211.978!, 0.0!)
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(200.6378!, 34.43624!)
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.StylePriority.UseTextAlignment = False
        Me.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel16.TextFormatString = "{0:dd/MM/yyyy}"
        '
        'XrLabel17
        '
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaVence]")})
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Regular), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1412.616!, 0.0!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(205.03!, 34.43624!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel17.TextFormatString = "{0:dd/MM/yyyy}"
        '
        'XrLabel18
        '
        Me.XrLabel18.Dpi = 254.0!
        Me.XrLabel18.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DiasMora]")})
        Me.XrLabel18.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Regular), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(1617.646!, 0.0!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(156.3176!, 34.43624!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.StylePriority.UseTextAlignment = False
        Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel19
        '
        Me.XrLabel19.Dpi = 254.0!
        Me.XrLabel19.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.XrLabel19.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, CType((DevExpress.Drawing.DXFontStyle.Regular), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(1773.964!, 0.0!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(239.0361!, 34.43624!)
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel19.TextFormatString = "{0:c0}"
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
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel29, Me.XrLine3, Me.XrLabel9, Me.XrLabel8, Me.XrLabel7, Me.XrLabel6, Me.XrLabel5, Me.XrLine2, Me.XrLabel4, Me.XrLabel10})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 43.96149!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrLabel29
        '
        Me.XrLabel29.Dpi = 254.0!
        Me.XrLabel29.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel29.LocationFloat = New DevExpress.Utils.PointFloat(1110.786!, 5.291687!)
        Me.XrLabel29.Name = "XrLabel29"
        Me.XrLabel29.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel29.SizeF = New System.Drawing.SizeF(101.192!, 31.96167!)
        Me.XrLabel29.StylePriority.UseFont = False
        Me.XrLabel29.StylePriority.UseTextAlignment = False
        Me.XrLabel29.Text = "Cuota"
        Me.XrLabel29.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 37.25336!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(2013.0!, 5.0!)
        '
        'XrLabel9
        '
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(1617.646!, 5.29172!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(156.3177!, 31.96167!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.Text = "Días"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel8
        '
        Me.XrLabel8.AutoWidth = True
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1412.616!, 5.291617!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(205.0299!, 31.96166!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Fecha Vence"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel7
        '
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(1211.978!, 5.291555!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(200.6378!, 31.96167!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Fecha"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel6
        '
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(906.5542!, 5.291666!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(204.2318!, 31.96167!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Documento"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(246.4584!, 5.291666!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(660.0958!, 31.96167!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Nombre de cuenta"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(2013.0!, 5.291555!)
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(1.458365!, 5.291612!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(245.0!, 31.96167!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Cuenta Contable"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel10
        '
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1773.964!, 5.291679!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(239.0361!, 31.96167!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = "Saldo"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine6, Me.XrLabel41, Me.lbTipoCPTotal})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 51.69581!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'XrLine6
        '
        Me.XrLine6.Dpi = 254.0!
        Me.XrLine6.LocationFloat = New DevExpress.Utils.PointFloat(1274.62!, 0.0!)
        Me.XrLine6.Name = "XrLine6"
        Me.XrLine6.SizeF = New System.Drawing.SizeF(738.3799!, 5.291666!)
        '
        'XrLabel41
        '
        Me.XrLabel41.Dpi = 254.0!
        Me.XrLabel41.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel41.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel41.LocationFloat = New DevExpress.Utils.PointFloat(1711.596!, 5.291741!)
        Me.XrLabel41.Name = "XrLabel41"
        Me.XrLabel41.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel41.SizeF = New System.Drawing.SizeF(301.4038!, 40.0!)
        Me.XrLabel41.StylePriority.UseFont = False
        Me.XrLabel41.StylePriority.UseTextAlignment = False
        XrSummary6.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel41.Summary = XrSummary6
        Me.XrLabel41.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel41.TextFormatString = "{0:n2}"
        '
        'lbTipoCPTotal
        '
        Me.lbTipoCPTotal.Dpi = 254.0!
        Me.lbTipoCPTotal.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTipoCPTotal.LocationFloat = New DevExpress.Utils.PointFloat(1265.902!, 5.29172!)
        Me.lbTipoCPTotal.Name = "lbTipoCPTotal"
        Me.lbTipoCPTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTipoCPTotal.SizeF = New System.Drawing.SizeF(445.6941!, 40.0!)
        Me.lbTipoCPTotal.StylePriority.UseFont = False
        Me.lbTipoCPTotal.StylePriority.UseTextAlignment = False
        Me.lbTipoCPTotal.Text = "Total Cuentas por Cobrar:"
        Me.lbTipoCPTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 113.5673!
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
        Me.GrupoTercero.HeightF = 55.26756!
        Me.GrupoTercero.Name = "GrupoTercero"
        '
        'lbDireccionTercero
        '
        Me.lbDireccionTercero.Dpi = 254.0!
        Me.lbDireccionTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[dir]")})
        Me.lbDireccionTercero.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, CType((DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbDireccionTercero.LocationFloat = New DevExpress.Utils.PointFloat(249.9295!, 39.99998!)
        Me.lbDireccionTercero.Name = "lbDireccionTercero"
        Me.lbDireccionTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbDireccionTercero.SizeF = New System.Drawing.SizeF(1693.295!, 15.0!)
        Me.lbDireccionTercero.StylePriority.UseFont = False
        Me.lbDireccionTercero.Text = "lbDireccionTercero"
        '
        'lbNombreTercero
        '
        Me.lbNombreTercero.Dpi = 254.0!
        Me.lbNombreTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreTer]")})
        Me.lbNombreTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, CType(((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreTercero.LocationFloat = New DevExpress.Utils.PointFloat(249.9295!, 0.0!)
        Me.lbNombreTercero.Name = "lbNombreTercero"
        Me.lbNombreTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreTercero.SizeF = New System.Drawing.SizeF(1693.295!, 40.0!)
        Me.lbNombreTercero.StylePriority.UseFont = False
        '
        'lbTercero
        '
        Me.lbTercero.Dpi = 254.0!
        Me.lbTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Tercero]")})
        Me.lbTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, CType(((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTercero.LocationFloat = New DevExpress.Utils.PointFloat(1.458359!, 0.0!)
        Me.lbTercero.Name = "lbTercero"
        Me.lbTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTercero.SizeF = New System.Drawing.SizeF(248.4711!, 40.0!)
        Me.lbTercero.StylePriority.UseFont = False
        Me.lbTercero.StylePriority.UseTextAlignment = False
        Me.lbTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbTercero.TextFormatString = "{0:#,#}"
        '
        'GrupoOficina
        '
        Me.GrupoOficina.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2, Me.lbSucursal})
        Me.GrupoOficina.Dpi = 254.0!
        Me.GrupoOficina.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Sucursal", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoOficina.HeightF = 34.43625!
        Me.GrupoOficina.Level = 1
        Me.GrupoOficina.Name = "GrupoOficina"
        Me.GrupoOficina.Visible = False
        '
        'XrLabel2
        '
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(24.99999!, 0.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(235.6826!, 34.43624!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Oficina :"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lbSucursal
        '
        Me.lbSucursal.Dpi = 254.0!
        Me.lbSucursal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Sucursal] + ' - ' + [NomSucursal]")})
        Me.lbSucursal.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbSucursal.LocationFloat = New DevExpress.Utils.PointFloat(260.6827!, 0.0!)
        Me.lbSucursal.Name = "lbSucursal"
        Me.lbSucursal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbSucursal.SizeF = New System.Drawing.SizeF(1693.296!, 34.43625!)
        Me.lbSucursal.StylePriority.UseFont = False
        Me.lbSucursal.Text = "lbSucursal"
        '
        'PieGrupoTercero
        '
        Me.PieGrupoTercero.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.lbTotalCuenta, Me.XrLabel20})
        Me.PieGrupoTercero.Dpi = 254.0!
        Me.PieGrupoTercero.HeightF = 47.62486!
        Me.PieGrupoTercero.Name = "PieGrupoTercero"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(1271.578!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(741.4222!, 5.291666!)
        '
        'lbTotalCuenta
        '
        Me.lbTotalCuenta.Dpi = 254.0!
        Me.lbTotalCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.lbTotalCuenta.LocationFloat = New DevExpress.Utils.PointFloat(1274.62!, 5.291667!)
        Me.lbTotalCuenta.Name = "lbTotalCuenta"
        Me.lbTotalCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalCuenta.SizeF = New System.Drawing.SizeF(436.9761!, 40.0!)
        Me.lbTotalCuenta.StylePriority.UseFont = False
        Me.lbTotalCuenta.StylePriority.UseTextAlignment = False
        Me.lbTotalCuenta.Text = "Total Deudor:"
        Me.lbTotalCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel20
        '
        Me.XrLabel20.Dpi = 254.0!
        Me.XrLabel20.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel20.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, CType((DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic), DevExpress.Drawing.DXFontStyle))
        Me.XrLabel20.LocationFloat = New DevExpress.Utils.PointFloat(1711.596!, 5.291505!)
        Me.XrLabel20.Name = "XrLabel20"
        Me.XrLabel20.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel20.SizeF = New System.Drawing.SizeF(301.4043!, 40.0!)
        Me.XrLabel20.StylePriority.UseFont = False
        Me.XrLabel20.StylePriority.UseTextAlignment = False
        XrSummary7.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel20.Summary = XrSummary7
        Me.XrLabel20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel20.TextFormatString = "{0:n2}"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ElreNor.SaldosDetalles)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'GrupoMunicipio
        '
        Me.GrupoMunicipio.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbMunicipio, Me.lbMunicipioNombre})
        Me.GrupoMunicipio.Dpi = 254.0!
        Me.GrupoMunicipio.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("MunicipioNombre", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoMunicipio.HeightF = 40.0!
        Me.GrupoMunicipio.Level = 2
        Me.GrupoMunicipio.Name = "GrupoMunicipio"
        '
        'lbMunicipio
        '
        Me.lbMunicipio.Dpi = 254.0!
        Me.lbMunicipio.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbMunicipio.LocationFloat = New DevExpress.Utils.PointFloat(12.21152!, 0.0!)
        Me.lbMunicipio.Name = "lbMunicipio"
        Me.lbMunicipio.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbMunicipio.SizeF = New System.Drawing.SizeF(237.7179!, 40.0!)
        Me.lbMunicipio.StylePriority.UseFont = False
        Me.lbMunicipio.StylePriority.UseTextAlignment = False
        Me.lbMunicipio.Text = "MUNICIPIO:"
        Me.lbMunicipio.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbMunicipioNombre
        '
        Me.lbMunicipioNombre.Dpi = 254.0!
        Me.lbMunicipioNombre.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[MunicipioNombre]")})
        Me.lbMunicipioNombre.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle), DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbMunicipioNombre.LocationFloat = New DevExpress.Utils.PointFloat(249.9295!, 0.0!)
        Me.lbMunicipioNombre.Name = "lbMunicipioNombre"
        Me.lbMunicipioNombre.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbMunicipioNombre.SizeF = New System.Drawing.SizeF(1524.034!, 40.0!)
        Me.lbMunicipioNombre.StylePriority.UseFont = False
        '
        'PieGrupoMunicipio
        '
        Me.PieGrupoMunicipio.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine5, Me.lbTotalMunicipio, Me.lbTitleTotalMunicipio})
        Me.PieGrupoMunicipio.Dpi = 254.0!
        Me.PieGrupoMunicipio.HeightF = 45.29167!
        Me.PieGrupoMunicipio.Level = 2
        Me.PieGrupoMunicipio.Name = "PieGrupoMunicipio"
        '
        'XrLine5
        '
        Me.XrLine5.Dpi = 254.0!
        Me.XrLine5.LocationFloat = New DevExpress.Utils.PointFloat(1271.578!, 0.0!)
        Me.XrLine5.Name = "XrLine5"
        Me.XrLine5.SizeF = New System.Drawing.SizeF(741.4224!, 5.291666!)
        '
        'lbTotalMunicipio
        '
        Me.lbTotalMunicipio.Dpi = 254.0!
        Me.lbTotalMunicipio.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.lbTotalMunicipio.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle))
        Me.lbTotalMunicipio.LocationFloat = New DevExpress.Utils.PointFloat(1711.596!, 5.291667!)
        Me.lbTotalMunicipio.Name = "lbTotalMunicipio"
        Me.lbTotalMunicipio.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalMunicipio.SizeF = New System.Drawing.SizeF(301.4041!, 40.0!)
        Me.lbTotalMunicipio.StylePriority.UseFont = False
        Me.lbTotalMunicipio.StylePriority.UseTextAlignment = False
        XrSummary8.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbTotalMunicipio.Summary = XrSummary8
        Me.lbTotalMunicipio.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbTotalMunicipio.TextFormatString = "{0:n2}"
        '
        'lbTitleTotalMunicipio
        '
        Me.lbTitleTotalMunicipio.Dpi = 254.0!
        Me.lbTitleTotalMunicipio.Font = New DevExpress.Drawing.DXFont("Arial", 8.5!, CType((DevExpress.Drawing.DXFontStyle.Bold), DevExpress.Drawing.DXFontStyle))
        Me.lbTitleTotalMunicipio.LocationFloat = New DevExpress.Utils.PointFloat(1271.579!, 5.291667!)
        Me.lbTitleTotalMunicipio.Name = "lbTitleTotalMunicipio"
        Me.lbTitleTotalMunicipio.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleTotalMunicipio.SizeF = New System.Drawing.SizeF(440.0172!, 40.0!)
        Me.lbTitleTotalMunicipio.StylePriority.UseFont = False
        Me.lbTitleTotalMunicipio.StylePriority.UseTextAlignment = False
        Me.lbTitleTotalMunicipio.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'rptCarteraMunicipio
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.PageFooter, Me.GrupoTercero, Me.GrupoOficina, Me.PieGrupoTercero, Me.GrupoMunicipio, Me.PieGrupoMunicipio})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(61.0!, 81.0!, 53.0!, 43.0!)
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
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents XrLabel29 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoTercero As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GrupoOficina As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents PieGrupoTercero As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents lbObservaciones As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel41 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTipoCPTotal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine6 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents GrupoMunicipio As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents lbMunicipio As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbMunicipioNombre As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbDireccionTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSucursal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTotalCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PieGrupoMunicipio As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents XrLine5 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTotalMunicipio As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleTotalMunicipio As DevExpress.XtraReports.UI.XRLabel

End Class
