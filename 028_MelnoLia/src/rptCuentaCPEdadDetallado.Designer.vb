<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Class rptCuentaCPEdadDetallado
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose method to clean up the component list.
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
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary6 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary7 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary8 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary9 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary10 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary11 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary12 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary13 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary14 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary15 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary16 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary17 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary18 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary19 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary20 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary21 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary22 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary23 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary24 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lbValorRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbObservaciones = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTitleRango4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleFechaDoc = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTitleDetalles = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine6 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTotalCuentasRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalCuentas = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel35 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel37 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel38 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel39 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrupoTercero = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbTitleTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbSubtotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbSumaRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalAlDia = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel28 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel30 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel31 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrupoOficina = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.GrupoCuenta = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbTitleCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter3 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine4 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTotalCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalCuentaRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 48.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 48.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbValorRango7, Me.lbValorRango6, Me.lbValorRango5, Me.lbValorRango4, Me.lbValorRango1, Me.lbValorRango2, Me.lbValorRango3, Me.XrLabel6, Me.XrLabel4, Me.XrLabel3, Me.lbObservaciones})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 49.76875!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'lbValorRango7
        '
        Me.lbValorRango7.Dpi = 254.0!
        Me.lbValorRango7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango7]" & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10))})
        Me.lbValorRango7.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango7.LocationFloat = New DevExpress.Utils.PointFloat(2415.0!, 3.672314!)
        Me.lbValorRango7.Name = "lbValorRango7"
        Me.lbValorRango7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango7.SizeF = New System.Drawing.SizeF(209.9746!, 34.43624!)
        Me.lbValorRango7.StylePriority.UseFont = False
        Me.lbValorRango7.StylePriority.UseTextAlignment = False
        Me.lbValorRango7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango7.TextFormatString = "{0:c0}"
        '
        'lbValorRango6
        '
        Me.lbValorRango6.Dpi = 254.0!
        Me.lbValorRango6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango6]")})
        Me.lbValorRango6.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango6.LocationFloat = New DevExpress.Utils.PointFloat(2200.0!, 3.672314!)
        Me.lbValorRango6.Name = "lbValorRango6"
        Me.lbValorRango6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango6.SizeF = New System.Drawing.SizeF(215.0002!, 34.43624!)
        Me.lbValorRango6.StylePriority.UseFont = False
        Me.lbValorRango6.StylePriority.UseTextAlignment = False
        Me.lbValorRango6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango6.TextFormatString = "{0:c0}"
        '
        'lbValorRango5
        '
        Me.lbValorRango5.Dpi = 254.0!
        Me.lbValorRango5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango5]")})
        Me.lbValorRango5.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango5.LocationFloat = New DevExpress.Utils.PointFloat(1985.0!, 3.672314!)
        Me.lbValorRango5.Name = "lbValorRango5"
        Me.lbValorRango5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango5.SizeF = New System.Drawing.SizeF(214.9999!, 34.43624!)
        Me.lbValorRango5.StylePriority.UseFont = False
        Me.lbValorRango5.StylePriority.UseTextAlignment = False
        Me.lbValorRango5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango5.TextFormatString = "{0:c0}"
        '
        'lbValorRango4
        '
        Me.lbValorRango4.Dpi = 254.0!
        Me.lbValorRango4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango4]")})
        Me.lbValorRango4.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango4.LocationFloat = New DevExpress.Utils.PointFloat(1770.0!, 3.672314!)
        Me.lbValorRango4.Name = "lbValorRango4"
        Me.lbValorRango4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango4.SizeF = New System.Drawing.SizeF(214.9998!, 34.43624!)
        Me.lbValorRango4.StylePriority.UseFont = False
        Me.lbValorRango4.StylePriority.UseTextAlignment = False
        Me.lbValorRango4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango4.TextFormatString = "{0:c0}"
        '
        'lbValorRango1
        '
        Me.lbValorRango1.Dpi = 254.0!
        Me.lbValorRango1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango1]")})
        Me.lbValorRango1.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango1.LocationFloat = New DevExpress.Utils.PointFloat(1125.001!, 3.672315!)
        Me.lbValorRango1.Name = "lbValorRango1"
        Me.lbValorRango1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango1.SizeF = New System.Drawing.SizeF(214.9995!, 34.43624!)
        Me.lbValorRango1.StylePriority.UseFont = False
        Me.lbValorRango1.StylePriority.UseTextAlignment = False
        Me.lbValorRango1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango1.TextFormatString = "{0:c0}"
        '
        'lbValorRango2
        '
        Me.lbValorRango2.Dpi = 254.0!
        Me.lbValorRango2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango2]")})
        Me.lbValorRango2.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango2.LocationFloat = New DevExpress.Utils.PointFloat(1340.0!, 3.672314!)
        Me.lbValorRango2.Name = "lbValorRango2"
        Me.lbValorRango2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango2.SizeF = New System.Drawing.SizeF(215.0!, 34.43624!)
        Me.lbValorRango2.StylePriority.UseFont = False
        Me.lbValorRango2.StylePriority.UseTextAlignment = False
        Me.lbValorRango2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango2.TextFormatString = "{0:c0}"
        '
        'lbValorRango3
        '
        Me.lbValorRango3.Dpi = 254.0!
        Me.lbValorRango3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango3]")})
        Me.lbValorRango3.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango3.LocationFloat = New DevExpress.Utils.PointFloat(1555.0!, 3.672314!)
        Me.lbValorRango3.Name = "lbValorRango3"
        Me.lbValorRango3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango3.SizeF = New System.Drawing.SizeF(215.0001!, 34.43624!)
        Me.lbValorRango3.StylePriority.UseFont = False
        Me.lbValorRango3.StylePriority.UseTextAlignment = False
        Me.lbValorRango3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango3.TextFormatString = "{0:c0}"
        '
        'XrLabel6
        '
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaVence]")})
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(913.173!, 3.672315!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(211.8273!, 34.43625!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel6.TextFormatString = "{0:d/MM/yyyy}"
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaDoc]")})
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(700.1569!, 3.672315!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(213.0161!, 34.43625!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel4.TextFormatString = "{0:d/MM/yyyy}"
        '
        'XrLabel3
        '
        Me.XrLabel3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel3.AutoWidth = True
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NumDoc]")})
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(465.2819!, 3.672386!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(234.875!, 34.44!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbObservaciones
        '
        Me.lbObservaciones.Dpi = 254.0!
        Me.lbObservaciones.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Observaciones]")})
        Me.lbObservaciones.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbObservaciones.LocationFloat = New DevExpress.Utils.PointFloat(1.763928!, 3.672315!)
        Me.lbObservaciones.Name = "lbObservaciones"
        Me.lbObservaciones.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbObservaciones.SizeF = New System.Drawing.SizeF(463.518!, 34.43625!)
        Me.lbObservaciones.StylePriority.UseFont = False
        Me.lbObservaciones.StylePriority.UseTextAlignment = False
        Me.lbObservaciones.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.lbObservaciones.Visible = False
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
        Me.subHeader.SizeF = New System.Drawing.SizeF(2630.0!, 254.0!)
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.lbTitleRango1, Me.XrLine3, Me.lbTitleRango4, Me.lbTitleRango3, Me.lbTitleRango2, Me.lbTitleFechaDoc, Me.XrLabel5, Me.XrLine2, Me.lbTitleDetalles, Me.lbTitleRango5, Me.lbTitleRango6, Me.lbTitleRango7})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 45.11105!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(913.173!, 5.644417!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(211.827!, 31.96!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Fecha Vence"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbTitleRango1
        '
        Me.lbTitleRango1.Dpi = 254.0!
        Me.lbTitleRango1.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleRango1.LocationFloat = New DevExpress.Utils.PointFloat(1125.0!, 5.646147!)
        Me.lbTitleRango1.Name = "lbTitleRango1"
        Me.lbTitleRango1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleRango1.SizeF = New System.Drawing.SizeF(215.0!, 31.96!)
        Me.lbTitleRango1.StylePriority.UseFont = False
        Me.lbTitleRango1.StylePriority.UseTextAlignment = False
        Me.lbTitleRango1.Text = "Al Día"
        Me.lbTitleRango1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 37.60613!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(2630.0!, 5.644394!)
        '
        'lbTitleRango4
        '
        Me.lbTitleRango4.Dpi = 254.0!
        Me.lbTitleRango4.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleRango4.LocationFloat = New DevExpress.Utils.PointFloat(1770.0!, 5.644444!)
        Me.lbTitleRango4.Name = "lbTitleRango4"
        Me.lbTitleRango4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleRango4.SizeF = New System.Drawing.SizeF(215.0!, 31.96!)
        Me.lbTitleRango4.StylePriority.UseFont = False
        Me.lbTitleRango4.StylePriority.UseTextAlignment = False
        Me.lbTitleRango4.Text = "de 61 a 90"
        Me.lbTitleRango4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbTitleRango3
        '
        Me.lbTitleRango3.Dpi = 254.0!
        Me.lbTitleRango3.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleRango3.LocationFloat = New DevExpress.Utils.PointFloat(1555.0!, 5.644444!)
        Me.lbTitleRango3.Name = "lbTitleRango3"
        Me.lbTitleRango3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleRango3.SizeF = New System.Drawing.SizeF(215.0!, 31.96!)
        Me.lbTitleRango3.StylePriority.UseFont = False
        Me.lbTitleRango3.StylePriority.UseTextAlignment = False
        Me.lbTitleRango3.Text = "de 31 a 60"
        Me.lbTitleRango3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbTitleRango2
        '
        Me.lbTitleRango2.Dpi = 254.0!
        Me.lbTitleRango2.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleRango2.LocationFloat = New DevExpress.Utils.PointFloat(1340.0!, 5.644444!)
        Me.lbTitleRango2.Name = "lbTitleRango2"
        Me.lbTitleRango2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleRango2.SizeF = New System.Drawing.SizeF(215.0!, 31.96!)
        Me.lbTitleRango2.StylePriority.UseFont = False
        Me.lbTitleRango2.StylePriority.UseTextAlignment = False
        Me.lbTitleRango2.Text = "De 1 a 30"
        Me.lbTitleRango2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbTitleFechaDoc
        '
        Me.lbTitleFechaDoc.Dpi = 254.0!
        Me.lbTitleFechaDoc.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleFechaDoc.LocationFloat = New DevExpress.Utils.PointFloat(700.1569!, 5.644476!)
        Me.lbTitleFechaDoc.Name = "lbTitleFechaDoc"
        Me.lbTitleFechaDoc.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleFechaDoc.SizeF = New System.Drawing.SizeF(213.0161!, 31.96!)
        Me.lbTitleFechaDoc.StylePriority.UseFont = False
        Me.lbTitleFechaDoc.StylePriority.UseTextAlignment = False
        Me.lbTitleFechaDoc.Text = "Fecha Doc"
        Me.lbTitleFechaDoc.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(465.2819!, 5.644412!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(234.875!, 31.96!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "# Documento"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(2630.0!, 5.644438!)
        '
        'lbTitleDetalles
        '
        Me.lbTitleDetalles.Dpi = 254.0!
        Me.lbTitleDetalles.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleDetalles.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 5.644417!)
        Me.lbTitleDetalles.Name = "lbTitleDetalles"
        Me.lbTitleDetalles.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleDetalles.SizeF = New System.Drawing.SizeF(465.2819!, 31.96167!)
        Me.lbTitleDetalles.StylePriority.UseFont = False
        Me.lbTitleDetalles.StylePriority.UseTextAlignment = False
        Me.lbTitleDetalles.Text = "Detalles"
        Me.lbTitleDetalles.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbTitleRango5
        '
        Me.lbTitleRango5.Dpi = 254.0!
        Me.lbTitleRango5.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleRango5.LocationFloat = New DevExpress.Utils.PointFloat(1985.0!, 5.644457!)
        Me.lbTitleRango5.Name = "lbTitleRango5"
        Me.lbTitleRango5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleRango5.SizeF = New System.Drawing.SizeF(215.0!, 31.96!)
        Me.lbTitleRango5.StylePriority.UseFont = False
        Me.lbTitleRango5.StylePriority.UseTextAlignment = False
        Me.lbTitleRango5.Text = "de 91 a 180"
        Me.lbTitleRango5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbTitleRango6
        '
        Me.lbTitleRango6.Dpi = 254.0!
        Me.lbTitleRango6.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleRango6.LocationFloat = New DevExpress.Utils.PointFloat(2200.0!, 5.644457!)
        Me.lbTitleRango6.Name = "lbTitleRango6"
        Me.lbTitleRango6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleRango6.SizeF = New System.Drawing.SizeF(215.0!, 31.96!)
        Me.lbTitleRango6.StylePriority.UseFont = False
        Me.lbTitleRango6.StylePriority.UseTextAlignment = False
        Me.lbTitleRango6.Text = "de 181 a 360"
        Me.lbTitleRango6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbTitleRango7
        '
        Me.lbTitleRango7.Dpi = 254.0!
        Me.lbTitleRango7.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleRango7.LocationFloat = New DevExpress.Utils.PointFloat(2415.0!, 5.644457!)
        Me.lbTitleRango7.Name = "lbTitleRango7"
        Me.lbTitleRango7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleRango7.SizeF = New System.Drawing.SizeF(215.0!, 31.96!)
        Me.lbTitleRango7.StylePriority.UseFont = False
        Me.lbTitleRango7.StylePriority.UseTextAlignment = False
        Me.lbTitleRango7.Text = "> 360"
        Me.lbTitleRango7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 105.9888!
        Me.PageFooter.Name = "PageFooter"
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New MelnoLia.rptBase()
        Me.subFooter.SizeF = New System.Drawing.SizeF(2630.0!, 105.9888!)
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine6, Me.lbTotalCuentasRango7, Me.lbTotalCuentas, Me.XrLabel33, Me.XrLabel34, Me.XrLabel35, Me.XrLabel36, Me.XrLabel37, Me.XrLabel38, Me.XrLabel39})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 62.61795!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'XrLine6
        '
        Me.XrLine6.Dpi = 254.0!
        Me.XrLine6.LocationFloat = New DevExpress.Utils.PointFloat(844.4751!, 0.0!)
        Me.XrLine6.Name = "XrLine6"
        Me.XrLine6.SizeF = New System.Drawing.SizeF(1780.499!, 5.291667!)
        '
        'lbTotalCuentasRango7
        '
        Me.lbTotalCuentasRango7.AutoWidth = True
        Me.lbTotalCuentasRango7.Dpi = 254.0!
        Me.lbTotalCuentasRango7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango7])")})
        Me.lbTotalCuentasRango7.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalCuentasRango7.LocationFloat = New DevExpress.Utils.PointFloat(2415.0!, 5.291586!)
        Me.lbTotalCuentasRango7.Name = "lbTotalCuentasRango7"
        Me.lbTotalCuentasRango7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalCuentasRango7.SizeF = New System.Drawing.SizeF(209.9744!, 44.28455!)
        Me.lbTotalCuentasRango7.StylePriority.UseFont = False
        Me.lbTotalCuentasRango7.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lbTotalCuentasRango7.Summary = XrSummary1
        Me.lbTotalCuentasRango7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbTotalCuentasRango7.TextFormatString = "{0:c0}"
        '
        'lbTotalCuentas
        '
        Me.lbTotalCuentas.Dpi = 254.0!
        Me.lbTotalCuentas.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalCuentas.LocationFloat = New DevExpress.Utils.PointFloat(398.7814!, 5.291687!)
        Me.lbTotalCuentas.Name = "lbTotalCuentas"
        Me.lbTotalCuentas.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalCuentas.SizeF = New System.Drawing.SizeF(414.2744!, 44.28455!)
        Me.lbTotalCuentas.StylePriority.UseFont = False
        Me.lbTotalCuentas.StylePriority.UseTextAlignment = False
        Me.lbTotalCuentas.Text = "Total Cuentas por Cobrar:"
        Me.lbTotalCuentas.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel33
        '
        Me.XrLabel33.AutoWidth = True
        Me.XrLabel33.Dpi = 254.0!
        Me.XrLabel33.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango6])")})
        Me.XrLabel33.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(2200.0!, 5.291586!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(215.0002!, 44.28455!)
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel33.Summary = XrSummary2
        Me.XrLabel33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel33.TextFormatString = "{0:c0}"
        '
        'XrLabel34
        '
        Me.XrLabel34.Dpi = 254.0!
        Me.XrLabel34.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango5])")})
        Me.XrLabel34.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(1985.0!, 5.291586!)
        Me.XrLabel34.Name = "XrLabel34"
        Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel34.SizeF = New System.Drawing.SizeF(214.9999!, 44.28455!)
        Me.XrLabel34.StylePriority.UseFont = False
        Me.XrLabel34.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel34.Summary = XrSummary3
        Me.XrLabel34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel34.TextFormatString = "{0:c0}"
        '
        'XrLabel35
        '
        Me.XrLabel35.AutoWidth = True
        Me.XrLabel35.Dpi = 254.0!
        Me.XrLabel35.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango3])")})
        Me.XrLabel35.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel35.LocationFloat = New DevExpress.Utils.PointFloat(1555.001!, 5.291586!)
        Me.XrLabel35.Name = "XrLabel35"
        Me.XrLabel35.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel35.SizeF = New System.Drawing.SizeF(214.9995!, 44.28455!)
        Me.XrLabel35.StylePriority.UseFont = False
        Me.XrLabel35.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel35.Summary = XrSummary4
        Me.XrLabel35.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel35.TextFormatString = "{0:c0}"
        '
        'XrLabel36
        '
        Me.XrLabel36.AutoWidth = True
        Me.XrLabel36.Dpi = 254.0!
        Me.XrLabel36.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango2])")})
        Me.XrLabel36.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(1340.0!, 5.291586!)
        Me.XrLabel36.Name = "XrLabel36"
        Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel36.SizeF = New System.Drawing.SizeF(215.0!, 44.28455!)
        Me.XrLabel36.StylePriority.UseFont = False
        Me.XrLabel36.StylePriority.UseTextAlignment = False
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel36.Summary = XrSummary5
        Me.XrLabel36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel36.TextFormatString = "{0:c0}"
        '
        'XrLabel37
        '
        Me.XrLabel37.AutoWidth = True
        Me.XrLabel37.Dpi = 254.0!
        Me.XrLabel37.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango1])")})
        Me.XrLabel37.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel37.LocationFloat = New DevExpress.Utils.PointFloat(1125.703!, 5.291586!)
        Me.XrLabel37.Name = "XrLabel37"
        Me.XrLabel37.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel37.SizeF = New System.Drawing.SizeF(214.2974!, 44.28455!)
        Me.XrLabel37.StylePriority.UseFont = False
        Me.XrLabel37.StylePriority.UseTextAlignment = False
        XrSummary6.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel37.Summary = XrSummary6
        Me.XrLabel37.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel37.TextFormatString = "{0:c0}"
        '
        'XrLabel38
        '
        Me.XrLabel38.Dpi = 254.0!
        Me.XrLabel38.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel38.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel38.LocationFloat = New DevExpress.Utils.PointFloat(813.0557!, 5.29159!)
        Me.XrLabel38.Name = "XrLabel38"
        Me.XrLabel38.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel38.SizeF = New System.Drawing.SizeF(312.6473!, 44.28455!)
        Me.XrLabel38.StylePriority.UseFont = False
        Me.XrLabel38.StylePriority.UseTextAlignment = False
        XrSummary7.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel38.Summary = XrSummary7
        Me.XrLabel38.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel38.TextFormatString = "{0:c0}"
        '
        'XrLabel39
        '
        Me.XrLabel39.Dpi = 254.0!
        Me.XrLabel39.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango4])")})
        Me.XrLabel39.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel39.LocationFloat = New DevExpress.Utils.PointFloat(1770.0!, 5.291586!)
        Me.XrLabel39.Name = "XrLabel39"
        Me.XrLabel39.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel39.SizeF = New System.Drawing.SizeF(215.0!, 44.28455!)
        Me.XrLabel39.StylePriority.UseFont = False
        Me.XrLabel39.StylePriority.UseTextAlignment = False
        XrSummary8.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel39.Summary = XrSummary8
        Me.XrLabel39.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel39.TextFormatString = "{0:c0}"
        '
        'GrupoTercero
        '
        Me.GrupoTercero.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTitleTercero, Me.lbNombreTercero, Me.lbValorTercero})
        Me.GrupoTercero.Dpi = 254.0!
        Me.GrupoTercero.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Tercero", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoTercero.HeightF = 34.43624!
        Me.GrupoTercero.Name = "GrupoTercero"
        '
        'lbTitleTercero
        '
        Me.lbTitleTercero.Dpi = 254.0!
        Me.lbTitleTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleTercero.LocationFloat = New DevExpress.Utils.PointFloat(76.80951!, 0.0!)
        Me.lbTitleTercero.Name = "lbTitleTercero"
        Me.lbTitleTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleTercero.SizeF = New System.Drawing.SizeF(167.2261!, 34.43624!)
        Me.lbTitleTercero.StylePriority.UseFont = False
        Me.lbTitleTercero.StylePriority.UseTextAlignment = False
        Me.lbTitleTercero.Text = "Deudor:"
        Me.lbTitleTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbNombreTercero
        '
        Me.lbNombreTercero.Dpi = 254.0!
        Me.lbNombreTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreTer]")})
        Me.lbNombreTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Italic, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreTercero.LocationFloat = New DevExpress.Utils.PointFloat(508.6535!, 0.0!)
        Me.lbNombreTercero.Name = "lbNombreTercero"
        Me.lbNombreTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreTercero.SizeF = New System.Drawing.SizeF(2031.862!, 34.43624!)
        Me.lbNombreTercero.StylePriority.UseFont = False
        Me.lbNombreTercero.StylePriority.UseTextAlignment = False
        Me.lbNombreTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbValorTercero
        '
        Me.lbValorTercero.Dpi = 254.0!
        Me.lbValorTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Tercero]")})
        Me.lbValorTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Italic, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorTercero.LocationFloat = New DevExpress.Utils.PointFloat(244.0356!, 0.0!)
        Me.lbValorTercero.Name = "lbValorTercero"
        Me.lbValorTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorTercero.SizeF = New System.Drawing.SizeF(264.6179!, 34.43624!)
        Me.lbValorTercero.StylePriority.UseFont = False
        Me.lbValorTercero.StylePriority.UseTextAlignment = False
        Me.lbValorTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.lbValorTercero.TextFormatString = "{0:#,#}"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.lbSubtotal, Me.lbSumaRango7, Me.XrLabel25, Me.lbTotalAlDia, Me.XrLabel27, Me.XrLabel28, Me.XrLabel30, Me.XrLabel31, Me.XrLabel32})
        Me.GroupFooter1.Dpi = 254.0!
        Me.GroupFooter1.HeightF = 47.02579!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(842.7111!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1782.263!, 5.291667!)
        '
        'lbSubtotal
        '
        Me.lbSubtotal.Dpi = 254.0!
        Me.lbSubtotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbSubtotal.LocationFloat = New DevExpress.Utils.PointFloat(398.7814!, 5.291687!)
        Me.lbSubtotal.Name = "lbSubtotal"
        Me.lbSubtotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbSubtotal.SizeF = New System.Drawing.SizeF(414.2744!, 33.42001!)
        Me.lbSubtotal.StylePriority.UseFont = False
        Me.lbSubtotal.StylePriority.UseTextAlignment = False
        Me.lbSubtotal.Text = "SubTotal:"
        Me.lbSubtotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lbSumaRango7
        '
        Me.lbSumaRango7.AutoWidth = True
        Me.lbSumaRango7.Dpi = 254.0!
        Me.lbSumaRango7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango7])")})
        Me.lbSumaRango7.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbSumaRango7.LocationFloat = New DevExpress.Utils.PointFloat(2415.0!, 5.291687!)
        Me.lbSumaRango7.Name = "lbSumaRango7"
        Me.lbSumaRango7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbSumaRango7.SizeF = New System.Drawing.SizeF(209.9744!, 33.42001!)
        Me.lbSumaRango7.StylePriority.UseFont = False
        Me.lbSumaRango7.StylePriority.UseTextAlignment = False
        XrSummary9.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbSumaRango7.Summary = XrSummary9
        Me.lbSumaRango7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbSumaRango7.TextFormatString = "{0:c0}"
        '
        'XrLabel25
        '
        Me.XrLabel25.Dpi = 254.0!
        Me.XrLabel25.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel25.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel25.LocationFloat = New DevExpress.Utils.PointFloat(813.0559!, 5.291704!)
        Me.XrLabel25.Name = "XrLabel25"
        Me.XrLabel25.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel25.SizeF = New System.Drawing.SizeF(312.6471!, 33.42001!)
        Me.XrLabel25.StylePriority.UseFont = False
        Me.XrLabel25.StylePriority.UseTextAlignment = False
        XrSummary10.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel25.Summary = XrSummary10
        Me.XrLabel25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel25.TextFormatString = "{0:c0}"
        '
        'lbTotalAlDia
        '
        Me.lbTotalAlDia.AutoWidth = True
        Me.lbTotalAlDia.Dpi = 254.0!
        Me.lbTotalAlDia.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango1])")})
        Me.lbTotalAlDia.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbTotalAlDia.LocationFloat = New DevExpress.Utils.PointFloat(1125.703!, 5.291687!)
        Me.lbTotalAlDia.Name = "lbTotalAlDia"
        Me.lbTotalAlDia.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalAlDia.SizeF = New System.Drawing.SizeF(214.2974!, 33.42001!)
        Me.lbTotalAlDia.StylePriority.UseFont = False
        Me.lbTotalAlDia.StylePriority.UseTextAlignment = False
        XrSummary11.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbTotalAlDia.Summary = XrSummary11
        Me.lbTotalAlDia.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbTotalAlDia.TextFormatString = "{0:c0}"
        '
        'XrLabel27
        '
        Me.XrLabel27.AutoWidth = True
        Me.XrLabel27.Dpi = 254.0!
        Me.XrLabel27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango2])")})
        Me.XrLabel27.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(1340.0!, 5.291687!)
        Me.XrLabel27.Name = "XrLabel27"
        Me.XrLabel27.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel27.SizeF = New System.Drawing.SizeF(215.0!, 33.42001!)
        Me.XrLabel27.StylePriority.UseFont = False
        Me.XrLabel27.StylePriority.UseTextAlignment = False
        XrSummary12.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel27.Summary = XrSummary12
        Me.XrLabel27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel27.TextFormatString = "{0:c0}"
        '
        'XrLabel28
        '
        Me.XrLabel28.AutoWidth = True
        Me.XrLabel28.Dpi = 254.0!
        Me.XrLabel28.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango3])")})
        Me.XrLabel28.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel28.LocationFloat = New DevExpress.Utils.PointFloat(1555.0!, 5.291687!)
        Me.XrLabel28.Name = "XrLabel28"
        Me.XrLabel28.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel28.SizeF = New System.Drawing.SizeF(215.0001!, 33.42001!)
        Me.XrLabel28.StylePriority.UseFont = False
        Me.XrLabel28.StylePriority.UseTextAlignment = False
        XrSummary13.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel28.Summary = XrSummary13
        Me.XrLabel28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel28.TextFormatString = "{0:c0}"
        '
        'XrLabel30
        '
        Me.XrLabel30.Dpi = 254.0!
        Me.XrLabel30.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango4])")})
        Me.XrLabel30.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel30.LocationFloat = New DevExpress.Utils.PointFloat(1770.0!, 5.291737!)
        Me.XrLabel30.Name = "XrLabel30"
        Me.XrLabel30.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel30.SizeF = New System.Drawing.SizeF(214.9998!, 33.42001!)
        Me.XrLabel30.StylePriority.UseFont = False
        Me.XrLabel30.StylePriority.UseTextAlignment = False
        XrSummary14.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel30.Summary = XrSummary14
        Me.XrLabel30.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel30.TextFormatString = "{0:c0}"
        '
        'XrLabel31
        '
        Me.XrLabel31.Dpi = 254.0!
        Me.XrLabel31.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango5])")})
        Me.XrLabel31.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel31.LocationFloat = New DevExpress.Utils.PointFloat(1985.0!, 5.291838!)
        Me.XrLabel31.Name = "XrLabel31"
        Me.XrLabel31.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel31.SizeF = New System.Drawing.SizeF(214.9999!, 33.42001!)
        Me.XrLabel31.StylePriority.UseFont = False
        Me.XrLabel31.StylePriority.UseTextAlignment = False
        XrSummary15.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel31.Summary = XrSummary15
        Me.XrLabel31.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel31.TextFormatString = "{0:c0}"
        '
        'XrLabel32
        '
        Me.XrLabel32.AutoWidth = True
        Me.XrLabel32.Dpi = 254.0!
        Me.XrLabel32.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango6])")})
        Me.XrLabel32.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel32.LocationFloat = New DevExpress.Utils.PointFloat(2200.0!, 5.291737!)
        Me.XrLabel32.Name = "XrLabel32"
        Me.XrLabel32.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel32.SizeF = New System.Drawing.SizeF(215.0002!, 33.42001!)
        Me.XrLabel32.StylePriority.UseFont = False
        Me.XrLabel32.StylePriority.UseTextAlignment = False
        XrSummary16.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel32.Summary = XrSummary16
        Me.XrLabel32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel32.TextFormatString = "{0:c0}"
        '
        'GrupoOficina
        '
        Me.GrupoOficina.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2, Me.XrLabel14})
        Me.GrupoOficina.Dpi = 254.0!
        Me.GrupoOficina.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Sucursal", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoOficina.HeightF = 34.43624!
        Me.GrupoOficina.Level = 1
        Me.GrupoOficina.Name = "GrupoOficina"
        Me.GrupoOficina.Visible = False
        '
        'XrLabel2
        '
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(65.02765!, 0.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(177.6834!, 34.43624!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Oficina :"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel14
        '
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Sucursal] + ' - ' + [NomSucursal]")})
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(242.7111!, 0.0!)
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(2361.289!, 34.43624!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ElreNor.SaldosDetalles)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'GrupoCuenta
        '
        Me.GrupoCuenta.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTitleCuenta, Me.lbValorCuenta, Me.lbNombreCuenta})
        Me.GrupoCuenta.Dpi = 254.0!
        Me.GrupoCuenta.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Cuenta", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoCuenta.HeightF = 35.40089!
        Me.GrupoCuenta.Level = 2
        Me.GrupoCuenta.Name = "GrupoCuenta"
        '
        'lbTitleCuenta
        '
        Me.lbTitleCuenta.Dpi = 254.0!
        Me.lbTitleCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleCuenta.LocationFloat = New DevExpress.Utils.PointFloat(5.405003!, 0.0!)
        Me.lbTitleCuenta.Name = "lbTitleCuenta"
        Me.lbTitleCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleCuenta.SizeF = New System.Drawing.SizeF(167.2261!, 34.43624!)
        Me.lbTitleCuenta.StylePriority.UseFont = False
        Me.lbTitleCuenta.StylePriority.UseTextAlignment = False
        Me.lbTitleCuenta.Text = "Cuenta:"
        Me.lbTitleCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbValorCuenta
        '
        Me.lbValorCuenta.Dpi = 254.0!
        Me.lbValorCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuenta]")})
        Me.lbValorCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorCuenta.LocationFloat = New DevExpress.Utils.PointFloat(172.6311!, 0.0!)
        Me.lbValorCuenta.Name = "lbValorCuenta"
        Me.lbValorCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorCuenta.SizeF = New System.Drawing.SizeF(264.6179!, 34.43624!)
        Me.lbValorCuenta.StylePriority.UseFont = False
        Me.lbValorCuenta.StylePriority.UseTextAlignment = False
        Me.lbValorCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbNombreCuenta
        '
        Me.lbNombreCuenta.Dpi = 254.0!
        Me.lbNombreCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCuenta]")})
        Me.lbNombreCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreCuenta.LocationFloat = New DevExpress.Utils.PointFloat(437.2491!, 0.0!)
        Me.lbNombreCuenta.Name = "lbNombreCuenta"
        Me.lbNombreCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreCuenta.SizeF = New System.Drawing.SizeF(2187.725!, 34.43624!)
        Me.lbNombreCuenta.StylePriority.UseFont = False
        Me.lbNombreCuenta.StylePriority.UseTextAlignment = False
        Me.lbNombreCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupFooter3
        '
        Me.GroupFooter3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine4, Me.lbTotalCuenta, Me.lbTotalCuentaRango7, Me.XrLabel13, Me.XrLabel12, Me.XrLabel11, Me.XrLabel10, Me.XrLabel9, Me.XrLabel8, Me.XrLabel7})
        Me.GroupFooter3.Dpi = 254.0!
        Me.GroupFooter3.HeightF = 39.19611!
        Me.GroupFooter3.Level = 2
        Me.GroupFooter3.Name = "GroupFooter3"
        '
        'XrLine4
        '
        Me.XrLine4.Dpi = 254.0!
        Me.XrLine4.LocationFloat = New DevExpress.Utils.PointFloat(842.7111!, 0.0!)
        Me.XrLine4.Name = "XrLine4"
        Me.XrLine4.SizeF = New System.Drawing.SizeF(1782.263!, 5.291667!)
        '
        'lbTotalCuenta
        '
        Me.lbTotalCuenta.Dpi = 254.0!
        Me.lbTotalCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalCuenta.LocationFloat = New DevExpress.Utils.PointFloat(398.7814!, 5.291687!)
        Me.lbTotalCuenta.Name = "lbTotalCuenta"
        Me.lbTotalCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalCuenta.SizeF = New System.Drawing.SizeF(414.2744!, 33.42001!)
        Me.lbTotalCuenta.StylePriority.UseFont = False
        Me.lbTotalCuenta.StylePriority.UseTextAlignment = False
        Me.lbTotalCuenta.Text = "Total cuenta:"
        Me.lbTotalCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lbTotalCuentaRango7
        '
        Me.lbTotalCuentaRango7.AutoWidth = True
        Me.lbTotalCuentaRango7.Dpi = 254.0!
        Me.lbTotalCuentaRango7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango7])")})
        Me.lbTotalCuentaRango7.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalCuentaRango7.LocationFloat = New DevExpress.Utils.PointFloat(2415.0!, 5.291687!)
        Me.lbTotalCuentaRango7.Name = "lbTotalCuentaRango7"
        Me.lbTotalCuentaRango7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalCuentaRango7.SizeF = New System.Drawing.SizeF(209.9744!, 33.42001!)
        Me.lbTotalCuentaRango7.StylePriority.UseFont = False
        Me.lbTotalCuentaRango7.StylePriority.UseTextAlignment = False
        XrSummary17.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbTotalCuentaRango7.Summary = XrSummary17
        Me.lbTotalCuentaRango7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbTotalCuentaRango7.TextFormatString = "{0:c0}"
        '
        'XrLabel13
        '
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel13.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(813.056!, 5.291667!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(312.6471!, 33.42001!)
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        XrSummary18.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel13.Summary = XrSummary18
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel13.TextFormatString = "{0:c0}"
        '
        'XrLabel12
        '
        Me.XrLabel12.AutoWidth = True
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango1])")})
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(1125.703!, 5.291687!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(214.2974!, 33.42001!)
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        XrSummary19.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel12.Summary = XrSummary19
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel12.TextFormatString = "{0:c0}"
        '
        'XrLabel11
        '
        Me.XrLabel11.AutoWidth = True
        Me.XrLabel11.Dpi = 254.0!
        Me.XrLabel11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango2])")})
        Me.XrLabel11.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(1340.0!, 5.291687!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(215.0!, 33.42001!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        XrSummary20.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel11.Summary = XrSummary20
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel11.TextFormatString = "{0:c0}"
        '
        'XrLabel10
        '
        Me.XrLabel10.AutoWidth = True
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango3])")})
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1555.0!, 5.291687!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(215.0001!, 33.42001!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        XrSummary21.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel10.Summary = XrSummary21
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel10.TextFormatString = "{0:c0}"
        '
        'XrLabel9
        '
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango4])")})
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(1770.0!, 5.291737!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(214.9998!, 33.42001!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        XrSummary22.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel9.Summary = XrSummary22
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel9.TextFormatString = "{0:c0}"
        '
        'XrLabel8
        '
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango5])")})
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(1985.0!, 5.291838!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(214.9999!, 33.42001!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        XrSummary23.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel8.Summary = XrSummary23
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel8.TextFormatString = "{0:c0}"
        '
        'XrLabel7
        '
        Me.XrLabel7.AutoWidth = True
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango6])")})
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(2200.0!, 5.291737!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(215.0002!, 33.42001!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        XrSummary24.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel7.Summary = XrSummary24
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel7.TextFormatString = "{0:c0}"
        '
        'rptCuentaCPEdadDetallado
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageHeader, Me.PageFooter, Me.ReportFooter, Me.GrupoTercero, Me.GroupFooter1, Me.GrupoOficina, Me.GrupoCuenta, Me.GroupFooter3})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Landscape = True
        Me.Margins = New DevExpress.Drawing.DXMargins(83.0!, 81.0!, 48.0!, 48.0!)
        Me.PageHeight = 2159
        Me.PageWidth = 2794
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
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents lbTitleRango1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTitleRango4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleFechaDoc As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTitleDetalles As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoTercero As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Public WithEvents XrLine6 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTotalCuentasRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalCuentas As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel35 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel36 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel37 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel38 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel39 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbSubtotal As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSumaRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalAlDia As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel28 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel30 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel31 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel32 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbObservaciones As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoOficina As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents lbValorRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoCuenta As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents lbTitleCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents XrLine4 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTotalCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalCuentaRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
End Class
