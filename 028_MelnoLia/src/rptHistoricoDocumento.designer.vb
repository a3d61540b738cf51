<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptHistoricoDocumento
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Microsoft Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Microsoft Designer
    'It can be modified using the Microsoft Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tablaVersion = New DevExpress.XtraReports.UI.XRTable()
        Me.filaVersion = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbNombreVersion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbFechaModifica = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbUsuarioModifica = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbTerminal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tablaTitulo = New DevExpress.XtraReports.UI.XRTable()
        Me.filaTitulo = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbTituloDocumento = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailReportCambios = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.encabezadoCambios = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.tablaTitulosCambios = New DevExpress.XtraReports.UI.XRTable()
        Me.filaTitulosCambios = New DevExpress.XtraReports.UI.XRTableRow()
        Me.ctAmbito = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctDescripcion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.detalleCambios = New DevExpress.XtraReports.UI.DetailBand()
        Me.tablaCambio = New DevExpress.XtraReports.UI.XRTable()
        Me.filaCambio = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbAmbito = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbDescripcion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailReportMovimientos = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.encabezadoMovimientos = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.lbResumenDocumento = New DevExpress.XtraReports.UI.XRLabel()
        Me.tablaTitulosMovimientos = New DevExpress.XtraReports.UI.XRTable()
        Me.filaTitulosMovimientos = New DevExpress.XtraReports.UI.XRTableRow()
        Me.ctItem = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctRubro = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctNombreCuenta = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctFuente = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ctValor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.detalleMovimientos = New DevExpress.XtraReports.UI.DetailBand()
        Me.tablaMovimiento = New DevExpress.XtraReports.UI.XRTable()
        Me.filaMovimiento = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lbItem = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbRubro = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbNombreCuenta = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbFuente = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbValorMovimiento = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lbTotalCambios = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me.tablaVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaTitulosCambios, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaCambio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaTitulosMovimientos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaMovimiento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 34.39583!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 26.45833!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaVersion})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 63.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        '
        'tablaVersion
        '
        Me.tablaVersion.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaVersion.BackColor = System.Drawing.Color.Gainsboro
        Me.tablaVersion.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaVersion.Dpi = 254.0!
        Me.tablaVersion.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaVersion.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 15.0!)
        Me.tablaVersion.Name = "tablaVersion"
        Me.tablaVersion.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaVersion.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaVersion})
        Me.tablaVersion.SizeF = New System.Drawing.SizeF(2111.0!, 48.0!)
        '
        'filaVersion
        '
        Me.filaVersion.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbNombreVersion, Me.lbFechaModifica, Me.lbUsuarioModifica, Me.lbTerminal})
        Me.filaVersion.Dpi = 254.0!
        Me.filaVersion.Name = "filaVersion"
        Me.filaVersion.Weight = 1.0R
        '
        'lbNombreVersion
        '
        Me.lbNombreVersion.Dpi = 254.0!
        Me.lbNombreVersion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreVersion]")})
        Me.lbNombreVersion.Multiline = True
        Me.lbNombreVersion.Name = "lbNombreVersion"
        Me.lbNombreVersion.Text = "lbNombreVersion"
        Me.lbNombreVersion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbNombreVersion.Weight = 400.0R
        '
        'lbFechaModifica
        '
        Me.lbFechaModifica.Dpi = 254.0!
        Me.lbFechaModifica.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaModifica]")})
        Me.lbFechaModifica.Multiline = True
        Me.lbFechaModifica.Name = "lbFechaModifica"
        Me.lbFechaModifica.Text = "lbFechaModifica"
        Me.lbFechaModifica.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbFechaModifica.TextFormatString = "{0:dd/MM/yyyy hh:mm tt}"
        Me.lbFechaModifica.Weight = 450.0R
        '
        'lbUsuarioModifica
        '
        Me.lbUsuarioModifica.Dpi = 254.0!
        Me.lbUsuarioModifica.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'Usuario: ' + [UsuarioModifica]")})
        Me.lbUsuarioModifica.Multiline = True
        Me.lbUsuarioModifica.Name = "lbUsuarioModifica"
        Me.lbUsuarioModifica.Text = "lbUsuarioModifica"
        Me.lbUsuarioModifica.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbUsuarioModifica.Weight = 600.0R
        '
        'lbTerminal
        '
        Me.lbTerminal.Dpi = 254.0!
        Me.lbTerminal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'Terminal: ' + [Terminal]")})
        Me.lbTerminal.Multiline = True
        Me.lbTerminal.Name = "lbTerminal"
        Me.lbTerminal.Text = "lbTerminal"
        Me.lbTerminal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbTerminal.Weight = 661.0R
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader, Me.tablaTitulo})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 350.0!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2111.0!, 256.6458!)
        '
        'tablaTitulo
        '
        Me.tablaTitulo.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaTitulo.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaTitulo.Dpi = 254.0!
        Me.tablaTitulo.Font = New DevExpress.Drawing.DXFont("Arial", 11.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTitulo.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 276.6458!)
        Me.tablaTitulo.Name = "tablaTitulo"
        Me.tablaTitulo.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaTitulo.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaTitulo})
        Me.tablaTitulo.SizeF = New System.Drawing.SizeF(2111.0!, 62.0!)
        '
        'filaTitulo
        '
        Me.filaTitulo.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbTituloDocumento})
        Me.filaTitulo.Dpi = 254.0!
        Me.filaTitulo.Name = "filaTitulo"
        Me.filaTitulo.Weight = 1.0R
        '
        'lbTituloDocumento
        '
        Me.lbTituloDocumento.Dpi = 254.0!
        Me.lbTituloDocumento.Multiline = True
        Me.lbTituloDocumento.Name = "lbTituloDocumento"
        Me.lbTituloDocumento.Text = "lbTituloDocumento"
        Me.lbTituloDocumento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbTituloDocumento.Weight = 2111.0R
        '
        'DetailReportCambios
        '
        Me.DetailReportCambios.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.encabezadoCambios, Me.detalleCambios})
        Me.DetailReportCambios.DataMember = "Cambios"
        Me.DetailReportCambios.Dpi = 254.0!
        Me.DetailReportCambios.Level = 0
        Me.DetailReportCambios.Name = "DetailReportCambios"
        '
        'encabezadoCambios
        '
        Me.encabezadoCambios.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaTitulosCambios})
        Me.encabezadoCambios.Dpi = 254.0!
        Me.encabezadoCambios.HeightF = 48.0!
        Me.encabezadoCambios.Name = "encabezadoCambios"
        '
        'tablaTitulosCambios
        '
        Me.tablaTitulosCambios.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaTitulosCambios.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaTitulosCambios.Dpi = 254.0!
        Me.tablaTitulosCambios.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTitulosCambios.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tablaTitulosCambios.Name = "tablaTitulosCambios"
        Me.tablaTitulosCambios.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaTitulosCambios.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaTitulosCambios})
        Me.tablaTitulosCambios.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
        '
        'filaTitulosCambios
        '
        Me.filaTitulosCambios.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.ctAmbito, Me.ctDescripcion})
        Me.filaTitulosCambios.Dpi = 254.0!
        Me.filaTitulosCambios.Name = "filaTitulosCambios"
        Me.filaTitulosCambios.Weight = 1.0R
        '
        'ctAmbito
        '
        Me.ctAmbito.Dpi = 254.0!
        Me.ctAmbito.Multiline = True
        Me.ctAmbito.Name = "ctAmbito"
        Me.ctAmbito.Text = "Dónde"
        Me.ctAmbito.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctAmbito.Weight = 320.0R
        '
        'ctDescripcion
        '
        Me.ctDescripcion.Dpi = 254.0!
        Me.ctDescripcion.Multiline = True
        Me.ctDescripcion.Name = "ctDescripcion"
        Me.ctDescripcion.Text = "Cambio"
        Me.ctDescripcion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctDescripcion.Weight = 1791.0R
        '
        'detalleCambios
        '
        Me.detalleCambios.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaCambio})
        Me.detalleCambios.Dpi = 254.0!
        Me.detalleCambios.HeightF = 45.0!
        Me.detalleCambios.Name = "detalleCambios"
        '
        'tablaCambio
        '
        Me.tablaCambio.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaCambio.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaCambio.Dpi = 254.0!
        Me.tablaCambio.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tablaCambio.Name = "tablaCambio"
        Me.tablaCambio.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaCambio.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaCambio})
        Me.tablaCambio.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
        '
        'filaCambio
        '
        Me.filaCambio.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbAmbito, Me.lbDescripcion})
        Me.filaCambio.Dpi = 254.0!
        Me.filaCambio.Name = "filaCambio"
        Me.filaCambio.Weight = 1.0R
        '
        'lbAmbito
        '
        Me.lbAmbito.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbAmbito.Dpi = 254.0!
        Me.lbAmbito.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Ambito]")})
        Me.lbAmbito.Multiline = True
        Me.lbAmbito.Name = "lbAmbito"
        Me.lbAmbito.StylePriority.UseBorders = False
        Me.lbAmbito.Text = "lbAmbito"
        Me.lbAmbito.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.lbAmbito.Weight = 320.0R
        '
        'lbDescripcion
        '
        Me.lbDescripcion.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbDescripcion.Dpi = 254.0!
        Me.lbDescripcion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Descripcion]")})
        Me.lbDescripcion.Multiline = True
        Me.lbDescripcion.Name = "lbDescripcion"
        Me.lbDescripcion.StylePriority.UseBorders = False
        Me.lbDescripcion.Text = "lbDescripcion"
        Me.lbDescripcion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.lbDescripcion.Weight = 1791.0R
        '
        'DetailReportMovimientos
        '
        Me.DetailReportMovimientos.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.encabezadoMovimientos, Me.detalleMovimientos})
        Me.DetailReportMovimientos.DataMember = "Movimientos"
        Me.DetailReportMovimientos.Dpi = 254.0!
        Me.DetailReportMovimientos.Level = 1
        Me.DetailReportMovimientos.Name = "DetailReportMovimientos"
        '
        'encabezadoMovimientos
        '
        Me.encabezadoMovimientos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbResumenDocumento, Me.tablaTitulosMovimientos})
        Me.encabezadoMovimientos.Dpi = 254.0!
        Me.encabezadoMovimientos.HeightF = 145.0!
        Me.encabezadoMovimientos.Name = "encabezadoMovimientos"
        '
        'lbResumenDocumento
        '
        Me.lbResumenDocumento.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbResumenDocumento.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbResumenDocumento.Dpi = 254.0!
        Me.lbResumenDocumento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ResumenDocumento]")})
        Me.lbResumenDocumento.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 10.0!)
        Me.lbResumenDocumento.Multiline = True
        Me.lbResumenDocumento.Name = "lbResumenDocumento"
        Me.lbResumenDocumento.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 8, 8, 254.0!)
        Me.lbResumenDocumento.SizeF = New System.Drawing.SizeF(2111.0!, 85.0!)
        Me.lbResumenDocumento.StylePriority.UseBorders = False
        Me.lbResumenDocumento.StylePriority.UsePadding = False
        Me.lbResumenDocumento.StylePriority.UseTextAlignment = False
        Me.lbResumenDocumento.Text = "lbResumenDocumento"
        Me.lbResumenDocumento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tablaTitulosMovimientos
        '
        Me.tablaTitulosMovimientos.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaTitulosMovimientos.BackColor = System.Drawing.Color.Gainsboro
        Me.tablaTitulosMovimientos.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaTitulosMovimientos.Dpi = 254.0!
        Me.tablaTitulosMovimientos.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTitulosMovimientos.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 100.0!)
        Me.tablaTitulosMovimientos.Name = "tablaTitulosMovimientos"
        Me.tablaTitulosMovimientos.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaTitulosMovimientos.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaTitulosMovimientos})
        Me.tablaTitulosMovimientos.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
        '
        'filaTitulosMovimientos
        '
        Me.filaTitulosMovimientos.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.ctItem, Me.ctRubro, Me.ctNombreCuenta, Me.ctFuente, Me.ctValor})
        Me.filaTitulosMovimientos.Dpi = 254.0!
        Me.filaTitulosMovimientos.Name = "filaTitulosMovimientos"
        Me.filaTitulosMovimientos.Weight = 1.0R
        '
        'ctItem
        '
        Me.ctItem.Dpi = 254.0!
        Me.ctItem.Multiline = True
        Me.ctItem.Name = "ctItem"
        Me.ctItem.Text = "Ítem"
        Me.ctItem.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctItem.Weight = 120.0R
        '
        'ctRubro
        '
        Me.ctRubro.Dpi = 254.0!
        Me.ctRubro.Multiline = True
        Me.ctRubro.Name = "ctRubro"
        Me.ctRubro.Text = "Rubro"
        Me.ctRubro.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctRubro.Weight = 320.0R
        '
        'ctNombreCuenta
        '
        Me.ctNombreCuenta.Dpi = 254.0!
        Me.ctNombreCuenta.Multiline = True
        Me.ctNombreCuenta.Name = "ctNombreCuenta"
        Me.ctNombreCuenta.Text = "Nombre del Rubro"
        Me.ctNombreCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctNombreCuenta.Weight = 900.0R
        '
        'ctFuente
        '
        Me.ctFuente.Dpi = 254.0!
        Me.ctFuente.Multiline = True
        Me.ctFuente.Name = "ctFuente"
        Me.ctFuente.Text = "Fuente"
        Me.ctFuente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctFuente.Weight = 457.0R
        '
        'ctValor
        '
        Me.ctValor.Dpi = 254.0!
        Me.ctValor.Multiline = True
        Me.ctValor.Name = "ctValor"
        Me.ctValor.Text = "Valor"
        Me.ctValor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.ctValor.Weight = 314.0R
        '
        'detalleMovimientos
        '
        Me.detalleMovimientos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaMovimiento})
        Me.detalleMovimientos.Dpi = 254.0!
        Me.detalleMovimientos.HeightF = 45.0!
        Me.detalleMovimientos.Name = "detalleMovimientos"
        '
        'tablaMovimiento
        '
        Me.tablaMovimiento.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.tablaMovimiento.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tablaMovimiento.Dpi = 254.0!
        Me.tablaMovimiento.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tablaMovimiento.Name = "tablaMovimiento"
        Me.tablaMovimiento.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.tablaMovimiento.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.filaMovimiento})
        Me.tablaMovimiento.SizeF = New System.Drawing.SizeF(2111.0!, 45.0!)
        '
        'filaMovimiento
        '
        Me.filaMovimiento.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbItem, Me.lbRubro, Me.lbNombreCuenta, Me.lbFuente, Me.lbValorMovimiento})
        Me.filaMovimiento.Dpi = 254.0!
        Me.filaMovimiento.Name = "filaMovimiento"
        Me.filaMovimiento.Weight = 1.0R
        '
        'lbItem
        '
        Me.lbItem.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbItem.Dpi = 254.0!
        Me.lbItem.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Item]")})
        Me.lbItem.Multiline = True
        Me.lbItem.Name = "lbItem"
        Me.lbItem.StylePriority.UseBorders = False
        Me.lbItem.Text = "lbItem"
        Me.lbItem.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbItem.Weight = 120.0R
        '
        'lbRubro
        '
        Me.lbRubro.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbRubro.Dpi = 254.0!
        Me.lbRubro.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CtaPto]")})
        Me.lbRubro.Multiline = True
        Me.lbRubro.Name = "lbRubro"
        Me.lbRubro.StylePriority.UseBorders = False
        Me.lbRubro.Text = "lbRubro"
        Me.lbRubro.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbRubro.Weight = 320.0R
        '
        'lbNombreCuenta
        '
        Me.lbNombreCuenta.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbNombreCuenta.Dpi = 254.0!
        Me.lbNombreCuenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreCuenta]")})
        Me.lbNombreCuenta.Multiline = True
        Me.lbNombreCuenta.Name = "lbNombreCuenta"
        Me.lbNombreCuenta.StylePriority.UseBorders = False
        Me.lbNombreCuenta.Text = "lbNombreCuenta"
        Me.lbNombreCuenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbNombreCuenta.Weight = 900.0R
        '
        'lbFuente
        '
        Me.lbFuente.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbFuente.Dpi = 254.0!
        Me.lbFuente.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreFuente]")})
        Me.lbFuente.Multiline = True
        Me.lbFuente.Name = "lbFuente"
        Me.lbFuente.StylePriority.UseBorders = False
        Me.lbFuente.Text = "lbFuente"
        Me.lbFuente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbFuente.Weight = 457.0R
        '
        'lbValorMovimiento
        '
        Me.lbValorMovimiento.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorMovimiento.Dpi = 254.0!
        Me.lbValorMovimiento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.lbValorMovimiento.Multiline = True
        Me.lbValorMovimiento.Name = "lbValorMovimiento"
        Me.lbValorMovimiento.StylePriority.UseBorders = False
        Me.lbValorMovimiento.Text = "lbValorMovimiento"
        Me.lbValorMovimiento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbValorMovimiento.TextFormatString = "{0:$#,##0.00}"
        Me.lbValorMovimiento.Weight = 314.0R
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTotalCambios})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 60.0!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'lbTotalCambios
        '
        Me.lbTotalCambios.AnchorHorizontal = CType((DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left Or DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right), DevExpress.XtraReports.UI.HorizontalAnchorStyles)
        Me.lbTotalCambios.Dpi = 254.0!
        Me.lbTotalCambios.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTotalCambios.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 15.0!)
        Me.lbTotalCambios.Multiline = True
        Me.lbTotalCambios.Name = "lbTotalCambios"
        Me.lbTotalCambios.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 5, 5, 254.0!)
        Me.lbTotalCambios.SizeF = New System.Drawing.SizeF(2111.0!, 42.0!)
        Me.lbTotalCambios.StylePriority.UseFont = False
        Me.lbTotalCambios.StylePriority.UsePadding = False
        Me.lbTotalCambios.StylePriority.UseTextAlignment = False
        Me.lbTotalCambios.Text = "lbTotalCambios"
        Me.lbTotalCambios.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 163.8301!
        Me.PageFooter.Name = "PageFooter"
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.SizeF = New System.Drawing.SizeF(2111.0!, 152.2372!)
        '
        'rptHistoricoDocumento
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.DetailReportCambios, Me.DetailReportMovimientos, Me.ReportFooter, Me.PageFooter})
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.Margins = New DevExpress.Drawing.DXMargins(24.0!, 24.0!, 34.39583!, 26.45833!)
        Me.PageHeightF = 2794
        Me.PageWidthF = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "26.1"
        CType(Me.tablaVersion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaTitulo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaTitulosCambios, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaCambio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaTitulosMovimientos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaMovimiento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents tablaVersion As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaVersion As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbNombreVersion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbFechaModifica As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbUsuarioModifica As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbTerminal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tablaTitulo As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaTitulo As DevExpress.XtraReports.UI.XRTableRow
    Public WithEvents lbTituloDocumento As DevExpress.XtraReports.UI.XRTableCell
    Public WithEvents DetailReportCambios As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents encabezadoCambios As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents tablaTitulosCambios As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaTitulosCambios As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents ctAmbito As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctDescripcion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents detalleCambios As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents tablaCambio As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaCambio As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbAmbito As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbDescripcion As DevExpress.XtraReports.UI.XRTableCell
    Public WithEvents DetailReportMovimientos As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents encabezadoMovimientos As DevExpress.XtraReports.UI.ReportHeaderBand
    Public WithEvents lbResumenDocumento As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tablaTitulosMovimientos As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaTitulosMovimientos As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents ctItem As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctRubro As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctNombreCuenta As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctFuente As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ctValor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents detalleMovimientos As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents tablaMovimiento As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents filaMovimiento As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbItem As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbRubro As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbNombreCuenta As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbFuente As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbValorMovimiento As DevExpress.XtraReports.UI.XRTableCell
    Public WithEvents lbTotalCambios As DevExpress.XtraReports.UI.XRLabel
End Class
