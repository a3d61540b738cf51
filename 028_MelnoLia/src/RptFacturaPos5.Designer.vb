<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RptFacturaPos5
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Requerido por el Diseñador de informes
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Nota: el Diseñador de informes requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de informes.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary6 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(RptFacturaPos5))
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.NombreEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.NombreOficina = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtDireccionEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtNit = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtResponsable = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtFactura = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtFechaFactura = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtCliente = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.TxtSubTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblSubtotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblImpuestos = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtImpuestos = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetalleImpuestos = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.subImpuestos = New DevExpress.XtraReports.UI.XRSubreport()
        Me.SubBandaMensaje = New DevExpress.XtraReports.UI.SubBand()
        Me.idComentario = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblResolucionDian = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblUsuarioCaja = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblFechaSys = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblPeldenixSQL = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.LblMensajeDocumento = New DevExpress.XtraReports.UI.XRRichText()
        Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail1 = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailReport1 = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail2 = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        CType(Me.XrTable1, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LblMensajeDocumento, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectDataSource1, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 11.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 14.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.NombreEmpresa, Me.NombreOficina, Me.TxtDireccionEmpresa, Me.TxtNit, Me.TxtResponsable, Me.TxtFactura, Me.TxtFechaFactura, Me.TxtCliente})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 187.4375!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'NombreEmpresa
        '
        Me.NombreEmpresa.Dpi = 254.0!
        Me.NombreEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.NombreEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.9999926!)
        Me.NombreEmpresa.Name = "NombreEmpresa"
        Me.NombreEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.NombreEmpresa.SizeF = New Drawing.SizeF(478.0!, 29.31585!)
        Me.NombreEmpresa.StylePriority.UseFont = False
        Me.NombreEmpresa.StylePriority.UseTextAlignment = False
        Me.NombreEmpresa.Text = "PELDENIX Sistemas Corporativos S.A.S."
        Me.NombreEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'NombreOficina
        '
        Me.NombreOficina.Dpi = 254.0!
        Me.NombreOficina.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.NombreOficina.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 31.08669!)
        Me.NombreOficina.Name = "NombreOficina"
        Me.NombreOficina.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.NombreOficina.SizeF = New Drawing.SizeF(477.9999!, 29.31585!)
        Me.NombreOficina.StylePriority.UseFont = False
        Me.NombreOficina.StylePriority.UseTextAlignment = False
        Me.NombreOficina.Text = "Oficina: 1 Principal florencia"
        Me.NombreOficina.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtDireccionEmpresa
        '
        Me.TxtDireccionEmpresa.Dpi = 254.0!
        Me.TxtDireccionEmpresa.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtDireccionEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(1.89742!, 60.40254!)
        Me.TxtDireccionEmpresa.Name = "TxtDireccionEmpresa"
        Me.TxtDireccionEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtDireccionEmpresa.SizeF = New Drawing.SizeF(476.1025!, 24.66634!)
        Me.TxtDireccionEmpresa.StylePriority.UseFont = False
        Me.TxtDireccionEmpresa.StylePriority.UseTextAlignment = False
        Me.TxtDireccionEmpresa.Text = "TxtDireccionEmpresa"
        Me.TxtDireccionEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtNit
        '
        Me.TxtNit.Dpi = 254.0!
        Me.TxtNit.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtNit.LocationFloat = New DevExpress.Utils.PointFloat(1.0!, 86.00001!)
        Me.TxtNit.Name = "TxtNit"
        Me.TxtNit.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtNit.SizeF = New Drawing.SizeF(220.2183!, 24.66634!)
        Me.TxtNit.StylePriority.UseFont = False
        Me.TxtNit.StylePriority.UseTextAlignment = False
        Me.TxtNit.Text = "Nit: 900,000,000"
        Me.TxtNit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtResponsable
        '
        Me.TxtResponsable.Dpi = 254.0!
        Me.TxtResponsable.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtResponsable.LocationFloat = New DevExpress.Utils.PointFloat(242.0!, 86.00001!)
        Me.TxtResponsable.Name = "TxtResponsable"
        Me.TxtResponsable.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtResponsable.SizeF = New Drawing.SizeF(236.0!, 24.66634!)
        Me.TxtResponsable.StylePriority.UseFont = False
        Me.TxtResponsable.StylePriority.UseTextAlignment = False
        Me.TxtResponsable.Text = "NO Responsable de IVA"
        Me.TxtResponsable.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtFactura
        '
        Me.TxtFactura.Dpi = 254.0!
        Me.TxtFactura.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtFactura.LocationFloat = New DevExpress.Utils.PointFloat(1.897415!, 110.6663!)
        Me.TxtFactura.Name = "TxtFactura"
        Me.TxtFactura.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtFactura.SizeF = New Drawing.SizeF(476.1025!, 23.66634!)
        Me.TxtFactura.StylePriority.UseFont = False
        Me.TxtFactura.StylePriority.UseTextAlignment = False
        Me.TxtFactura.Text = "FACTURA: PRE-9999999999"
        Me.TxtFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtFechaFactura
        '
        Me.TxtFechaFactura.Dpi = 254.0!
        Me.TxtFechaFactura.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtFechaFactura.LocationFloat = New DevExpress.Utils.PointFloat(1.897461!, 134.3327!)
        Me.TxtFechaFactura.Name = "TxtFechaFactura"
        Me.TxtFechaFactura.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtFechaFactura.SizeF = New Drawing.SizeF(476.1025!, 25.87202!)
        Me.TxtFechaFactura.StylePriority.UseFont = False
        Me.TxtFechaFactura.StylePriority.UseTextAlignment = False
        Me.TxtFechaFactura.Text = "Fecha : Sept-99-0000"
        Me.TxtFechaFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtCliente
        '
        Me.TxtCliente.Dpi = 254.0!
        Me.TxtCliente.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtCliente.LocationFloat = New DevExpress.Utils.PointFloat(3.11226!, 160.2047!)
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtCliente.SizeF = New Drawing.SizeF(474.8877!, 26.51344!)
        Me.TxtCliente.StylePriority.UseFont = False
        Me.TxtCliente.StylePriority.UseTextAlignment = False
        Me.TxtCliente.Text = "Cliente : 12,345,678 Juan Pérez Gómez"
        Me.TxtCliente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 29.98605!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrTable1
        '
        Me.XrTable1.BackColor = System.Drawing.Color.White
        Me.XrTable1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New Drawing.SizeF(477.9999!, 29.76875!)
        Me.XrTable1.StylePriority.UseBackColor = False
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2, Me.XrTableCell4})
        Me.XrTableRow1.Dpi = 254.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Dpi = 254.0!
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Cant"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell1.Weight = 0.4567698025828591R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 254.0!
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Nombre Producto - Presentación"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell2.Weight = 1.8283703080635196R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Dpi = 254.0!
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Valor Item"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell4.Weight = 0.7564099530511712R
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.TxtSubTotal, Me.LblSubtotal, Me.LblImpuestos, Me.TxtImpuestos, Me.TxtTotal, Me.LblTotal})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 83.34103!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.DetalleImpuestos, Me.SubBandaMensaje})
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.8974105!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New Drawing.SizeF(477.1026!, 5.0!)
        '
        'TxtSubTotal
        '
        Me.TxtSubTotal.Dpi = 254.0!
        Me.TxtSubTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos.ValorVenta])")})
        Me.TxtSubTotal.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.TxtSubTotal.LocationFloat = New DevExpress.Utils.PointFloat(348.5576!, 5.0!)
        Me.TxtSubTotal.Name = "TxtSubTotal"
        Me.TxtSubTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtSubTotal.SizeF = New Drawing.SizeF(129.4423!, 23.75961!)
        Me.TxtSubTotal.StylePriority.UseFont = False
        Me.TxtSubTotal.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.TxtSubTotal.Summary = XrSummary4
        Me.TxtSubTotal.Text = "99,999,999.00"
        Me.TxtSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtSubTotal.TextFormatString = "{0:n2}"
        '
        'LblSubtotal
        '
        Me.LblSubtotal.Dpi = 254.0!
        Me.LblSubtotal.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LblSubtotal.LocationFloat = New DevExpress.Utils.PointFloat(237.0066!, 5.0!)
        Me.LblSubtotal.Name = "LblSubtotal"
        Me.LblSubtotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblSubtotal.SizeF = New Drawing.SizeF(111.551!, 24.91217!)
        Me.LblSubtotal.StylePriority.UseFont = False
        Me.LblSubtotal.StylePriority.UseTextAlignment = False
        Me.LblSubtotal.Text = "SubTotal :"
        Me.LblSubtotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'LblImpuestos
        '
        Me.LblImpuestos.Dpi = 254.0!
        Me.LblImpuestos.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LblImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(237.0066!, 30.75959!)
        Me.LblImpuestos.Name = "LblImpuestos"
        Me.LblImpuestos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblImpuestos.SizeF = New Drawing.SizeF(111.5509!, 24.91217!)
        Me.LblImpuestos.StylePriority.UseFont = False
        Me.LblImpuestos.StylePriority.UseTextAlignment = False
        Me.LblImpuestos.Text = "Impuestos :"
        Me.LblImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'TxtImpuestos
        '
        Me.TxtImpuestos.Dpi = 254.0!
        Me.TxtImpuestos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorIva])")})
        Me.TxtImpuestos.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.TxtImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(348.5576!, 30.75961!)
        Me.TxtImpuestos.Name = "TxtImpuestos"
        Me.TxtImpuestos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtImpuestos.SizeF = New Drawing.SizeF(129.4423!, 23.75961!)
        Me.TxtImpuestos.StylePriority.UseFont = False
        Me.TxtImpuestos.StylePriority.UseTextAlignment = False
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.TxtImpuestos.Summary = XrSummary5
        Me.TxtImpuestos.Text = "99,999,999.00"
        Me.TxtImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtImpuestos.TextFormatString = "{0:n2}"
        '
        'TxtTotal
        '
        Me.TxtTotal.Dpi = 254.0!
        Me.TxtTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorTotal])")})
        Me.TxtTotal.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.TxtTotal.LocationFloat = New DevExpress.Utils.PointFloat(348.5576!, 55.67179!)
        Me.TxtTotal.Name = "TxtTotal"
        Me.TxtTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtTotal.SizeF = New Drawing.SizeF(129.4423!, 23.75961!)
        Me.TxtTotal.StylePriority.UseFont = False
        Me.TxtTotal.StylePriority.UseTextAlignment = False
        XrSummary6.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.TxtTotal.Summary = XrSummary6
        Me.TxtTotal.Text = "99,999,999.00"
        Me.TxtTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtTotal.TextFormatString = "{0:n2}"
        '
        'LblTotal
        '
        Me.LblTotal.Dpi = 254.0!
        Me.LblTotal.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LblTotal.LocationFloat = New DevExpress.Utils.PointFloat(237.0066!, 55.67175!)
        Me.LblTotal.Name = "LblTotal"
        Me.LblTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblTotal.SizeF = New Drawing.SizeF(111.5509!, 24.91217!)
        Me.LblTotal.StylePriority.UseFont = False
        Me.LblTotal.StylePriority.UseTextAlignment = False
        Me.LblTotal.Text = "Valor Total :"
        Me.LblTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'DetalleImpuestos
        '
        Me.DetalleImpuestos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine2, Me.subImpuestos})
        Me.DetalleImpuestos.Dpi = 254.0!
        Me.DetalleImpuestos.HeightF = 48.09864!
        Me.DetalleImpuestos.Name = "DetalleImpuestos"
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 43.09864!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New Drawing.SizeF(477.1026!, 5.0!)
        '
        'subImpuestos
        '
        Me.subImpuestos.Dpi = 254.0!
        Me.subImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subImpuestos.Name = "subImpuestos"
        Me.subImpuestos.SizeF = New Drawing.SizeF(475.0!, 43.0!)
        '
        'SubBandaMensaje
        '
        Me.SubBandaMensaje.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.idComentario, Me.XrLabel36})
        Me.SubBandaMensaje.Dpi = 254.0!
        Me.SubBandaMensaje.HeightF = 27.91496!
        Me.SubBandaMensaje.Name = "SubBandaMensaje"
        '
        'idComentario
        '
        Me.idComentario.Dpi = 254.0!
        Me.idComentario.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Comentario]")})
        Me.idComentario.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.idComentario.LocationFloat = New DevExpress.Utils.PointFloat(205.3162!, 0.0!)
        Me.idComentario.Multiline = True
        Me.idComentario.Name = "idComentario"
        Me.idComentario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idComentario.SizeF = New Drawing.SizeF(270.8086!, 27.91496!)
        Me.idComentario.StylePriority.UseFont = False
        Me.idComentario.StylePriority.UseTextAlignment = False
        Me.idComentario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel36
        '
        Me.XrLabel36.Dpi = 254.0!
        Me.XrLabel36.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel36.Name = "XrLabel36"
        Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel36.SizeF = New Drawing.SizeF(205.3162!, 27.91496!)
        Me.XrLabel36.StylePriority.UseFont = False
        Me.XrLabel36.StylePriority.UseTextAlignment = False
        Me.XrLabel36.Text = "Comentario:"
        Me.XrLabel36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'LblResolucionDian
        '
        Me.LblResolucionDian.Dpi = 254.0!
        Me.LblResolucionDian.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ObjetoResolucionDIAN].[NombreResolucion]")})
        Me.LblResolucionDian.Font = New DevExpress.Drawing.DXFont("Times New Roman", 6.0!)
        Me.LblResolucionDian.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 2.055563!)
        Me.LblResolucionDian.Name = "LblResolucionDian"
        Me.LblResolucionDian.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblResolucionDian.SizeF = New Drawing.SizeF(476.1248!, 23.45169!)
        Me.LblResolucionDian.StylePriority.UseFont = False
        Me.LblResolucionDian.StylePriority.UseTextAlignment = False
        Me.LblResolucionDian.Text = "Resolucion DIAN"
        Me.LblResolucionDian.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'LblUsuarioCaja
        '
        Me.LblUsuarioCaja.Dpi = 254.0!
        Me.LblUsuarioCaja.Font = New DevExpress.Drawing.DXFont("Times New Roman", 6.0!)
        Me.LblUsuarioCaja.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 30.50729!)
        Me.LblUsuarioCaja.Name = "LblUsuarioCaja"
        Me.LblUsuarioCaja.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblUsuarioCaja.SizeF = New Drawing.SizeF(476.1248!, 23.45169!)
        Me.LblUsuarioCaja.StylePriority.UseFont = False
        Me.LblUsuarioCaja.StylePriority.UseTextAlignment = False
        Me.LblUsuarioCaja.Text = "Usuario - Caja"
        Me.LblUsuarioCaja.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'LblFechaSys
        '
        Me.LblFechaSys.Dpi = 254.0!
        Me.LblFechaSys.Font = New DevExpress.Drawing.DXFont("Times New Roman", 6.0!)
        Me.LblFechaSys.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 53.95898!)
        Me.LblFechaSys.Name = "LblFechaSys"
        Me.LblFechaSys.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblFechaSys.SizeF = New Drawing.SizeF(476.1248!, 23.45169!)
        Me.LblFechaSys.StylePriority.UseFont = False
        Me.LblFechaSys.StylePriority.UseTextAlignment = False
        Me.LblFechaSys.Text = "Fecha del Sistema"
        Me.LblFechaSys.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'LblPeldenixSQL
        '
        Me.LblPeldenixSQL.Dpi = 254.0!
        Me.LblPeldenixSQL.Font = New DevExpress.Drawing.DXFont("Times New Roman", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LblPeldenixSQL.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 77.41067!)
        Me.LblPeldenixSQL.Name = "LblPeldenixSQL"
        Me.LblPeldenixSQL.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblPeldenixSQL.SizeF = New Drawing.SizeF(477.9999!, 23.45168!)
        Me.LblPeldenixSQL.StylePriority.UseFont = False
        Me.LblPeldenixSQL.StylePriority.UseTextAlignment = False
        Me.LblPeldenixSQL.Text = "Software PELDENIX SQL"
        Me.LblPeldenixSQL.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblMensajeDocumento, Me.LblResolucionDian, Me.LblFechaSys, Me.LblUsuarioCaja, Me.LblPeldenixSQL})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 119.3139!
        Me.PageFooter.Name = "PageFooter"
        '
        'LblMensajeDocumento
        '
        Me.LblMensajeDocumento.Dpi = 254.0!
        Me.LblMensajeDocumento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Rtf", "[ObjetoComprobante].[Mensaje]")})
        Me.LblMensajeDocumento.Font = New DevExpress.Drawing.DXFont("Times New Roman", 3.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblMensajeDocumento.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 25.5073!)
        Me.LblMensajeDocumento.Name = "LblMensajeDocumento"
        Me.LblMensajeDocumento.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblMensajeDocumento.SerializableRtfString = resources.GetString("LblMensajeDocumento.SerializableRtfString")
        Me.LblMensajeDocumento.SizeF = New Drawing.SizeF(476.1248!, 5.0!)
        '
        'DetailReport
        '
        Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail1, Me.DetailReport1})
        Me.DetailReport.DataMember = "Movimientos"
        Me.DetailReport.DataSource = Me.ObjectDataSource1
        Me.DetailReport.Dpi = 254.0!
        Me.DetailReport.Level = 0
        Me.DetailReport.Name = "DetailReport"
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2})
        Me.Detail1.Dpi = 254.0!
        Me.Detail1.HeightF = 27.64081!
        Me.Detail1.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail1.Name = "Detail1"
        '
        'XrTable2
        '
        Me.XrTable2.Dpi = 254.0!
        Me.XrTable2.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New Drawing.SizeF(477.9999!, 25.95033!)
        Me.XrTable2.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.XrTableCell6, Me.XrTableCell5, Me.XrTableCell8})
        Me.XrTableRow2.Dpi = 254.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Dpi = 254.0!
        Me.XrTableCell3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[CantidadPresentacion]")})
        Me.XrTableCell3.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell3.Weight = 0.7402366318518112R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.CanGrow = False
        Me.XrTableCell6.Dpi = 254.0!
        Me.XrTableCell6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", resources.GetString("XrTableCell6.ExpressionBindings"))})
        Me.XrTableCell6.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.Weight = 2.1132555050672925R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.CanGrow = False
        Me.XrTableCell5.Dpi = 254.0!
        Me.XrTableCell5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[Referencia]")})
        Me.XrTableCell5.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell5.Weight = 0.8497836651885767R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Dpi = 254.0!
        Me.XrTableCell8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Movimientos].[ValorTotal]")})
        Me.XrTableCell8.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell8.TextFormatString = "{0:n2}"
        Me.XrTableCell8.Weight = 1.2258304914902802R
        '
        'DetailReport1
        '
        Me.DetailReport1.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail2})
        Me.DetailReport1.DataMember = "Movimientos.ListaSeriales"
        Me.DetailReport1.DataSource = Me.ObjectDataSource1
        Me.DetailReport1.Dpi = 254.0!
        Me.DetailReport1.Level = 0
        Me.DetailReport1.Name = "DetailReport1"
        Me.DetailReport1.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'Detail2
        '
        Me.Detail2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1})
        Me.Detail2.Dpi = 254.0!
        Me.Detail2.HeightF = 26.26947!
        Me.Detail2.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail2.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.Detail2.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail2.Name = "Detail2"
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'S/N ' + [Serial]")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(12.00199!, 0.3890931!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New Drawing.SizeF(476.1034!, 25.88038!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ZalvaBex.DocumentoInventarioConsulta)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'RptFacturaPos5
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.PageFooter, Me.DetailReport})
        Me.ComponentStorage.AddRange(New ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(1.0!, 0.0!, 11.0!, 14.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 500
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.RollPaper = True
        Me.SnapGridSize = 25.0!
        Me.Version = "21.1"
        CType(Me.XrTable1, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LblMensajeDocumento, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectDataSource1, ComponentModel.ISupportInitialize).EndInit()
        CType(Me, ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents NombreEmpresa As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents NombreOficina As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtDireccionEmpresa As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtNit As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtResponsable As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtFactura As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtFechaFactura As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtCliente As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents TxtSubTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblSubtotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblImpuestos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtImpuestos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblResolucionDian As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblUsuarioCaja As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblFechaSys As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblPeldenixSQL As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents LblMensajeDocumento As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents DetalleImpuestos As DevExpress.XtraReports.UI.SubBand
    Public WithEvents subImpuestos As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents DetailReport1 As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail2 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents idComentario As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel36 As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents SubBandaMensaje As DevExpress.XtraReports.UI.SubBand
End Class
