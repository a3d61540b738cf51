''' <summary>
''' Lays out a DevExpress report of product sales, fed by an object data source typed to
''' ZalvaBex.VentasProductos. Rows are grouped and sorted by Codigo and then Codvendedor, and each
''' group prints one detail row with code, name, category, seller, sales and quantity under the
''' page-header titles. The Detail band adds per-row totals and TablaVentas, which BeforePrint fills
''' with one row per entry of ListaMeses. Group-footer and report-footer cells sum Ventatotal and
''' CantidadTotal. The header subreport gets no source here, while the footer subreport is given an
''' rptBase.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class rptInformeVentasProductos
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport reemplaza al método Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, not from the finalizer path.
        ' The base Dispose runs in both cases.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TablaVentas = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.tablaTitulos = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.celdaTituloCodigoProducto = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaTituloNombreProducto = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaTituloCategoria = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaTituloVendedor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaTituloVentaTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaTituloCantidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.tablaTotalesReporte = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.GrupoProducto = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lbCodigo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.GrupoDatos = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.tablaDetalles = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.celdaCodigoProducto = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaNombreProducto = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaCategoria = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaVendedor = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaVentaTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaCantidad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.PieGrupo = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.TablaVentas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaTitulos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaTotalesReporte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaDetalles, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.BottomMargin.HeightF = 48.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel5, Me.XrLabel4, Me.XrLabel3, Me.XrLabel2, Me.TablaVentas})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 56.17251!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadTotal]")})
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(1550.0!, 6.172508!)
        Me.XrLabel5.Multiline = True
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(475.0!, 36.0!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel5.TextFormatString = "{0:#,##0.##}"
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(1075.0!, 6.172508!)
        Me.XrLabel4.Multiline = True
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(475.0!, 36.0!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UsePadding = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Cantidad Total:"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel3
        '
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Ventatotal]")})
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(500.0!, 6.172508!)
        Me.XrLabel3.Multiline = True
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(475.0!, 36.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UsePadding = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel3.TextFormatString = "{0:c2}"
        '
        'XrLabel2
        '
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(25.00001!, 6.172508!)
        Me.XrLabel2.Multiline = True
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(475.0!, 36.0!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Venta Total:"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'TablaVentas
        '
        Me.TablaVentas.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.TablaVentas.Dpi = 254.0!
        Me.TablaVentas.LocationFloat = New DevExpress.Utils.PointFloat(25.00001!, 0.0!)
        Me.TablaVentas.Name = "TablaVentas"
        Me.TablaVentas.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.TablaVentas.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchPreviousCell
        Me.TablaVentas.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.TablaVentas.SizeF = New System.Drawing.SizeF(2003.0!, 6.172508!)
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow1.Dpi = 254.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Dpi = 254.0!
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Weight = 1.0R
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 229.0!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2053.0!, 229.0!)
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 132.3687!
        Me.PageFooter.Name = "PageFooter"
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New MelnoLia.rptBase()
        Me.subFooter.SizeF = New System.Drawing.SizeF(2053.0!, 132.3687!)
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaTitulos})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 31.75!
        Me.PageHeader.Name = "PageHeader"
        '
        'tablaTitulos
        '
        Me.tablaTitulos.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.tablaTitulos.BackColor = System.Drawing.Color.Gainsboro
        Me.tablaTitulos.Dpi = 254.0!
        Me.tablaTitulos.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTitulos.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tablaTitulos.Name = "tablaTitulos"
        Me.tablaTitulos.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.tablaTitulos.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.tablaTitulos.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.tablaTitulos.SizeF = New System.Drawing.SizeF(2053.0!, 31.75!)
        Me.tablaTitulos.StylePriority.UseBackColor = False
        Me.tablaTitulos.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.celdaTituloCodigoProducto, Me.celdaTituloNombreProducto, Me.celdaTituloCategoria, Me.celdaTituloVendedor, Me.celdaTituloVentaTotal, Me.celdaTituloCantidad})
        Me.XrTableRow2.Dpi = 254.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'celdaTituloCodigoProducto
        '
        Me.celdaTituloCodigoProducto.Dpi = 254.0!
        Me.celdaTituloCodigoProducto.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.celdaTituloCodigoProducto.Multiline = True
        Me.celdaTituloCodigoProducto.Name = "celdaTituloCodigoProducto"
        Me.celdaTituloCodigoProducto.StylePriority.UseFont = False
        Me.celdaTituloCodigoProducto.StylePriority.UseTextAlignment = False
        Me.celdaTituloCodigoProducto.Text = "Codigo"
        Me.celdaTituloCodigoProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.celdaTituloCodigoProducto.Weight = 0.6912997320253731R
        '
        'celdaTituloNombreProducto
        '
        Me.celdaTituloNombreProducto.Dpi = 254.0!
        Me.celdaTituloNombreProducto.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.celdaTituloNombreProducto.Multiline = True
        Me.celdaTituloNombreProducto.Name = "celdaTituloNombreProducto"
        Me.celdaTituloNombreProducto.StylePriority.UseFont = False
        Me.celdaTituloNombreProducto.StylePriority.UseTextAlignment = False
        Me.celdaTituloNombreProducto.Text = "Nombre del Producto"
        Me.celdaTituloNombreProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.celdaTituloNombreProducto.Weight = 2.7115645999300684R
        '
        'celdaTituloCategoria
        '
        Me.celdaTituloCategoria.Dpi = 254.0!
        Me.celdaTituloCategoria.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.celdaTituloCategoria.Multiline = True
        Me.celdaTituloCategoria.Name = "celdaTituloCategoria"
        Me.celdaTituloCategoria.StylePriority.UseFont = False
        Me.celdaTituloCategoria.StylePriority.UseTextAlignment = False
        Me.celdaTituloCategoria.Text = "Categoria"
        Me.celdaTituloCategoria.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.celdaTituloCategoria.Weight = 1.3532147771479126R
        '
        'celdaTituloVendedor
        '
        Me.celdaTituloVendedor.Dpi = 254.0!
        Me.celdaTituloVendedor.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.celdaTituloVendedor.Multiline = True
        Me.celdaTituloVendedor.Name = "celdaTituloVendedor"
        Me.celdaTituloVendedor.StylePriority.UseFont = False
        Me.celdaTituloVendedor.StylePriority.UseTextAlignment = False
        Me.celdaTituloVendedor.Text = "Nombre del Vendedor"
        Me.celdaTituloVendedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.celdaTituloVendedor.Weight = 1.8622367694975877R
        '
        'celdaTituloVentaTotal
        '
        Me.celdaTituloVentaTotal.Dpi = 254.0!
        Me.celdaTituloVentaTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.celdaTituloVentaTotal.Multiline = True
        Me.celdaTituloVentaTotal.Name = "celdaTituloVentaTotal"
        Me.celdaTituloVentaTotal.StylePriority.UseFont = False
        Me.celdaTituloVentaTotal.StylePriority.UseTextAlignment = False
        Me.celdaTituloVentaTotal.Text = "Venta Total"
        Me.celdaTituloVentaTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.celdaTituloVentaTotal.Weight = 0.8322366844852505R
        '
        'celdaTituloCantidad
        '
        Me.celdaTituloCantidad.Dpi = 254.0!
        Me.celdaTituloCantidad.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.celdaTituloCantidad.Multiline = True
        Me.celdaTituloCantidad.Name = "celdaTituloCantidad"
        Me.celdaTituloCantidad.StylePriority.UseFont = False
        Me.celdaTituloCantidad.StylePriority.UseTextAlignment = False
        Me.celdaTituloCantidad.Text = "Cantidad "
        Me.celdaTituloCantidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.celdaTituloCantidad.Weight = 0.5534553327788986R
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaTotalesReporte, Me.XrLine2})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 48.28048!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'tablaTotalesReporte
        '
        Me.tablaTotalesReporte.Dpi = 254.0!
        Me.tablaTotalesReporte.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTotalesReporte.LocationFloat = New DevExpress.Utils.PointFloat(25.00001!, 6.988752!)
        Me.tablaTotalesReporte.Name = "tablaTotalesReporte"
        Me.tablaTotalesReporte.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.tablaTotalesReporte.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6})
        Me.tablaTotalesReporte.SizeF = New System.Drawing.SizeF(2000.0!, 36.0!)
        Me.tablaTotalesReporte.StylePriority.UseFont = False
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell14, Me.XrTableCell15, Me.XrTableCell17, Me.XrTableCell16})
        Me.XrTableRow6.Dpi = 254.0!
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Dpi = 254.0!
        Me.XrTableCell14.Multiline = True
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.StylePriority.UseTextAlignment = False
        Me.XrTableCell14.Text = "Total Venta:"
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell14.Weight = 0.95R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Dpi = 254.0!
        Me.XrTableCell15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Ventatotal])")})
        Me.XrTableCell15.Multiline = True
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell15.Summary = XrSummary1
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell15.TextFormatString = "{0:c2}"
        Me.XrTableCell15.Weight = 0.9500000000000001R
        '
        'XrTableCell17
        '
        Me.XrTableCell17.Dpi = 254.0!
        Me.XrTableCell17.Multiline = True
        Me.XrTableCell17.Name = "XrTableCell17"
        Me.XrTableCell17.StylePriority.UseTextAlignment = False
        Me.XrTableCell17.Text = "Cantidad Total:"
        Me.XrTableCell17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell17.Weight = 1.1500000000000001R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Dpi = 254.0!
        Me.XrTableCell16.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([CantidadTotal])")})
        Me.XrTableCell16.Multiline = True
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell16.Summary = XrSummary2
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell16.Weight = 0.95R
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(10.17634!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(2042.823!, 6.988753!)
        '
        'GrupoProducto
        '
        Me.GrupoProducto.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbCodigo, Me.lbNombreProducto, Me.lbProducto})
        Me.GrupoProducto.Dpi = 254.0!
        Me.GrupoProducto.HeightF = 56.76018!
        Me.GrupoProducto.Level = 2
        Me.GrupoProducto.Name = "GrupoProducto"
        '
        'lbCodigo
        '
        Me.lbCodigo.Dpi = 254.0!
        Me.lbCodigo.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCodigo.LocationFloat = New DevExpress.Utils.PointFloat(206.161!, 6.86422!)
        Me.lbCodigo.Multiline = True
        Me.lbCodigo.Name = "lbCodigo"
        Me.lbCodigo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCodigo.SizeF = New System.Drawing.SizeF(197.211!, 36.63079!)
        Me.lbCodigo.StylePriority.UseFont = False
        '
        'lbNombreProducto
        '
        Me.lbNombreProducto.Dpi = 254.0!
        Me.lbNombreProducto.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreProducto.LocationFloat = New DevExpress.Utils.PointFloat(403.3721!, 6.86422!)
        Me.lbNombreProducto.Multiline = True
        Me.lbNombreProducto.Name = "lbNombreProducto"
        Me.lbNombreProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreProducto.SizeF = New System.Drawing.SizeF(1636.234!, 36.63079!)
        Me.lbNombreProducto.StylePriority.UseFont = False
        '
        'lbProducto
        '
        Me.lbProducto.Dpi = 254.0!
        Me.lbProducto.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbProducto.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 6.86422!)
        Me.lbProducto.Multiline = True
        Me.lbProducto.Name = "lbProducto"
        Me.lbProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbProducto.SizeF = New System.Drawing.SizeF(206.161!, 36.63079!)
        Me.lbProducto.StylePriority.UseFont = False
        Me.lbProducto.Text = "Producto:"
        '
        'GrupoDatos
        '
        Me.GrupoDatos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaDetalles})
        Me.GrupoDatos.Dpi = 254.0!
        Me.GrupoDatos.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Codigo", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("Codvendedor", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoDatos.HeightF = 43.34304!
        Me.GrupoDatos.Level = 1
        Me.GrupoDatos.Name = "GrupoDatos"
        '
        'tablaDetalles
        '
        Me.tablaDetalles.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.tablaDetalles.Dpi = 254.0!
        Me.tablaDetalles.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 5.0!)
        Me.tablaDetalles.Name = "tablaDetalles"
        Me.tablaDetalles.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.tablaDetalles.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.tablaDetalles.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.tablaDetalles.SizeF = New System.Drawing.SizeF(2053.0!, 33.0!)
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.celdaCodigoProducto, Me.celdaNombreProducto, Me.celdaCategoria, Me.celdaVendedor, Me.celdaVentaTotal, Me.celdaCantidad})
        Me.XrTableRow3.Dpi = 254.0!
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'celdaCodigoProducto
        '
        Me.celdaCodigoProducto.Dpi = 254.0!
        Me.celdaCodigoProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Codigo]")})
        Me.celdaCodigoProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaCodigoProducto.Multiline = True
        Me.celdaCodigoProducto.Name = "celdaCodigoProducto"
        Me.celdaCodigoProducto.StylePriority.UseFont = False
        Me.celdaCodigoProducto.StylePriority.UseTextAlignment = False
        Me.celdaCodigoProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.celdaCodigoProducto.Weight = 0.6074491180469653R
        '
        'celdaNombreProducto
        '
        Me.celdaNombreProducto.Dpi = 254.0!
        Me.celdaNombreProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Nombre]")})
        Me.celdaNombreProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaNombreProducto.Multiline = True
        Me.celdaNombreProducto.Name = "celdaNombreProducto"
        Me.celdaNombreProducto.StylePriority.UseFont = False
        Me.celdaNombreProducto.StylePriority.UseTextAlignment = False
        Me.celdaNombreProducto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.celdaNombreProducto.Weight = 2.382665953618714R
        '
        'celdaCategoria
        '
        Me.celdaCategoria.Dpi = 254.0!
        Me.celdaCategoria.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreCategoria]")})
        Me.celdaCategoria.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaCategoria.Multiline = True
        Me.celdaCategoria.Name = "celdaCategoria"
        Me.celdaCategoria.StylePriority.UseFont = False
        Me.celdaCategoria.StylePriority.UseTextAlignment = False
        Me.celdaCategoria.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.celdaCategoria.Weight = 1.1890769958539142R
        '
        'celdaVendedor
        '
        Me.celdaVendedor.Dpi = 254.0!
        Me.celdaVendedor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Vendedor]")})
        Me.celdaVendedor.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaVendedor.Multiline = True
        Me.celdaVendedor.Name = "celdaVendedor"
        Me.celdaVendedor.StylePriority.UseFont = False
        Me.celdaVendedor.StylePriority.UseTextAlignment = False
        Me.celdaVendedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.celdaVendedor.Weight = 1.636357408626848R
        '
        'celdaVentaTotal
        '
        Me.celdaVentaTotal.Dpi = 254.0!
        Me.celdaVentaTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Ventatotal]")})
        Me.celdaVentaTotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaVentaTotal.Multiline = True
        Me.celdaVentaTotal.Name = "celdaVentaTotal"
        Me.celdaVentaTotal.StylePriority.UseFont = False
        Me.celdaVentaTotal.StylePriority.UseTextAlignment = False
        Me.celdaVentaTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.celdaVentaTotal.TextFormatString = "{0:c2}"
        Me.celdaVentaTotal.Weight = 0.7312910519738042R
        '
        'celdaCantidad
        '
        Me.celdaCantidad.Dpi = 254.0!
        Me.celdaCantidad.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadTotal]")})
        Me.celdaCantidad.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaCantidad.Multiline = True
        Me.celdaCantidad.Name = "celdaCantidad"
        Me.celdaCantidad.StylePriority.UseFont = False
        Me.celdaCantidad.StylePriority.UseTextAlignment = False
        Me.celdaCantidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.celdaCantidad.Weight = 0.48632387854274955R
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ZalvaBex.VentasProductos)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'PieGrupo
        '
        Me.PieGrupo.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.XrLabel10, Me.XrLabel11, Me.XrLabel12, Me.XrLabel13})
        Me.PieGrupo.Dpi = 254.0!
        Me.PieGrupo.HeightF = 55.2115!
        Me.PieGrupo.Name = "PieGrupo"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(10.17634!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(2042.823!, 6.988834!)
        '
        'XrLabel10
        '
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([CantidadTotal])")})
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(1550.0!, 6.988914!)
        Me.XrLabel10.Multiline = True
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(475.0001!, 36.63079!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel10.Summary = XrSummary3
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel10.TextFormatString = "{0:#,##0.##}"
        '
        'XrLabel11
        '
        Me.XrLabel11.Dpi = 254.0!
        Me.XrLabel11.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(25.00001!, 6.988914!)
        Me.XrLabel11.Multiline = True
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(475.0!, 36.63079!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.Text = "Total Venta:"
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel12
        '
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Ventatotal])")})
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(500.0!, 6.988914!)
        Me.XrLabel12.Multiline = True
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(475.0!, 36.63079!)
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel12.Summary = XrSummary4
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel12.TextFormatString = "{0:#,##0.##}"
        '
        'XrLabel13
        '
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(1075.0!, 6.988914!)
        Me.XrLabel13.Multiline = True
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(475.0!, 36.63079!)
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.Text = "Cantidad Total:"
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        '
        'rptInformeVentasProductos
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageFooter, Me.PageHeader, Me.ReportFooter, Me.GrupoProducto, Me.GrupoDatos, Me.PieGrupo})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(53.0!, 53.0!, 45.0!, 48.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "20.1"
        CType(Me.TablaVentas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaTitulos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaTotalesReporte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaDetalles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    ''' <summary>
    ''' subHeader gets no ReportSource in InitializeComponent, while subFooter is given a new
    ''' rptBase.
    ''' </summary>
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    ''' <summary>
    ''' This is Public, like subHeader, so code outside the class can reach the footer subreport.
    ''' </summary>
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    ''' <summary>
    ''' Level 2 places this header outside GrupoDatos (Level 1). It has no GroupFields, so it does
    ''' not break on any field of its own.
    ''' </summary>
    Friend WithEvents GrupoProducto As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents lbCodigo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbNombreProducto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbProducto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    ''' <summary>
    ''' The two ascending GroupFields print one header per distinct Codigo and Codvendedor pair,
    ''' with a product's sellers kept together.
    ''' </summary>
    Friend WithEvents GrupoDatos As DevExpress.XtraReports.UI.GroupHeaderBand
    ''' <summary>
    ''' The designer gives this table a single row with one empty cell. Because of
    ''' StretchPreviousCell, a hidden cell's width goes to the cell before it.
    ''' </summary>
    Friend WithEvents TablaVentas As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' The summaries use Running = Group, so each total restarts for every group instead of adding
    ''' up across the whole report.
    ''' </summary>
    Friend WithEvents PieGrupo As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' These six title cells are in the same order as the cells of tablaDetalles, and their weights
    ''' set each column's share of the 2053 width.
    ''' </summary>
    Friend WithEvents tablaTitulos As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents celdaTituloCodigoProducto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaTituloNombreProducto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaTituloVendedor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaTituloVentaTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaTituloCantidad As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaTituloCategoria As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tablaDetalles As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents celdaNombreProducto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaCategoria As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaVendedor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaCodigoProducto As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaVentaTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaCantidad As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' This table sits in ReportFooter and sums Ventatotal and CantidadTotal with Running = Group
    ''' summaries.
    ''' </summary>
    Friend WithEvents tablaTotalesReporte As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell

	''' <summary>
	''' Nombre supplies the label text and Codigo the field-name suffix for each month row.
	''' </summary>
	Public Property ListaMeses As List(Of VelraRo.CodigoNombreTipo)

	''' <summary>
	''' Builds one TablaVentas row per month before the report prints, so ListaMeses must be
	''' assigned first. Rows are appended to whatever TablaVentas already holds, and nothing here
	''' removes earlier ones.
	''' </summary>
	Private Sub rptInformeVentasProductos_BeforePrint(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.BeforePrint
		' With an empty month list nothing is added, and TablaVentas keeps only its single
		' designer row of one cell.
		If ListaMeses.Count > 0 Then
			' Each row is 475 + 475 + 100 + 475 + 475 = 2000 wide, which fits the 2003-wide
			' TablaVentas in the Detail band.
			Dim nAnchoCelda1 As Single = 475
			Dim nAnchoCelda2 As Single = 100

			' Rows are added between BeginInit and EndInit so the table applies all changes
			' together. PerformLayout then recomputes the layout with the new cell widths.
			Me.TablaVentas.BeginInit()
			' Rows follow the order of ListaMeses, so a list sorted by month prints in month
			' order.
			For Each mes In ListaMeses
				Dim row As New DevExpress.XtraReports.UI.XRTableRow
				' The row joins the table before it has any cells. Each cell is then added to it
				' with an explicit width.
				Me.TablaVentas.Rows.Add(row)

				' The label is the word "Ventas" plus the month name, so Nombre "Enero" prints
				' "Ventas Enero".
				Dim cell1 As New DevExpress.XtraReports.UI.XRTableCell With {.WidthF = nAnchoCelda1, .HeightF = 36}
				cell1.Text = "Ventas " + mes.Nombre
				cell1.Font = New Font("Arial", 8)
				row.Cells.Add(cell1)
				Dim cell2 As New DevExpress.XtraReports.UI.XRTableCell With {.WidthF = nAnchoCelda1, .HeightF = 36}
				row.Cells.Add(cell2)
				cell2.Font = New Font("Arial", 8)
				' The field name is built from the month code, so the data source needs a member
				' with that exact name. For example, Codigo "3" binds [Venta3].
				cell2.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[Venta" & mes.Codigo & "]"))
				cell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
				' The value is shown as currency with two decimals, in the current culture.
				cell2.TextFormatString = "{0:c2}"

				' This empty 100-wide cell only separates the sales pair from the quantity pair.
				Dim cell3 As New DevExpress.XtraReports.UI.XRTableCell With {.WidthF = nAnchoCelda2, .HeightF = 36}
				' It gets no text, font or binding, so it prints blank.
				row.Cells.Add(cell3)

				Dim cell4 As New DevExpress.XtraReports.UI.XRTableCell With {.WidthF = nAnchoCelda1, .HeightF = 36}
				' This label is built like the sales label, so Nombre "Enero" prints "Cantidad
				' Enero".
				cell4.Text = "Cantidad " + mes.Nombre
				cell4.Font = New Font("Arial", 8)
				row.Cells.Add(cell4)
				Dim cell5 As New DevExpress.XtraReports.UI.XRTableCell With {.WidthF = nAnchoCelda1, .HeightF = 36}
				row.Cells.Add(cell5)
				cell5.Font = New Font("Arial", 8)
				' Built the same way as the sales binding, so Codigo "3" binds [Cantidad3].
				cell5.ExpressionBindings.Add(New DevExpress.XtraReports.UI.ExpressionBinding("Text", "[Cantidad" & mes.Codigo & "]"))
				cell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
				' This keeps up to two decimals and drops trailing zeros. In an en-US culture,
				' 1234.5 prints "1,234.5" and 12 prints "12".
				cell5.TextFormatString = "{0:#,##0.##}"

			Next
			Me.TablaVentas.EndInit()
			Me.TablaVentas.PerformLayout()
		End If
	End Sub
End Class
