<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptVentaProductosVendedorCategoria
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
        Dim XrSummary17 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary16 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary15 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary14 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary13 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary12 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.GrupoVendedor = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.PieGrupoVendedor = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tablaTitulos2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.tituloCategoria = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tituloValorVenta = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tituloValorIva = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tituloDevolucion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tituloDevIva = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tituloValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreProducto = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbCodigo = New DevExpress.XtraReports.UI.XRLabel()
        Me.tablaDetallesCategoria = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.celdaCategoria = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaValorVenta = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaValorIva = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaDevolucion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaDevIva = New DevExpress.XtraReports.UI.XRTableCell()
        Me.celdaValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.tablaTotalCategoria = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.totalValorVenta = New DevExpress.XtraReports.UI.XRTableCell()
        Me.totalValorIva = New DevExpress.XtraReports.UI.XRTableCell()
        Me.totalDevolucion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.totalDevIva = New DevExpress.XtraReports.UI.XRTableCell()
        Me.totalValorTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me.tablaTitulos2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaDetallesCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tablaTotalCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 50.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 42.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaDetallesCategoria})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 33.07291!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 229.0!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 138.4652!
        Me.PageFooter.Name = "PageFooter"
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tablaTitulos2})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 37.02084!
        Me.PageHeader.Name = "PageHeader"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.tablaTotalCategoria})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 63.0591!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'GrupoVendedor
        '
        Me.GrupoVendedor.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbProducto, Me.lbNombreProducto, Me.lbCodigo})
        Me.GrupoVendedor.Dpi = 254.0!
        Me.GrupoVendedor.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Codvendedor", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GrupoVendedor.HeightF = 52.63197!
        Me.GrupoVendedor.Name = "GrupoVendedor"
        '
        'PieGrupoVendedor
        '
        Me.PieGrupoVendedor.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel16, Me.XrLabel15, Me.XrLabel14, Me.XrLabel1, Me.XrLine3, Me.XrLabel17, Me.XrLabel18})
        Me.PieGrupoVendedor.Dpi = 254.0!
        Me.PieGrupoVendedor.HeightF = 56.44439!
        Me.PieGrupoVendedor.Name = "PieGrupoVendedor"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2033.0!, 229.0!)
        '
        'tablaTitulos2
        '
        Me.tablaTitulos2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.tablaTitulos2.BackColor = System.Drawing.Color.Gainsboro
        Me.tablaTitulos2.Dpi = 254.0!
        Me.tablaTitulos2.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTitulos2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tablaTitulos2.Name = "tablaTitulos2"
        Me.tablaTitulos2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 96.0!)
        Me.tablaTitulos2.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.tablaTitulos2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow4})
        Me.tablaTitulos2.SizeF = New System.Drawing.SizeF(2033.0!, 37.02084!)
        Me.tablaTitulos2.StylePriority.UseBackColor = False
        Me.tablaTitulos2.StylePriority.UseFont = False
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.tituloCategoria, Me.tituloValorVenta, Me.tituloValorIva, Me.tituloDevolucion, Me.tituloDevIva, Me.tituloValorTotal})
        Me.XrTableRow4.Dpi = 254.0!
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'tituloCategoria
        '
        Me.tituloCategoria.Dpi = 254.0!
        Me.tituloCategoria.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tituloCategoria.Multiline = True
        Me.tituloCategoria.Name = "tituloCategoria"
        Me.tituloCategoria.StylePriority.UseFont = False
        Me.tituloCategoria.StylePriority.UseTextAlignment = False
        Me.tituloCategoria.Text = "Categoria"
        Me.tituloCategoria.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.tituloCategoria.Weight = 2.651936697361507
        '
        'tituloValorVenta
        '
        Me.tituloValorVenta.Dpi = 254.0!
        Me.tituloValorVenta.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tituloValorVenta.Multiline = True
        Me.tituloValorVenta.Name = "tituloValorVenta"
        Me.tituloValorVenta.StylePriority.UseFont = False
        Me.tituloValorVenta.StylePriority.UseTextAlignment = False
        Me.tituloValorVenta.Text = "Valor Venta"
        Me.tituloValorVenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.tituloValorVenta.Weight = 0.976098540511833
        '
        'tituloValorIva
        '
        Me.tituloValorIva.Dpi = 254.0!
        Me.tituloValorIva.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tituloValorIva.Multiline = True
        Me.tituloValorIva.Name = "tituloValorIva"
        Me.tituloValorIva.StylePriority.UseFont = False
        Me.tituloValorIva.StylePriority.UseTextAlignment = False
        Me.tituloValorIva.Text = "Valor Iva"
        Me.tituloValorIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.tituloValorIva.Weight = 0.9760985405118329
        '
        'tituloDevolucion
        '
        Me.tituloDevolucion.Dpi = 254.0!
        Me.tituloDevolucion.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tituloDevolucion.Multiline = True
        Me.tituloDevolucion.Name = "tituloDevolucion"
        Me.tituloDevolucion.StylePriority.UseFont = False
        Me.tituloDevolucion.StylePriority.UseTextAlignment = False
        Me.tituloDevolucion.Text = "Devolución"
        Me.tituloDevolucion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.tituloDevolucion.Weight = 0.9760985573282981
        '
        'tituloDevIva
        '
        Me.tituloDevIva.Dpi = 254.0!
        Me.tituloDevIva.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tituloDevIva.Multiline = True
        Me.tituloDevIva.Name = "tituloDevIva"
        Me.tituloDevIva.StylePriority.UseFont = False
        Me.tituloDevIva.StylePriority.UseTextAlignment = False
        Me.tituloDevIva.Text = "Dev Iva "
        Me.tituloDevIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.tituloDevIva.Weight = 0.9760984983497913
        '
        'tituloValorTotal
        '
        Me.tituloValorTotal.Dpi = 254.0!
        Me.tituloValorTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tituloValorTotal.Multiline = True
        Me.tituloValorTotal.Name = "tituloValorTotal"
        Me.tituloValorTotal.StylePriority.UseFont = False
        Me.tituloValorTotal.StylePriority.UseTextAlignment = False
        Me.tituloValorTotal.Text = "Valor Total"
        Me.tituloValorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.tituloValorTotal.Weight = 0.9760984870044647
        '
        'lbProducto
        '
        Me.lbProducto.Dpi = 254.0!
        Me.lbProducto.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbProducto.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 16.00118!)
        Me.lbProducto.Multiline = True
        Me.lbProducto.Name = "lbProducto"
        Me.lbProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbProducto.SizeF = New System.Drawing.SizeF(206.161!, 36.63079!)
        Me.lbProducto.StylePriority.UseFont = False
        Me.lbProducto.Text = "Vendedor:"
        '
        'lbNombreProducto
        '
        Me.lbNombreProducto.Dpi = 254.0!
        Me.lbNombreProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Vendedor]")})
        Me.lbNombreProducto.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreProducto.LocationFloat = New DevExpress.Utils.PointFloat(403.372!, 16.00118!)
        Me.lbNombreProducto.Multiline = True
        Me.lbNombreProducto.Name = "lbNombreProducto"
        Me.lbNombreProducto.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbNombreProducto.SizeF = New System.Drawing.SizeF(1629.628!, 36.63079!)
        Me.lbNombreProducto.StylePriority.UseFont = False
        '
        'lbCodigo
        '
        Me.lbCodigo.Dpi = 254.0!
        Me.lbCodigo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Codvendedor]")})
        Me.lbCodigo.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCodigo.LocationFloat = New DevExpress.Utils.PointFloat(206.161!, 16.00118!)
        Me.lbCodigo.Multiline = True
        Me.lbCodigo.Name = "lbCodigo"
        Me.lbCodigo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbCodigo.SizeF = New System.Drawing.SizeF(197.211!, 36.63079!)
        Me.lbCodigo.StylePriority.UseFont = False
        '
        'tablaDetallesCategoria
        '
        Me.tablaDetallesCategoria.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.tablaDetallesCategoria.Dpi = 254.0!
        Me.tablaDetallesCategoria.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tablaDetallesCategoria.Name = "tablaDetallesCategoria"
        Me.tablaDetallesCategoria.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 96.0!)
        Me.tablaDetallesCategoria.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.tablaDetallesCategoria.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5})
        Me.tablaDetallesCategoria.SizeF = New System.Drawing.SizeF(2033.0!, 33.0!)
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.celdaCategoria, Me.celdaValorVenta, Me.celdaValorIva, Me.celdaDevolucion, Me.celdaDevIva, Me.celdaValorTotal})
        Me.XrTableRow5.Dpi = 254.0!
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 1.0R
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
        Me.celdaCategoria.Weight = 2.4649251091702697
        '
        'celdaValorVenta
        '
        Me.celdaValorVenta.Dpi = 254.0!
        Me.celdaValorVenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorVenta]")})
        Me.celdaValorVenta.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaValorVenta.Multiline = True
        Me.celdaValorVenta.Name = "celdaValorVenta"
        Me.celdaValorVenta.StylePriority.UseFont = False
        Me.celdaValorVenta.StylePriority.UseTextAlignment = False
        Me.celdaValorVenta.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.celdaValorVenta.TextFormatString = "{0:c2}"
        Me.celdaValorVenta.Weight = 0.913647744759835
        '
        'celdaValorIva
        '
        Me.celdaValorIva.Dpi = 254.0!
        Me.celdaValorIva.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorIva]")})
        Me.celdaValorIva.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaValorIva.Multiline = True
        Me.celdaValorIva.Name = "celdaValorIva"
        Me.celdaValorIva.StylePriority.UseFont = False
        Me.celdaValorIva.StylePriority.UseTextAlignment = False
        Me.celdaValorIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.celdaValorIva.TextFormatString = "{0:c2}"
        Me.celdaValorIva.Weight = 0.9136488027514236
        '
        'celdaDevolucion
        '
        Me.celdaDevolucion.Dpi = 254.0!
        Me.celdaDevolucion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DevValor]")})
        Me.celdaDevolucion.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaDevolucion.Multiline = True
        Me.celdaDevolucion.Name = "celdaDevolucion"
        Me.celdaDevolucion.StylePriority.UseFont = False
        Me.celdaDevolucion.StylePriority.UseTextAlignment = False
        Me.celdaDevolucion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.celdaDevolucion.TextFormatString = "{0:c2}"
        Me.celdaDevolucion.Weight = 0.9136471645268744
        '
        'celdaDevIva
        '
        Me.celdaDevIva.Dpi = 254.0!
        Me.celdaDevIva.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DevIva]")})
        Me.celdaDevIva.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaDevIva.Multiline = True
        Me.celdaDevIva.Name = "celdaDevIva"
        Me.celdaDevIva.StylePriority.UseFont = False
        Me.celdaDevIva.StylePriority.UseTextAlignment = False
        Me.celdaDevIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.celdaDevIva.TextFormatString = "{0:c2}"
        Me.celdaDevIva.Weight = 0.913648002127437
        '
        'celdaValorTotal
        '
        Me.celdaValorTotal.Dpi = 254.0!
        Me.celdaValorTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[BaseCalculo]")})
        Me.celdaValorTotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!)
        Me.celdaValorTotal.Multiline = True
        Me.celdaValorTotal.Name = "celdaValorTotal"
        Me.celdaValorTotal.StylePriority.UseFont = False
        Me.celdaValorTotal.StylePriority.UseTextAlignment = False
        Me.celdaValorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.celdaValorTotal.TextFormatString = "{0:c2}"
        Me.celdaValorTotal.Weight = 0.9136475833271556
        '
        'XrLabel16
        '
        Me.XrLabel16.Dpi = 254.0!
        Me.XrLabel16.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([BaseCalculo])")})
        Me.XrLabel16.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(1769.551!, 19.81359!)
        Me.XrLabel16.Multiline = True
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(263.4487!, 36.63079!)
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.StylePriority.UseTextAlignment = False
        XrSummary17.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel16.Summary = XrSummary17
        Me.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel16.TextFormatString = "{0:c2}"
        '
        'XrLabel15
        '
        Me.XrLabel15.Dpi = 254.0!
        Me.XrLabel15.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(149.7612!, 19.81359!)
        Me.XrLabel15.Multiline = True
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(475.0!, 36.63079!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.StylePriority.UseTextAlignment = False
        Me.XrLabel15.Text = "Total Vendedor:"
        Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel14
        '
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorVenta])")})
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(624.7612!, 19.81359!)
        Me.XrLabel14.Multiline = True
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(349.8361!, 36.63079!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        XrSummary16.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel14.Summary = XrSummary16
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel14.TextFormatString = "{0:#,##0.##}"
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([DevIva])")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(1506.103!, 19.81359!)
        Me.XrLabel1.Multiline = True
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(263.4485!, 36.63079!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        XrSummary15.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel1.Summary = XrSummary15
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel1.TextFormatString = "{0:c2}"
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 14.81359!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(2033.0!, 5.0!)
        '
        'XrLabel17
        '
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([DevValor])")})
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1242.735!, 19.81359!)
        Me.XrLabel17.Multiline = True
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(263.3677!, 36.63079!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        XrSummary14.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel17.Summary = XrSummary14
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel17.TextFormatString = "{0:c2}"
        '
        'XrLabel18
        '
        Me.XrLabel18.Dpi = 254.0!
        Me.XrLabel18.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorIva])")})
        Me.XrLabel18.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(976.0386!, 19.8136!)
        Me.XrLabel18.Multiline = True
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(266.6964!, 36.63079!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.StylePriority.UseTextAlignment = False
        XrSummary13.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel18.Summary = XrSummary13
        Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
        Me.XrLabel18.TextFormatString = "{0:c2}"
        '
        'tablaTotalCategoria
        '
        Me.tablaTotalCategoria.Dpi = 254.0!
        Me.tablaTotalCategoria.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.tablaTotalCategoria.LocationFloat = New DevExpress.Utils.PointFloat(5.00025!, 12.48262!)
        Me.tablaTotalCategoria.Name = "tablaTotalCategoria"
        Me.tablaTotalCategoria.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 96.0!)
        Me.tablaTotalCategoria.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow7})
        Me.tablaTotalCategoria.SizeF = New System.Drawing.SizeF(2028.0!, 33.95491!)
        Me.tablaTotalCategoria.StylePriority.UseFont = False
        Me.tablaTotalCategoria.StylePriority.UseTextAlignment = False
        Me.tablaTotalCategoria.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell18, Me.totalValorVenta, Me.totalValorIva, Me.totalDevolucion, Me.totalDevIva, Me.totalValorTotal})
        Me.XrTableRow7.Dpi = 254.0!
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Weight = 1.0R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Dpi = 254.0!
        Me.XrTableCell18.Multiline = True
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Text = "Total Informe:"
        Me.XrTableCell18.Weight = 2.266825841717352
        '
        'totalValorVenta
        '
        Me.totalValorVenta.Dpi = 254.0!
        Me.totalValorVenta.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorVenta])")})
        Me.totalValorVenta.Multiline = True
        Me.totalValorVenta.Name = "totalValorVenta"
        XrSummary12.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.totalValorVenta.Summary = XrSummary12
        Me.totalValorVenta.TextFormatString = "{0:c2}"
        Me.totalValorVenta.Weight = 1.2869052863120674
        '
        'totalValorIva
        '
        Me.totalValorIva.Dpi = 254.0!
        Me.totalValorIva.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorIva])")})
        Me.totalValorIva.Multiline = True
        Me.totalValorIva.Name = "totalValorIva"
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.totalValorIva.Summary = XrSummary3
        Me.totalValorIva.TextFormatString = "{0:c2}"
        Me.totalValorIva.Weight = 0.9659607769192031
        '
        'totalDevolucion
        '
        Me.totalDevolucion.Dpi = 254.0!
        Me.totalDevolucion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([DevValor])")})
        Me.totalDevolucion.Multiline = True
        Me.totalDevolucion.Name = "totalDevolucion"
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.totalDevolucion.Summary = XrSummary2
        Me.totalDevolucion.TextFormatString = "{0:c2}"
        Me.totalDevolucion.Weight = 0.9707117925958276
        '
        'totalDevIva
        '
        Me.totalDevIva.Dpi = 254.0!
        Me.totalDevIva.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([DevIva])")})
        Me.totalDevIva.Multiline = True
        Me.totalDevIva.Name = "totalDevIva"
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.totalDevIva.Summary = XrSummary4
        Me.totalDevIva.TextFormatString = "{0:c2}"
        Me.totalDevIva.Weight = 0.9635845993577902
        '
        'totalValorTotal
        '
        Me.totalValorTotal.Dpi = 254.0!
        Me.totalValorTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([BaseCalculo])")})
        Me.totalValorTotal.Multiline = True
        Me.totalValorTotal.Name = "totalValorTotal"
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.totalValorTotal.Summary = XrSummary5
        Me.totalValorTotal.TextFormatString = "{0:c2}"
        Me.totalValorTotal.Weight = 0.9635861620450253
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ZalvaBex.VentasProductos)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 7.482616!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(2033.0!, 5.0!)
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New MelnoLia.rptBase()
        Me.subFooter.SizeF = New System.Drawing.SizeF(2033.0!, 132.3687!)
        '
        'rptVentaProductosVendedorCategoria
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageFooter, Me.PageHeader, Me.ReportFooter, Me.GrupoVendedor, Me.PieGrupoVendedor})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(60.0!, 66.0!, 50.0!, 42.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "20.1"
        CType(Me.tablaTitulos2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaDetallesCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tablaTotalCategoria, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents GrupoVendedor As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents PieGrupoVendedor As DevExpress.XtraReports.UI.GroupFooterBand
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents tablaTitulos2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tituloCategoria As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tituloValorVenta As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tituloValorIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tituloDevolucion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tituloDevIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tituloValorTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbProducto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbNombreProducto As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbCodigo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tablaDetallesCategoria As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents celdaCategoria As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaValorVenta As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaValorIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaDevolucion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaDevIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents celdaValorTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tablaTotalCategoria As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents totalValorVenta As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents totalValorIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents totalDevolucion As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents totalDevIva As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents totalValorTotal As DevExpress.XtraReports.UI.XRTableCell
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
End Class
