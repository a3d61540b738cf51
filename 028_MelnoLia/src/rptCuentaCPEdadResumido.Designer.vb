<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptCuentaCPEdadResumido
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim XrSummary27 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary26 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary25 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary24 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary23 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary22 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary21 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary20 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary19 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary18 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary17 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary16 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary15 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary14 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary13 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary12 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lbValorRango3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorTotalSaldo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbValorTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.lbTitleRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleTercero = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalSaldo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleRango4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTitleRango1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLabel39 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel38 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel37 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel35 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalCuentas = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalSumasRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine6 = New DevExpress.XtraReports.UI.XRLine()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.GrupoCuentas = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbValorCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreCuenta = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.lbTotalGrupo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbSumaRango7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTotalAlDia = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel28 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel30 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel31 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrupoOficina = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 45.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 54.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbValorRango3, Me.lbValorRango2, Me.lbValorRango1, Me.lbValorRango4, Me.lbValorRango5, Me.lbValorRango6, Me.lbValorRango7, Me.lbValorTotalSaldo, Me.lbNombreTercero, Me.lbValorTercero})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 35.39684!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'lbValorRango3
        '
        Me.lbValorRango3.Dpi = 254.0!
        Me.lbValorRango3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango3]")})
        Me.lbValorRango3.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango3.LocationFloat = New DevExpress.Utils.PointFloat(1555.0!, 0.0!)
        Me.lbValorRango3.Name = "lbValorRango3"
        Me.lbValorRango3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango3.SizeF = New System.Drawing.SizeF(215.0001!, 34.43624!)
        Me.lbValorRango3.StylePriority.UseFont = False
        Me.lbValorRango3.StylePriority.UseTextAlignment = False
        Me.lbValorRango3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango3.TextFormatString = "{0:c0}"
        '
        'lbValorRango2
        '
        Me.lbValorRango2.Dpi = 254.0!
        Me.lbValorRango2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango2]")})
        Me.lbValorRango2.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango2.LocationFloat = New DevExpress.Utils.PointFloat(1340.0!, 0.0!)
        Me.lbValorRango2.Name = "lbValorRango2"
        Me.lbValorRango2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango2.SizeF = New System.Drawing.SizeF(215.0!, 34.43624!)
        Me.lbValorRango2.StylePriority.UseFont = False
        Me.lbValorRango2.StylePriority.UseTextAlignment = False
        Me.lbValorRango2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango2.TextFormatString = "{0:c0}"
        '
        'lbValorRango1
        '
        Me.lbValorRango1.Dpi = 254.0!
        Me.lbValorRango1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango1]")})
        Me.lbValorRango1.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango1.LocationFloat = New DevExpress.Utils.PointFloat(1125.0!, 0.0!)
        Me.lbValorRango1.Name = "lbValorRango1"
        Me.lbValorRango1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango1.SizeF = New System.Drawing.SizeF(214.9995!, 34.43624!)
        Me.lbValorRango1.StylePriority.UseFont = False
        Me.lbValorRango1.StylePriority.UseTextAlignment = False
        Me.lbValorRango1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango1.TextFormatString = "{0:c0}"
        '
        'lbValorRango4
        '
        Me.lbValorRango4.Dpi = 254.0!
        Me.lbValorRango4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango4]")})
        Me.lbValorRango4.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango4.LocationFloat = New DevExpress.Utils.PointFloat(1770.0!, 0.0!)
        Me.lbValorRango4.Name = "lbValorRango4"
        Me.lbValorRango4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango4.SizeF = New System.Drawing.SizeF(214.9998!, 34.43624!)
        Me.lbValorRango4.StylePriority.UseFont = False
        Me.lbValorRango4.StylePriority.UseTextAlignment = False
        Me.lbValorRango4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango4.TextFormatString = "{0:c0}"
        '
        'lbValorRango5
        '
        Me.lbValorRango5.Dpi = 254.0!
        Me.lbValorRango5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango5]")})
        Me.lbValorRango5.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango5.LocationFloat = New DevExpress.Utils.PointFloat(1985.0!, 0.0!)
        Me.lbValorRango5.Name = "lbValorRango5"
        Me.lbValorRango5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango5.SizeF = New System.Drawing.SizeF(214.9999!, 34.43624!)
        Me.lbValorRango5.StylePriority.UseFont = False
        Me.lbValorRango5.StylePriority.UseTextAlignment = False
        Me.lbValorRango5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango5.TextFormatString = "{0:c0}"
        '
        'lbValorRango6
        '
        Me.lbValorRango6.Dpi = 254.0!
        Me.lbValorRango6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango6]")})
        Me.lbValorRango6.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango6.LocationFloat = New DevExpress.Utils.PointFloat(2200.0!, 0.0!)
        Me.lbValorRango6.Name = "lbValorRango6"
        Me.lbValorRango6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango6.SizeF = New System.Drawing.SizeF(215.0002!, 34.43624!)
        Me.lbValorRango6.StylePriority.UseFont = False
        Me.lbValorRango6.StylePriority.UseTextAlignment = False
        Me.lbValorRango6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango6.TextFormatString = "{0:c0}"
        '
        'lbValorRango7
        '
        Me.lbValorRango7.Dpi = 254.0!
        Me.lbValorRango7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Rango7]")})
        Me.lbValorRango7.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorRango7.LocationFloat = New DevExpress.Utils.PointFloat(2415.0!, 0.0!)
        Me.lbValorRango7.Name = "lbValorRango7"
        Me.lbValorRango7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorRango7.SizeF = New System.Drawing.SizeF(209.9746!, 34.43624!)
        Me.lbValorRango7.StylePriority.UseFont = False
        Me.lbValorRango7.StylePriority.UseTextAlignment = False
        Me.lbValorRango7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorRango7.TextFormatString = "{0:c0}"
        '
        'lbValorTotalSaldo
        '
        Me.lbValorTotalSaldo.Dpi = 254.0!
        Me.lbValorTotalSaldo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Saldo]")})
        Me.lbValorTotalSaldo.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorTotalSaldo.LocationFloat = New DevExpress.Utils.PointFloat(842.7112!, 0.0!)
        Me.lbValorTotalSaldo.Name = "lbValorTotalSaldo"
        Me.lbValorTotalSaldo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorTotalSaldo.SizeF = New System.Drawing.SizeF(282.2889!, 34.43624!)
        Me.lbValorTotalSaldo.StylePriority.UseFont = False
        Me.lbValorTotalSaldo.StylePriority.UseTextAlignment = False
        Me.lbValorTotalSaldo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbValorTotalSaldo.TextFormatString = "{0:c0}"
        '
        'lbNombreTercero
        '
        Me.lbNombreTercero.Dpi = 254.0!
        Me.lbNombreTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreTer]")})
        Me.lbNombreTercero.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreTercero.LocationFloat = New DevExpress.Utils.PointFloat(242.7111!, 0.0!)
        Me.lbNombreTercero.Name = "lbNombreTercero"
        Me.lbNombreTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreTercero.SizeF = New System.Drawing.SizeF(600.0!, 34.43624!)
        Me.lbNombreTercero.StylePriority.UseFont = False
        Me.lbNombreTercero.StylePriority.UseTextAlignment = False
        Me.lbNombreTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbValorTercero
        '
        Me.lbValorTercero.Dpi = 254.0!
        Me.lbValorTercero.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Tercero]")})
        Me.lbValorTercero.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorTercero.LocationFloat = New DevExpress.Utils.PointFloat(1.763889!, 0.0!)
        Me.lbValorTercero.Name = "lbValorTercero"
        Me.lbValorTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorTercero.SizeF = New System.Drawing.SizeF(240.9472!, 34.43624!)
        Me.lbValorTercero.StylePriority.UseFont = False
        Me.lbValorTercero.StylePriority.UseTextAlignment = False
        Me.lbValorTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.lbValorTercero.TextFormatString = "{0:#,#}"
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
        Me.subHeader.SizeF = New System.Drawing.SizeF(2629.0!, 254.0!)
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTitleRango7, Me.lbTitleRango6, Me.lbTitleRango5, Me.lbTitleTercero, Me.XrLine2, Me.XrLabel5, Me.lbTotalSaldo, Me.lbTitleRango2, Me.lbTitleRango3, Me.lbTitleRango4, Me.XrLine3, Me.lbTitleRango1})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 43.25056!
        Me.PageHeader.Name = "PageHeader"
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
        'lbTitleTercero
        '
        Me.lbTitleTercero.Dpi = 254.0!
        Me.lbTitleTercero.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTitleTercero.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 5.644444!)
        Me.lbTitleTercero.Name = "lbTitleTercero"
        Me.lbTitleTercero.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTitleTercero.SizeF = New System.Drawing.SizeF(242.7111!, 31.96167!)
        Me.lbTitleTercero.StylePriority.UseFont = False
        Me.lbTitleTercero.StylePriority.UseTextAlignment = False
        Me.lbTitleTercero.Text = "Deudor"
        Me.lbTitleTercero.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(2624.974!, 5.644457!)
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(242.7111!, 5.644444!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(600.0!, 31.96!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Nombre "
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbTotalSaldo
        '
        Me.lbTotalSaldo.Dpi = 254.0!
        Me.lbTotalSaldo.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalSaldo.LocationFloat = New DevExpress.Utils.PointFloat(842.7113!, 5.644439!)
        Me.lbTotalSaldo.Name = "lbTotalSaldo"
        Me.lbTotalSaldo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalSaldo.SizeF = New System.Drawing.SizeF(282.2888!, 31.96!)
        Me.lbTotalSaldo.StylePriority.UseFont = False
        Me.lbTotalSaldo.StylePriority.UseTextAlignment = False
        Me.lbTotalSaldo.Text = "Total"
        Me.lbTotalSaldo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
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
        'XrLine3
        '
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 37.60613!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(2624.974!, 5.644409!)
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
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel39, Me.XrLabel38, Me.XrLabel37, Me.XrLabel36, Me.XrLabel35, Me.XrLabel34, Me.XrLabel33, Me.lbTotalCuentas, Me.lbTotalSumasRango7, Me.XrLine6})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 52.62397!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'XrLabel39
        '
        Me.XrLabel39.Dpi = 254.0!
        Me.XrLabel39.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango4])")})
        Me.XrLabel39.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel39.LocationFloat = New DevExpress.Utils.PointFloat(1770.0!, 5.291586!)
        Me.XrLabel39.Name = "XrLabel39"
        Me.XrLabel39.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel39.SizeF = New System.Drawing.SizeF(215.0!, 44.28455!)
        Me.XrLabel39.StylePriority.UseFont = False
        Me.XrLabel39.StylePriority.UseTextAlignment = False
        XrSummary27.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel39.Summary = XrSummary27
        Me.XrLabel39.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel39.TextFormatString = "{0:c0}"
        '
        'XrLabel38
        '
        Me.XrLabel38.Dpi = 254.0!
        Me.XrLabel38.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel38.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel38.LocationFloat = New DevExpress.Utils.PointFloat(813.0557!, 5.291586!)
        Me.XrLabel38.Name = "XrLabel38"
        Me.XrLabel38.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel38.SizeF = New System.Drawing.SizeF(311.9444!, 44.28455!)
        Me.XrLabel38.StylePriority.UseFont = False
        Me.XrLabel38.StylePriority.UseTextAlignment = False
        XrSummary26.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel38.Summary = XrSummary26
        Me.XrLabel38.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel38.TextFormatString = "{0:c0}"
        '
        'XrLabel37
        '
        Me.XrLabel37.AutoWidth = True
        Me.XrLabel37.Dpi = 254.0!
        Me.XrLabel37.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango1])")})
        Me.XrLabel37.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel37.LocationFloat = New DevExpress.Utils.PointFloat(1125.0!, 5.291408!)
        Me.XrLabel37.Name = "XrLabel37"
        Me.XrLabel37.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel37.SizeF = New System.Drawing.SizeF(215.0006!, 44.28455!)
        Me.XrLabel37.StylePriority.UseFont = False
        Me.XrLabel37.StylePriority.UseTextAlignment = False
        XrSummary25.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel37.Summary = XrSummary25
        Me.XrLabel37.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel37.TextFormatString = "{0:c0}"
        '
        'XrLabel36
        '
        Me.XrLabel36.AutoWidth = True
        Me.XrLabel36.Dpi = 254.0!
        Me.XrLabel36.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango2])")})
        Me.XrLabel36.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(1340.0!, 5.291586!)
        Me.XrLabel36.Name = "XrLabel36"
        Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel36.SizeF = New System.Drawing.SizeF(215.0!, 44.28455!)
        Me.XrLabel36.StylePriority.UseFont = False
        Me.XrLabel36.StylePriority.UseTextAlignment = False
        XrSummary24.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel36.Summary = XrSummary24
        Me.XrLabel36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel36.TextFormatString = "{0:c0}"
        '
        'XrLabel35
        '
        Me.XrLabel35.AutoWidth = True
        Me.XrLabel35.Dpi = 254.0!
        Me.XrLabel35.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango3])")})
        Me.XrLabel35.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel35.LocationFloat = New DevExpress.Utils.PointFloat(1555.001!, 5.291586!)
        Me.XrLabel35.Name = "XrLabel35"
        Me.XrLabel35.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel35.SizeF = New System.Drawing.SizeF(214.9995!, 44.28455!)
        Me.XrLabel35.StylePriority.UseFont = False
        Me.XrLabel35.StylePriority.UseTextAlignment = False
        XrSummary23.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel35.Summary = XrSummary23
        Me.XrLabel35.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel35.TextFormatString = "{0:c0}"
        '
        'XrLabel34
        '
        Me.XrLabel34.Dpi = 254.0!
        Me.XrLabel34.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango5])")})
        Me.XrLabel34.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(1985.0!, 5.291586!)
        Me.XrLabel34.Name = "XrLabel34"
        Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel34.SizeF = New System.Drawing.SizeF(214.9999!, 44.28455!)
        Me.XrLabel34.StylePriority.UseFont = False
        Me.XrLabel34.StylePriority.UseTextAlignment = False
        XrSummary22.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel34.Summary = XrSummary22
        Me.XrLabel34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel34.TextFormatString = "{0:c0}"
        '
        'XrLabel33
        '
        Me.XrLabel33.AutoWidth = True
        Me.XrLabel33.Dpi = 254.0!
        Me.XrLabel33.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango6])")})
        Me.XrLabel33.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(2200.0!, 5.291586!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(215.0002!, 44.28455!)
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.StylePriority.UseTextAlignment = False
        XrSummary21.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel33.Summary = XrSummary21
        Me.XrLabel33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel33.TextFormatString = "{0:c0}"
        '
        'lbTotalCuentas
        '
        Me.lbTotalCuentas.Dpi = 254.0!
        Me.lbTotalCuentas.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalCuentas.LocationFloat = New DevExpress.Utils.PointFloat(398.7814!, 5.291687!)
        Me.lbTotalCuentas.Name = "lbTotalCuentas"
        Me.lbTotalCuentas.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalCuentas.SizeF = New System.Drawing.SizeF(414.2744!, 44.28455!)
        Me.lbTotalCuentas.StylePriority.UseFont = False
        Me.lbTotalCuentas.StylePriority.UseTextAlignment = False
        Me.lbTotalCuentas.Text = "Total Cuentas por Cobrar:"
        Me.lbTotalCuentas.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lbTotalSumasRango7
        '
        Me.lbTotalSumasRango7.AutoWidth = True
        Me.lbTotalSumasRango7.Dpi = 254.0!
        Me.lbTotalSumasRango7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango7])")})
        Me.lbTotalSumasRango7.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalSumasRango7.LocationFloat = New DevExpress.Utils.PointFloat(2415.0!, 5.291586!)
        Me.lbTotalSumasRango7.Name = "lbTotalSumasRango7"
        Me.lbTotalSumasRango7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalSumasRango7.SizeF = New System.Drawing.SizeF(209.9744!, 44.28455!)
        Me.lbTotalSumasRango7.StylePriority.UseFont = False
        Me.lbTotalSumasRango7.StylePriority.UseTextAlignment = False
        XrSummary20.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lbTotalSumasRango7.Summary = XrSummary20
        Me.lbTotalSumasRango7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbTotalSumasRango7.TextFormatString = "{0:c0}"
        '
        'XrLine6
        '
        Me.XrLine6.Dpi = 254.0!
        Me.XrLine6.LocationFloat = New DevExpress.Utils.PointFloat(844.4751!, 0.0!)
        Me.XrLine6.Name = "XrLine6"
        Me.XrLine6.SizeF = New System.Drawing.SizeF(1780.499!, 5.291667!)
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 105.9889!
        Me.PageFooter.Name = "PageFooter"
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New MelnoLia.rptBase()
        Me.subFooter.SizeF = New System.Drawing.SizeF(2629.0!, 105.9888!)
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ElreNor.SaldosDetalles)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'GrupoCuentas
        '
        Me.GrupoCuentas.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbValorCuenta, Me.lbCuenta, Me.lbNombreCuenta})
        Me.GrupoCuentas.Dpi = 254.0!
        Me.GrupoCuentas.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Cuenta", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoCuentas.HeightF = 34.59172!
        Me.GrupoCuentas.Level = 1
        Me.GrupoCuentas.Name = "GrupoCuentas"
        '
        'lbValorCuenta
        '
        Me.lbValorCuenta.Dpi = 254.0!
        Me.lbValorCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuenta]")})
        Me.lbValorCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorCuenta.LocationFloat = New DevExpress.Utils.PointFloat(154.8789!, 0.0!)
        Me.lbValorCuenta.Name = "lbValorCuenta"
        Me.lbValorCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbValorCuenta.SizeF = New System.Drawing.SizeF(250.5068!, 34.43624!)
        Me.lbValorCuenta.StylePriority.UseFont = False
        Me.lbValorCuenta.StylePriority.UseTextAlignment = False
        Me.lbValorCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbCuenta
        '
        Me.lbCuenta.Dpi = 254.0!
        Me.lbCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCuenta.LocationFloat = New DevExpress.Utils.PointFloat(1.763919!, 0.0!)
        Me.lbCuenta.Name = "lbCuenta"
        Me.lbCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCuenta.SizeF = New System.Drawing.SizeF(153.115!, 34.43624!)
        Me.lbCuenta.StylePriority.UseFont = False
        Me.lbCuenta.StylePriority.UseTextAlignment = False
        Me.lbCuenta.Text = "Cuenta:"
        Me.lbCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbNombreCuenta
        '
        Me.lbNombreCuenta.Dpi = 254.0!
        Me.lbNombreCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NomCuenta]")})
        Me.lbNombreCuenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreCuenta.LocationFloat = New DevExpress.Utils.PointFloat(405.3857!, 0.0!)
        Me.lbNombreCuenta.Name = "lbNombreCuenta"
        Me.lbNombreCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreCuenta.SizeF = New System.Drawing.SizeF(2198.614!, 34.43624!)
        Me.lbNombreCuenta.StylePriority.UseFont = False
        Me.lbNombreCuenta.StylePriority.UseTextAlignment = False
        Me.lbNombreCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.lbTotalGrupo, Me.lbSumaRango7, Me.XrLabel25, Me.lbTotalAlDia, Me.XrLabel27, Me.XrLabel28, Me.XrLabel30, Me.XrLabel31, Me.XrLabel32})
        Me.GroupFooter2.Dpi = 254.0!
        Me.GroupFooter2.HeightF = 38.71185!
        Me.GroupFooter2.Level = 1
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(842.7111!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1782.263!, 5.291667!)
        '
        'lbTotalGrupo
        '
        Me.lbTotalGrupo.Dpi = 254.0!
        Me.lbTotalGrupo.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbTotalGrupo.LocationFloat = New DevExpress.Utils.PointFloat(398.7814!, 5.291687!)
        Me.lbTotalGrupo.Name = "lbTotalGrupo"
        Me.lbTotalGrupo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalGrupo.SizeF = New System.Drawing.SizeF(414.2744!, 33.42001!)
        Me.lbTotalGrupo.StylePriority.UseFont = False
        Me.lbTotalGrupo.StylePriority.UseTextAlignment = False
        Me.lbTotalGrupo.Text = "Total cuenta:"
        Me.lbTotalGrupo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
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
        XrSummary19.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbSumaRango7.Summary = XrSummary19
        Me.lbSumaRango7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lbSumaRango7.TextFormatString = "{0:c0}"
        '
        'XrLabel25
        '
        Me.XrLabel25.Dpi = 254.0!
        Me.XrLabel25.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Saldo])")})
        Me.XrLabel25.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.XrLabel25.LocationFloat = New DevExpress.Utils.PointFloat(813.0559!, 5.291687!)
        Me.XrLabel25.Name = "XrLabel25"
        Me.XrLabel25.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel25.SizeF = New System.Drawing.SizeF(311.9442!, 33.42001!)
        Me.XrLabel25.StylePriority.UseFont = False
        Me.XrLabel25.StylePriority.UseTextAlignment = False
        XrSummary18.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel25.Summary = XrSummary18
        Me.XrLabel25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel25.TextFormatString = "{0:c0}"
        '
        'lbTotalAlDia
        '
        Me.lbTotalAlDia.AutoWidth = True
        Me.lbTotalAlDia.Dpi = 254.0!
        Me.lbTotalAlDia.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Rango1])")})
        Me.lbTotalAlDia.Font = New DevExpress.Drawing.DXFont("Arial", 7.25!, DevExpress.Drawing.DXFontStyle.Bold Or DevExpress.Drawing.DXFontStyle.Italic)
        Me.lbTotalAlDia.LocationFloat = New DevExpress.Utils.PointFloat(1125.0!, 5.291667!)
        Me.lbTotalAlDia.Name = "lbTotalAlDia"
        Me.lbTotalAlDia.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbTotalAlDia.SizeF = New System.Drawing.SizeF(215.0005!, 33.42001!)
        Me.lbTotalAlDia.StylePriority.UseFont = False
        Me.lbTotalAlDia.StylePriority.UseTextAlignment = False
        XrSummary17.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lbTotalAlDia.Summary = XrSummary17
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
        XrSummary16.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel27.Summary = XrSummary16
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
        XrSummary15.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel28.Summary = XrSummary15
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
        XrSummary13.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel31.Summary = XrSummary13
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
        XrSummary12.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel32.Summary = XrSummary12
        Me.XrLabel32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrLabel32.TextFormatString = "{0:c0}"
        '
        'GrupoOficina
        '
        Me.GrupoOficina.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.XrLabel2})
        Me.GrupoOficina.Dpi = 254.0!
        Me.GrupoOficina.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Sucursal", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoOficina.HeightF = 34.43624!
        Me.GrupoOficina.Name = "GrupoOficina"
        Me.GrupoOficina.Visible = False
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Sucursal] + ' - ' + [NomSucursal]")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(242.7111!, 0.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(2361.289!, 34.43624!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(89.59608!, 0.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(153.115!, 34.43624!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Oficina :"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'rptCuentaCPEdadResumido
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.PageFooter, Me.GrupoOficina, Me.GrupoCuentas, Me.GroupFooter2})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Landscape = True
        Me.Margins = New DevExpress.Drawing.DXMargins(79.0!, 85.0!, 45.0!, 54.0!)
        Me.PageHeight = 2159
        Me.PageWidth = 2794
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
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
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents lbTitleRango5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalSaldo As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTitleRango1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTitleRango6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango3 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango4 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango5 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango6 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango2 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorRango1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorTotalSaldo As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbValorTercero As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel39 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel38 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel37 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel36 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel35 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalCuentas As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalSumasRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLine6 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents GrupoCuentas As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents lbValorCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbCuenta As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbNombreCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Public WithEvents lbTotalGrupo As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSumaRango7 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbTotalAlDia As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel28 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel30 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel31 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel32 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoOficina As DevExpress.XtraReports.UI.GroupHeaderBand
    Public WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
End Class
