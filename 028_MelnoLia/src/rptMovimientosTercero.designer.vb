Imports DevExpress.Drawing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptMovimientosTercero
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de informes de DevExpress XtraReports
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de informes de DevExpress XtraReports necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes de DevExpress XtraReports.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
    Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
    Me.IdNombreCuenta = New DevExpress.XtraReports.UI.XRLabel()
    Me.lbSaldoAnterior = New DevExpress.XtraReports.UI.XRLabel()
    Me.SaldoAnerior = New DevExpress.XtraReports.UI.XRLabel()
    Me.IdCuenta = New DevExpress.XtraReports.UI.XRLabel()
    Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
    Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
    Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
    Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
    Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
    Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
    Me.Detail1 = New DevExpress.XtraReports.UI.DetailBand()
    Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
    Me.Id_fecha = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel28 = New DevExpress.XtraReports.UI.XRLabel()
    Me.NumeroOficina = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel37 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel38 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel39 = New DevExpress.XtraReports.UI.XRLabel()
    Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
    Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel47 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
    Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
    Me.CodigoCuenta = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
    Me.NomCuenta = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel20 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel40 = New DevExpress.XtraReports.UI.XRLabel()
    Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
    Me.XrLabel43 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel44 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel45 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel46 = New DevExpress.XtraReports.UI.XRLabel()
    Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
    Me.XrLabel29 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel30 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel31 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel35 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
    Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
    Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel26 = New DevExpress.XtraReports.UI.XRLabel()
    Me.lbTotalSaldoAnterior = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLine6 = New DevExpress.XtraReports.UI.XRLine()
    Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
    Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
    Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
    Me.GrupoTipoDoc = New DevExpress.XtraReports.UI.GroupHeaderBand()
    Me.PieTipoDoc = New DevExpress.XtraReports.UI.GroupFooterBand()
    Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
    Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
    Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
    CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'Detail
    '
    Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.IdNombreCuenta, Me.lbSaldoAnterior, Me.SaldoAnerior, Me.IdCuenta})
    Me.Detail.Dpi = 254.0!
    Me.Detail.HeightF = 46.16398!
    Me.Detail.Name = "Detail"
    Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
    Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'IdNombreCuenta
    '
    Me.IdNombreCuenta.BackColor = System.Drawing.Color.Black
    Me.IdNombreCuenta.Dpi = 254.0!
    Me.IdNombreCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CuentaNombre]")})
    Me.IdNombreCuenta.Font = New DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
    Me.IdNombreCuenta.ForeColor = System.Drawing.Color.White
    Me.IdNombreCuenta.LocationFloat = New DevExpress.Utils.PointFloat(277.1363!, 0.0!)
    Me.IdNombreCuenta.Name = "IdNombreCuenta"
    Me.IdNombreCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.IdNombreCuenta.SizeF = New System.Drawing.SizeF(1122.362!, 46.15799!)
    Me.IdNombreCuenta.StylePriority.UseBackColor = False
    Me.IdNombreCuenta.StylePriority.UseFont = False
    Me.IdNombreCuenta.StylePriority.UseForeColor = False
    Me.IdNombreCuenta.StylePriority.UseTextAlignment = False
    Me.IdNombreCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'lbSaldoAnterior
    '
    Me.lbSaldoAnterior.BackColor = System.Drawing.Color.Black
    Me.lbSaldoAnterior.Dpi = 254.0!
    Me.lbSaldoAnterior.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[SaldoAnterior]")})
    Me.lbSaldoAnterior.Font = New DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
    Me.lbSaldoAnterior.ForeColor = System.Drawing.Color.White
    Me.lbSaldoAnterior.LocationFloat = New DevExpress.Utils.PointFloat(1654.402!, 0.0!)
    Me.lbSaldoAnterior.Name = "lbSaldoAnterior"
    Me.lbSaldoAnterior.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.lbSaldoAnterior.SizeF = New System.Drawing.SizeF(304.598!, 46.158!)
    Me.lbSaldoAnterior.StylePriority.UseBackColor = False
    Me.lbSaldoAnterior.StylePriority.UseFont = False
    Me.lbSaldoAnterior.StylePriority.UseForeColor = False
    Me.lbSaldoAnterior.StylePriority.UseTextAlignment = False
    Me.lbSaldoAnterior.Text = "Saldo Anterior"
    Me.lbSaldoAnterior.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
    '
    'SaldoAnerior
    '
    Me.SaldoAnerior.BackColor = System.Drawing.Color.Black
    Me.SaldoAnerior.Dpi = 254.0!
    Me.SaldoAnerior.Font = New DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
    Me.SaldoAnerior.ForeColor = System.Drawing.Color.White
    Me.SaldoAnerior.LocationFloat = New DevExpress.Utils.PointFloat(1399.498!, 0.0!)
    Me.SaldoAnerior.Name = "SaldoAnerior"
    Me.SaldoAnerior.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.SaldoAnerior.SizeF = New System.Drawing.SizeF(254.9038!, 46.15799!)
    Me.SaldoAnerior.StylePriority.UseBackColor = False
    Me.SaldoAnerior.StylePriority.UseFont = False
    Me.SaldoAnerior.StylePriority.UseForeColor = False
    Me.SaldoAnerior.StylePriority.UseTextAlignment = False
    Me.SaldoAnerior.Text = "Saldo Anterior:"
    Me.SaldoAnerior.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
    '
    'IdCuenta
    '
    Me.IdCuenta.BackColor = System.Drawing.Color.Black
    Me.IdCuenta.Dpi = 254.0!
    Me.IdCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cuenta]")})
    Me.IdCuenta.Font = New DXFont("Arial", 9.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
    Me.IdCuenta.ForeColor = System.Drawing.Color.White
    Me.IdCuenta.LocationFloat = New DevExpress.Utils.PointFloat(5.550786!, 9.227933E-05!)
    Me.IdCuenta.Name = "IdCuenta"
    Me.IdCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.IdCuenta.SizeF = New System.Drawing.SizeF(271.5854!, 46.16389!)
    Me.IdCuenta.StylePriority.UseBackColor = False
    Me.IdCuenta.StylePriority.UseFont = False
    Me.IdCuenta.StylePriority.UseForeColor = False
    Me.IdCuenta.StylePriority.UseTextAlignment = False
    Me.IdCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
    '
    'TopMargin
    '
    Me.TopMargin.Dpi = 254.0!
    Me.TopMargin.HeightF = 97.0!
    Me.TopMargin.Name = "TopMargin"
    Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
    Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'BottomMargin
    '
    Me.BottomMargin.Dpi = 254.0!
    Me.BottomMargin.HeightF = 77.0!
    Me.BottomMargin.Name = "BottomMargin"
    Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
    Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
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
    'PageFooter
    '
    Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
    Me.PageFooter.Dpi = 254.0!
    Me.PageFooter.HeightF = 105.9113!
    Me.PageFooter.Name = "PageFooter"
    '
    'DetailReport
    '
    Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail1, Me.GroupHeader1, Me.GroupHeader2, Me.GroupFooter1, Me.GroupFooter2, Me.ReportFooter, Me.GrupoTipoDoc, Me.PieTipoDoc})
    Me.DetailReport.DataMember = "Movimientos"
    Me.DetailReport.DataSource = Me.ObjectDataSource1
    Me.DetailReport.Dpi = 254.0!
    Me.DetailReport.FilterString = "[Item] > 0s"
    Me.DetailReport.Level = 0
    Me.DetailReport.Name = "DetailReport"
    '
    'Detail1
    '
    Me.Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel34, Me.XrLabel33, Me.Id_fecha, Me.XrLabel28, Me.NumeroOficina, Me.XrLabel32, Me.XrLabel37, Me.XrLabel38, Me.XrLabel39})
    Me.Detail1.Dpi = 254.0!
    Me.Detail1.HeightF = 33.02004!
    Me.Detail1.Name = "Detail1"
    '
    'XrLabel34
    '
    Me.XrLabel34.Dpi = 254.0!
    Me.XrLabel34.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[CentroCosto]")})
    Me.XrLabel34.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(1196.881!, 0.0!)
    Me.XrLabel34.Name = "XrLabel34"
    Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel34.SizeF = New System.Drawing.SizeF(96.96814!, 32.35849!)
    Me.XrLabel34.StylePriority.UseFont = False
    Me.XrLabel34.StylePriority.UseTextAlignment = False
    Me.XrLabel34.Text = "XrLabel34"
    Me.XrLabel34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel33
    '
    Me.XrLabel33.Dpi = 254.0!
    Me.XrLabel33.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[Cuota]")})
    Me.XrLabel33.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(1122.448!, 0.6615601!)
    Me.XrLabel33.Name = "XrLabel33"
    Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel33.SizeF = New System.Drawing.SizeF(74.43262!, 32.35848!)
    Me.XrLabel33.StylePriority.UseFont = False
    Me.XrLabel33.StylePriority.UseTextAlignment = False
    Me.XrLabel33.Text = "XrLabel33"
    Me.XrLabel33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'Id_fecha
    '
    Me.Id_fecha.CanGrow = False
    Me.Id_fecha.Dpi = 254.0!
    Me.Id_fecha.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DocumentoFechaDocumento]")})
    Me.Id_fecha.Font = New DXFont("Arial", 6.75!)
    Me.Id_fecha.LocationFloat = New DevExpress.Utils.PointFloat(2.499695!, 0.0!)
    Me.Id_fecha.Name = "Id_fecha"
    Me.Id_fecha.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.Id_fecha.SizeF = New System.Drawing.SizeF(104.275!, 32.35848!)
    Me.Id_fecha.StylePriority.UseFont = False
    Me.Id_fecha.Text = "01/01/1991"
    Me.Id_fecha.TextFormatString = "{0:dd-MMM}"
    Me.Id_fecha.WordWrap = False
    '
    'XrLabel28
    '
    Me.XrLabel28.Dpi = 254.0!
    Me.XrLabel28.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DocumentoNumeroDocumento]")})
    Me.XrLabel28.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel28.LocationFloat = New DevExpress.Utils.PointFloat(145.1394!, 0.0!)
    Me.XrLabel28.Name = "XrLabel28"
    Me.XrLabel28.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel28.SizeF = New System.Drawing.SizeF(216.5414!, 32.35851!)
    Me.XrLabel28.StylePriority.UseFont = False
    Me.XrLabel28.StylePriority.UseTextAlignment = False
    Me.XrLabel28.Text = "document"
    Me.XrLabel28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'NumeroOficina
    '
    Me.NumeroOficina.Dpi = 254.0!
    Me.NumeroOficina.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[DocumentoOficina]")})
    Me.NumeroOficina.Font = New DXFont("Arial", 6.75!)
    Me.NumeroOficina.LocationFloat = New DevExpress.Utils.PointFloat(106.7747!, 0.0!)
    Me.NumeroOficina.Name = "NumeroOficina"
    Me.NumeroOficina.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.NumeroOficina.SizeF = New System.Drawing.SizeF(38.36472!, 32.35851!)
    Me.NumeroOficina.StylePriority.UseFont = False
    Me.NumeroOficina.StylePriority.UseTextAlignment = False
    Me.NumeroOficina.Text = "0"
    Me.NumeroOficina.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel32
    '
    Me.XrLabel32.Dpi = 254.0!
    Me.XrLabel32.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[Detalle]")})
    Me.XrLabel32.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel32.LocationFloat = New DevExpress.Utils.PointFloat(361.6808!, 0.0!)
    Me.XrLabel32.Name = "XrLabel32"
    Me.XrLabel32.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel32.SizeF = New System.Drawing.SizeF(760.7667!, 32.35848!)
    Me.XrLabel32.StylePriority.UseFont = False
    Me.XrLabel32.Text = "XrLabel32"
    '
    'XrLabel37
    '
    Me.XrLabel37.Dpi = 254.0!
    Me.XrLabel37.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[Debitos]")})
    Me.XrLabel37.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel37.LocationFloat = New DevExpress.Utils.PointFloat(1293.849!, 0.0!)
    Me.XrLabel37.Name = "XrLabel37"
    Me.XrLabel37.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel37.SizeF = New System.Drawing.SizeF(220.1523!, 32.35849!)
    Me.XrLabel37.StylePriority.UseFont = False
    Me.XrLabel37.StylePriority.UseTextAlignment = False
    Me.XrLabel37.Text = "XrLabel32"
    Me.XrLabel37.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel37.TextFormatString = "{0:n2}"
    '
    'XrLabel38
    '
    Me.XrLabel38.Dpi = 254.0!
    Me.XrLabel38.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[Creditos]")})
    Me.XrLabel38.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel38.LocationFloat = New DevExpress.Utils.PointFloat(1514.001!, 0.0!)
    Me.XrLabel38.Name = "XrLabel38"
    Me.XrLabel38.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel38.SizeF = New System.Drawing.SizeF(220.1514!, 32.35849!)
    Me.XrLabel38.StylePriority.UseFont = False
    Me.XrLabel38.StylePriority.UseTextAlignment = False
    Me.XrLabel38.Text = "XrLabel32"
    Me.XrLabel38.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel38.TextFormatString = "{0:n2}"
    '
    'XrLabel39
    '
    Me.XrLabel39.Dpi = 254.0!
    Me.XrLabel39.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[SaldoFinal]")})
    Me.XrLabel39.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel39.LocationFloat = New DevExpress.Utils.PointFloat(1734.153!, 0.0!)
    Me.XrLabel39.Name = "XrLabel39"
    Me.XrLabel39.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel39.SizeF = New System.Drawing.SizeF(218.3477!, 32.35848!)
    Me.XrLabel39.StylePriority.UseFont = False
    Me.XrLabel39.StylePriority.UseTextAlignment = False
    Me.XrLabel39.Text = "XrLabel32"
    Me.XrLabel39.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel39.TextFormatString = "{0:n2}"
    '
    'GroupHeader1
    '
    Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.XrLabel47, Me.XrLabel5, Me.XrLabel2})
    Me.GroupHeader1.Dpi = 254.0!
    Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("TerceroIdentificacion", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
    Me.GroupHeader1.HeightF = 33.42!
    Me.GroupHeader1.Level = 1
    Me.GroupHeader1.Name = "GroupHeader1"
    '
    'XrLabel1
    '
    Me.XrLabel1.Dpi = 254.0!
    Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[SaldoAnterior]")})
    Me.XrLabel1.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(1734.153!, 0.0!)
    Me.XrLabel1.Multiline = True
    Me.XrLabel1.Name = "XrLabel1"
    Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel1.SizeF = New System.Drawing.SizeF(224.8469!, 33.42!)
    Me.XrLabel1.StylePriority.UseFont = False
    Me.XrLabel1.Text = "XrLabel1"
    Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    '
    'XrLabel47
    '
    Me.XrLabel47.Dpi = 254.0!
    Me.XrLabel47.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel47.LocationFloat = New DevExpress.Utils.PointFloat(1514.0!, 0.0!)
    Me.XrLabel47.Name = "XrLabel47"
    Me.XrLabel47.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel47.SizeF = New System.Drawing.SizeF(218.3477!, 32.35848!)
    Me.XrLabel47.StylePriority.UseFont = False
    Me.XrLabel47.StylePriority.UseTextAlignment = False
    Me.XrLabel47.Text = "Saldo Ant:"
    Me.XrLabel47.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    '
    'XrLabel5
    '
    Me.XrLabel5.Dpi = 254.0!
    Me.XrLabel5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TerceroIdentificacion]")})
    Me.XrLabel5.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(161.4207!, 0.0!)
    Me.XrLabel5.Name = "XrLabel5"
    Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel5.SizeF = New System.Drawing.SizeF(200.2602!, 32.35851!)
    Me.XrLabel5.StylePriority.UseFont = False
    Me.XrLabel5.StylePriority.UseTextAlignment = False
    Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    Me.XrLabel5.TextFormatString = "{0:#,##0}"
    '
    'XrLabel2
    '
    Me.XrLabel2.Dpi = 254.0!
    Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TerceroNombre]")})
    Me.XrLabel2.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(361.6808!, 0.0!)
    Me.XrLabel2.Name = "XrLabel2"
    Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel2.SizeF = New System.Drawing.SizeF(672.5415!, 32.35851!)
    Me.XrLabel2.StylePriority.UseFont = False
    Me.XrLabel2.StylePriority.UseTextAlignment = False
    Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
    Me.XrLabel2.TextFormatString = "{0:#,##0}"
    '
    'GroupHeader2
    '
    Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.CodigoCuenta, Me.XrLabel16, Me.XrLabel15, Me.XrLabel14, Me.NomCuenta, Me.XrLabel19, Me.XrLabel18, Me.XrLabel20, Me.XrLabel21, Me.XrLabel40})
    Me.GroupHeader2.Dpi = 254.0!
    Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Tercero", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
    Me.GroupHeader2.HeightF = 30.08526!
    Me.GroupHeader2.Name = "GroupHeader2"
    '
    'CodigoCuenta
    '
    Me.CodigoCuenta.BackColor = System.Drawing.Color.Silver
    Me.CodigoCuenta.Dpi = 254.0!
    Me.CodigoCuenta.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.CodigoCuenta.LocationFloat = New DevExpress.Utils.PointFloat(2.5!, 0.0!)
    Me.CodigoCuenta.Name = "CodigoCuenta"
    Me.CodigoCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.CodigoCuenta.SizeF = New System.Drawing.SizeF(107.3273!, 30.08526!)
    Me.CodigoCuenta.StylePriority.UseBackColor = False
    Me.CodigoCuenta.StylePriority.UseFont = False
    Me.CodigoCuenta.StylePriority.UseForeColor = False
    Me.CodigoCuenta.StylePriority.UseTextAlignment = False
    Me.CodigoCuenta.Text = "Fecha"
    Me.CodigoCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel16
    '
    Me.XrLabel16.BackColor = System.Drawing.Color.Silver
    Me.XrLabel16.Dpi = 254.0!
    Me.XrLabel16.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(161.4207!, 0.0!)
    Me.XrLabel16.Multiline = True
    Me.XrLabel16.Name = "XrLabel16"
    Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel16.SizeF = New System.Drawing.SizeF(169.1632!, 30.08526!)
    Me.XrLabel16.StylePriority.UseBackColor = False
    Me.XrLabel16.StylePriority.UseFont = False
    Me.XrLabel16.StylePriority.UseForeColor = False
    Me.XrLabel16.StylePriority.UseTextAlignment = False
    Me.XrLabel16.Text = "Documento"
    Me.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel15
    '
    Me.XrLabel15.BackColor = System.Drawing.Color.Silver
    Me.XrLabel15.Dpi = 254.0!
    Me.XrLabel15.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(1293.849!, 0.0!)
    Me.XrLabel15.Name = "XrLabel15"
    Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel15.SizeF = New System.Drawing.SizeF(220.1514!, 30.08526!)
    Me.XrLabel15.StylePriority.UseBackColor = False
    Me.XrLabel15.StylePriority.UseFont = False
    Me.XrLabel15.StylePriority.UseForeColor = False
    Me.XrLabel15.StylePriority.UseTextAlignment = False
    Me.XrLabel15.Text = "Debito"
    Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel14
    '
    Me.XrLabel14.BackColor = System.Drawing.Color.Silver
    Me.XrLabel14.Dpi = 254.0!
    Me.XrLabel14.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(109.8274!, 0.0!)
    Me.XrLabel14.Name = "XrLabel14"
    Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel14.SizeF = New System.Drawing.SizeF(51.59336!, 30.08526!)
    Me.XrLabel14.StylePriority.UseBackColor = False
    Me.XrLabel14.StylePriority.UseFont = False
    Me.XrLabel14.StylePriority.UseForeColor = False
    Me.XrLabel14.StylePriority.UseTextAlignment = False
    Me.XrLabel14.Text = "Ofi"
    Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'NomCuenta
    '
    Me.NomCuenta.BackColor = System.Drawing.Color.Silver
    Me.NomCuenta.Dpi = 254.0!
    Me.NomCuenta.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.NomCuenta.LocationFloat = New DevExpress.Utils.PointFloat(330.5841!, 0.0!)
    Me.NomCuenta.Name = "NomCuenta"
    Me.NomCuenta.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.NomCuenta.SizeF = New System.Drawing.SizeF(172.2197!, 30.08526!)
    Me.NomCuenta.StylePriority.UseBackColor = False
    Me.NomCuenta.StylePriority.UseFont = False
    Me.NomCuenta.StylePriority.UseForeColor = False
    Me.NomCuenta.StylePriority.UseTextAlignment = False
    Me.NomCuenta.Text = "Tercero"
    Me.NomCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
    '
    'XrLabel19
    '
    Me.XrLabel19.BackColor = System.Drawing.Color.Silver
    Me.XrLabel19.CanShrink = True
    Me.XrLabel19.Dpi = 254.0!
    Me.XrLabel19.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(1196.88!, 0.0!)
    Me.XrLabel19.Name = "XrLabel19"
    Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel19.SizeF = New System.Drawing.SizeF(96.96912!, 30.08526!)
    Me.XrLabel19.StylePriority.UseBackColor = False
    Me.XrLabel19.StylePriority.UseFont = False
    Me.XrLabel19.StylePriority.UseForeColor = False
    Me.XrLabel19.StylePriority.UseTextAlignment = False
    Me.XrLabel19.Text = "CC"
    Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel18
    '
    Me.XrLabel18.BackColor = System.Drawing.Color.Silver
    Me.XrLabel18.Dpi = 254.0!
    Me.XrLabel18.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(502.8036!, 0.0!)
    Me.XrLabel18.Name = "XrLabel18"
    Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel18.SizeF = New System.Drawing.SizeF(609.1174!, 30.08526!)
    Me.XrLabel18.StylePriority.UseBackColor = False
    Me.XrLabel18.StylePriority.UseFont = False
    Me.XrLabel18.StylePriority.UseForeColor = False
    Me.XrLabel18.StylePriority.UseTextAlignment = False
    Me.XrLabel18.Text = "Descripción"
    Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
    '
    'XrLabel20
    '
    Me.XrLabel20.BackColor = System.Drawing.Color.Silver
    Me.XrLabel20.Dpi = 254.0!
    Me.XrLabel20.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel20.LocationFloat = New DevExpress.Utils.PointFloat(1514.0!, 0.0!)
    Me.XrLabel20.Name = "XrLabel20"
    Me.XrLabel20.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel20.SizeF = New System.Drawing.SizeF(220.1519!, 30.08526!)
    Me.XrLabel20.StylePriority.UseBackColor = False
    Me.XrLabel20.StylePriority.UseFont = False
    Me.XrLabel20.StylePriority.UseForeColor = False
    Me.XrLabel20.StylePriority.UseTextAlignment = False
    Me.XrLabel20.Text = "Crédito"
    Me.XrLabel20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel21
    '
    Me.XrLabel21.BackColor = System.Drawing.Color.Silver
    Me.XrLabel21.Dpi = 254.0!
    Me.XrLabel21.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(1734.152!, 0.0!)
    Me.XrLabel21.Name = "XrLabel21"
    Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel21.SizeF = New System.Drawing.SizeF(218.348!, 30.08526!)
    Me.XrLabel21.StylePriority.UseBackColor = False
    Me.XrLabel21.StylePriority.UseFont = False
    Me.XrLabel21.StylePriority.UseForeColor = False
    Me.XrLabel21.StylePriority.UseTextAlignment = False
    Me.XrLabel21.Text = "Saldo"
    Me.XrLabel21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel40
    '
    Me.XrLabel40.BackColor = System.Drawing.Color.Silver
    Me.XrLabel40.Dpi = 254.0!
    Me.XrLabel40.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel40.LocationFloat = New DevExpress.Utils.PointFloat(1111.921!, 0.0!)
    Me.XrLabel40.Name = "XrLabel40"
    Me.XrLabel40.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel40.SizeF = New System.Drawing.SizeF(84.95886!, 30.08526!)
    Me.XrLabel40.StylePriority.UseBackColor = False
    Me.XrLabel40.StylePriority.UseFont = False
    Me.XrLabel40.StylePriority.UseForeColor = False
    Me.XrLabel40.StylePriority.UseTextAlignment = False
    Me.XrLabel40.Text = "Cuota"
    Me.XrLabel40.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'GroupFooter1
    '
    Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel43, Me.XrLabel44, Me.XrLabel45, Me.XrLabel46})
    Me.GroupFooter1.Dpi = 254.0!
    Me.GroupFooter1.HeightF = 28.34824!
    Me.GroupFooter1.Name = "GroupFooter1"
    '
    'XrLabel43
    '
    Me.XrLabel43.Dpi = 254.0!
    Me.XrLabel43.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel43.LocationFloat = New DevExpress.Utils.PointFloat(959.0039!, 0.7858048!)
    Me.XrLabel43.Name = "XrLabel43"
    Me.XrLabel43.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel43.SizeF = New System.Drawing.SizeF(334.8452!, 27.5624!)
    Me.XrLabel43.StylePriority.UseFont = False
    Me.XrLabel43.StylePriority.UseTextAlignment = False
    Me.XrLabel43.Text = "Total Tercero:"
    Me.XrLabel43.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel44
    '
    Me.XrLabel44.Dpi = 254.0!
    Me.XrLabel44.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[SaldoFinal]")})
    Me.XrLabel44.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel44.LocationFloat = New DevExpress.Utils.PointFloat(1734.152!, 0.0!)
    Me.XrLabel44.Name = "XrLabel44"
    Me.XrLabel44.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel44.SizeF = New System.Drawing.SizeF(218.348!, 27.56248!)
    Me.XrLabel44.StylePriority.UseFont = False
    Me.XrLabel44.StylePriority.UseTextAlignment = False
    Me.XrLabel44.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel44.TextFormatString = "{0:n2}"
    '
    'XrLabel45
    '
    Me.XrLabel45.Dpi = 254.0!
    Me.XrLabel45.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TotalCreditos]")})
    Me.XrLabel45.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel45.LocationFloat = New DevExpress.Utils.PointFloat(1514.0!, 0.0!)
    Me.XrLabel45.Name = "XrLabel45"
    Me.XrLabel45.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel45.SizeF = New System.Drawing.SizeF(218.7944!, 27.56248!)
    Me.XrLabel45.StylePriority.UseFont = False
    Me.XrLabel45.StylePriority.UseTextAlignment = False
    Me.XrLabel45.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel45.TextFormatString = "{0:n2}"
    '
    'XrLabel46
    '
    Me.XrLabel46.Dpi = 254.0!
    Me.XrLabel46.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TotalDebitos]")})
    Me.XrLabel46.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel46.LocationFloat = New DevExpress.Utils.PointFloat(1293.849!, 0.0!)
    Me.XrLabel46.Name = "XrLabel46"
    Me.XrLabel46.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel46.SizeF = New System.Drawing.SizeF(220.1516!, 27.5624!)
    Me.XrLabel46.StylePriority.UseFont = False
    Me.XrLabel46.StylePriority.UseTextAlignment = False
    Me.XrLabel46.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel46.TextFormatString = "{0:n2}"
    '
    'GroupFooter2
    '
    Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel29, Me.XrLabel30, Me.XrLabel31, Me.XrLabel13, Me.XrLabel35, Me.XrLabel4})
    Me.GroupFooter2.Dpi = 254.0!
    Me.GroupFooter2.HeightF = 27.56257!
    Me.GroupFooter2.Level = 1
    Me.GroupFooter2.Name = "GroupFooter2"
    '
    'XrLabel29
    '
    Me.XrLabel29.Dpi = 254.0!
    Me.XrLabel29.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TotalDebitos]")})
    Me.XrLabel29.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel29.LocationFloat = New DevExpress.Utils.PointFloat(1293.849!, 0.0!)
    Me.XrLabel29.Name = "XrLabel29"
    Me.XrLabel29.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel29.SizeF = New System.Drawing.SizeF(220.1516!, 27.5624!)
    Me.XrLabel29.StylePriority.UseFont = False
    Me.XrLabel29.StylePriority.UseTextAlignment = False
    Me.XrLabel29.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel29.TextFormatString = "{0:n2}"
    '
    'XrLabel30
    '
    Me.XrLabel30.Dpi = 254.0!
    Me.XrLabel30.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TotalCreditos]")})
    Me.XrLabel30.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel30.LocationFloat = New DevExpress.Utils.PointFloat(1514.0!, 0.0!)
    Me.XrLabel30.Name = "XrLabel30"
    Me.XrLabel30.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel30.SizeF = New System.Drawing.SizeF(218.7944!, 27.56248!)
    Me.XrLabel30.StylePriority.UseFont = False
    Me.XrLabel30.StylePriority.UseTextAlignment = False
    Me.XrLabel30.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel30.TextFormatString = "{0:n2}"
    '
    'XrLabel31
    '
    Me.XrLabel31.Dpi = 254.0!
    Me.XrLabel31.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[SaldoFinal]")})
    Me.XrLabel31.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel31.LocationFloat = New DevExpress.Utils.PointFloat(1734.152!, 0.0!)
    Me.XrLabel31.Name = "XrLabel31"
    Me.XrLabel31.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel31.SizeF = New System.Drawing.SizeF(218.348!, 27.56248!)
    Me.XrLabel31.StylePriority.UseFont = False
    Me.XrLabel31.StylePriority.UseTextAlignment = False
    Me.XrLabel31.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel31.TextFormatString = "{0:n2}"
    '
    'XrLabel13
    '
    Me.XrLabel13.Dpi = 254.0!
    Me.XrLabel13.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(959.0032!, 0.0!)
    Me.XrLabel13.Name = "XrLabel13"
    Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel13.SizeF = New System.Drawing.SizeF(334.8452!, 27.5624!)
    Me.XrLabel13.StylePriority.UseFont = False
    Me.XrLabel13.StylePriority.UseTextAlignment = False
    Me.XrLabel13.Text = "Total Cuenta:"
    Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'XrLabel35
    '
    Me.XrLabel35.Dpi = 254.0!
    Me.XrLabel35.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cant]")})
    Me.XrLabel35.Font = New DXFont("Arial", 6.75!)
    Me.XrLabel35.LocationFloat = New DevExpress.Utils.PointFloat(226.309!, 8.964539E-05!)
    Me.XrLabel35.Name = "XrLabel35"
    Me.XrLabel35.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel35.SizeF = New System.Drawing.SizeF(159.8364!, 27.5624!)
    Me.XrLabel35.StylePriority.UseFont = False
    Me.XrLabel35.Text = "XrLabel4"
    Me.XrLabel35.TextFormatString = "{0:#,##0}"
    '
    'XrLabel4
    '
    Me.XrLabel4.Dpi = 254.0!
    Me.XrLabel4.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(2.499512!, 0.0!)
    Me.XrLabel4.Name = "XrLabel4"
    Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel4.SizeF = New System.Drawing.SizeF(220.7569!, 27.56241!)
    Me.XrLabel4.StylePriority.UseFont = False
    Me.XrLabel4.Text = "Cant. Mov:"
    '
    'ReportFooter
    '
    Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel11, Me.XrLabel9, Me.XrLabel26, Me.lbTotalSaldoAnterior, Me.XrLine6, Me.XrLine2, Me.XrLabel27})
    Me.ReportFooter.Dpi = 254.0!
    Me.ReportFooter.HeightF = 63.5!
    Me.ReportFooter.Name = "ReportFooter"
    '
    'XrLabel11
    '
    Me.XrLabel11.Dpi = 254.0!
    Me.XrLabel11.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[SaldoFinal]")})
    Me.XrLabel11.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(1734.152!, 6.102516!)
    Me.XrLabel11.Name = "XrLabel11"
    Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel11.SizeF = New System.Drawing.SizeF(218.3466!, 35.23437!)
    Me.XrLabel11.StylePriority.UseFont = False
    Me.XrLabel11.StylePriority.UseTextAlignment = False
    Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel11.TextFormatString = "{0:n2}"
    '
    'XrLabel9
    '
    Me.XrLabel9.Dpi = 254.0!
    Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TotalCreditos]")})
    Me.XrLabel9.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(1514.0!, 6.102516!)
    Me.XrLabel9.Name = "XrLabel9"
    Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel9.SizeF = New System.Drawing.SizeF(218.7944!, 35.23437!)
    Me.XrLabel9.StylePriority.UseFont = False
    Me.XrLabel9.StylePriority.UseTextAlignment = False
    Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel9.TextFormatString = "{0:n2}"
    '
    'XrLabel26
    '
    Me.XrLabel26.Dpi = 254.0!
    Me.XrLabel26.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TotalDebitos]")})
    Me.XrLabel26.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel26.LocationFloat = New DevExpress.Utils.PointFloat(1293.849!, 6.10259!)
    Me.XrLabel26.Name = "XrLabel26"
    Me.XrLabel26.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel26.SizeF = New System.Drawing.SizeF(220.1512!, 35.23429!)
    Me.XrLabel26.StylePriority.UseFont = False
    Me.XrLabel26.StylePriority.UseTextAlignment = False
    Me.XrLabel26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    Me.XrLabel26.TextFormatString = "{0:n2}"
    '
    'lbTotalSaldoAnterior
    '
    Me.lbTotalSaldoAnterior.Dpi = 254.0!
    Me.lbTotalSaldoAnterior.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumCount()")})
    Me.lbTotalSaldoAnterior.Font = New DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.lbTotalSaldoAnterior.LocationFloat = New DevExpress.Utils.PointFloat(959.004!, 6.102516!)
    Me.lbTotalSaldoAnterior.Name = "lbTotalSaldoAnterior"
    Me.lbTotalSaldoAnterior.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.lbTotalSaldoAnterior.SizeF = New System.Drawing.SizeF(334.8451!, 35.23415!)
    Me.lbTotalSaldoAnterior.StylePriority.UseFont = False
    Me.lbTotalSaldoAnterior.StylePriority.UseTextAlignment = False
    XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
    Me.lbTotalSaldoAnterior.Summary = XrSummary1
    Me.lbTotalSaldoAnterior.Text = "Total Saldo Anterior"
    Me.lbTotalSaldoAnterior.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    Me.lbTotalSaldoAnterior.TextFormatString = "{0:n2}"
    '
    'XrLine6
    '
    Me.XrLine6.Dpi = 254.0!
    Me.XrLine6.LocationFloat = New DevExpress.Utils.PointFloat(531.1351!, 41.33688!)
    Me.XrLine6.Name = "XrLine6"
    Me.XrLine6.SizeF = New System.Drawing.SizeF(1421.362!, 7.148979!)
    '
    'XrLine2
    '
    Me.XrLine2.Dpi = 254.0!
    Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(531.1351!, 0.0!)
    Me.XrLine2.Name = "XrLine2"
    Me.XrLine2.SizeF = New System.Drawing.SizeF(1421.363!, 6.102726!)
    '
    'XrLabel27
    '
    Me.XrLabel27.Dpi = 254.0!
    Me.XrLabel27.Font = New DXFont("Times New Roman", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
    Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(330.5841!, 6.10281!)
    Me.XrLabel27.Name = "XrLabel27"
    Me.XrLabel27.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel27.SizeF = New System.Drawing.SizeF(254.0002!, 35.23407!)
    Me.XrLabel27.StylePriority.UseFont = False
    Me.XrLabel27.StylePriority.UseTextAlignment = False
    Me.XrLabel27.Text = "Total:"
    Me.XrLabel27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomCenter
    '
    'ObjectDataSource1
    '
    Me.ObjectDataSource1.DataSource = GetType(ElreNor.SaldosAuxiliares)
    Me.ObjectDataSource1.Name = "ObjectDataSource1"
    '
    'GrupoTipoDoc
    '
    Me.GrupoTipoDoc.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel7, Me.XrLabel6, Me.XrLabel3})
    Me.GrupoTipoDoc.Dpi = 254.0!
    Me.GrupoTipoDoc.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("DocumentoTipoComprobante", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("DocumentoIdComprobante", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
    Me.GrupoTipoDoc.HeightF = 42.25598!
    Me.GrupoTipoDoc.Level = 2
    Me.GrupoTipoDoc.Name = "GrupoTipoDoc"
    Me.GrupoTipoDoc.Visible = False
    '
    'PieTipoDoc
    '
    Me.PieTipoDoc.Dpi = 254.0!
    Me.PieTipoDoc.HeightF = 56.58472!
    Me.PieTipoDoc.Level = 2
    Me.PieTipoDoc.Name = "PieTipoDoc"
    Me.PieTipoDoc.Visible = False
    '
    'XrLabel3
    '
    Me.XrLabel3.Dpi = 254.0!
    Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DocumentoTipoComprobante]"), New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Bookmark", "[DocumentoTipoComprobante] + '-' +[DocumentoIdComprobante]")})
    Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(145.1394!, 0.0!)
    Me.XrLabel3.Multiline = True
    Me.XrLabel3.Name = "XrLabel3"
    Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel3.SizeF = New System.Drawing.SizeF(55.48563!, 37.42!)
    Me.XrLabel3.Text = "XrLabel3"
    '
    'XrLabel6
    '
    Me.XrLabel6.Dpi = 254.0!
    Me.XrLabel6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DocumentoIdComprobante]")})
    Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(200.625!, 0.0!)
    Me.XrLabel6.Multiline = True
    Me.XrLabel6.Name = "XrLabel6"
    Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel6.SizeF = New System.Drawing.SizeF(66.14584!, 37.42!)
    Me.XrLabel6.StylePriority.UseTextAlignment = False
    Me.XrLabel6.Text = "XrLabel6"
    Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
    '
    'XrLabel7
    '
    Me.XrLabel7.Dpi = 254.0!
    Me.XrLabel7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DocumentoNombre]")})
    Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(266.7709!, 0.0!)
    Me.XrLabel7.Multiline = True
    Me.XrLabel7.Name = "XrLabel7"
    Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
    Me.XrLabel7.SizeF = New System.Drawing.SizeF(1164.167!, 37.42!)
    Me.XrLabel7.Text = "XrLabel7"
    '
    'subFooter
    '
    Me.subFooter.CanShrink = True
    Me.subFooter.Dpi = 254.0!
    Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
    Me.subFooter.Name = "subFooter"
    Me.subFooter.ReportSource = New MelnoLia.rptBase()
    Me.subFooter.SizeF = New System.Drawing.SizeF(1957.0!, 105.0625!)
    '
    'rptMovimientosTercero
    '
    Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader, Me.PageFooter, Me.DetailReport})
    Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
    Me.DataSource = Me.ObjectDataSource1
    Me.Dpi = 254.0!
    Me.Margins = New DevExpress.Drawing.DXMargins(101.0!, 95.0!, 97.0!, 77.0!)
    Me.PageHeight = 2794
    Me.PageWidth = 2159
    Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
    Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
    Me.SnapGridSize = 25.0!
    Me.Version = "21.1"
    CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents IdNombreCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SaldoAnerior As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents IdCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents CodigoCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents NomCuenta As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel40 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Id_fecha As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel28 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents NumeroOficina As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel32 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel37 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel38 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel39 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel26 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbTotalSaldoAnterior As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine6 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel29 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel30 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel31 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel35 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel43 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel44 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel45 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel46 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel47 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents lbSaldoAnterior As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GrupoTipoDoc As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents PieTipoDoc As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
End Class
