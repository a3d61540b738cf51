Partial Class rptFacturaDeVentas
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptFacturaDeVentas))
        '
        'XrTable3
        '
        Me.XrTable3.SizeF = New System.Drawing.SizeF(1747.937!, 40.10545!)
        Me.XrTable3.StylePriority.UseBorders = False
        Me.XrTable3.StylePriority.UseFont = False
        Me.XrTable3.StylePriority.UseTextAlignment = False
        Me.XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllItem, Me.lbCllBodega, Me.lbTituloCellProducto, Me.XrTableCell14, Me.lbCllReferencia, Me.lbCllTalla, Me.XrTableCell16, Me.XrTableCell18, Me.lbCllTituloValUnidad, Me.lbCllPorcDesc, Me.lbCllSubTotalMov, Me.lbCllPorcIva, Me.lbCllValorImp, Me.lbCllValorTotal})
        Me.XrTableRow3.Dpi = 254.0!
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'lbCllItem
        '
        Me.lbCllItem.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllItem.CanGrow = False
        Me.lbCllItem.Dpi = 254.0!
        Me.lbCllItem.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllItem.Multiline = True
        Me.lbCllItem.Name = "lbCllItem"
        Me.lbCllItem.StylePriority.UseBorders = False
        Me.lbCllItem.StylePriority.UseFont = False
        Me.lbCllItem.StylePriority.UseTextAlignment = False
        Me.lbCllItem.Text = "Item"
        Me.lbCllItem.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbCllItem.Visible = False
        Me.lbCllItem.Weight = 0.5381443512437141R
        '
        'lbCllBodega
        '
        Me.lbCllBodega.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllBodega.CanGrow = False
        Me.lbCllBodega.Dpi = 254.0!
        Me.lbCllBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllBodega.Multiline = True
        Me.lbCllBodega.Name = "lbCllBodega"
        Me.lbCllBodega.StylePriority.UseBorders = False
        Me.lbCllBodega.StylePriority.UseFont = False
        Me.lbCllBodega.Text = "Bod"
        Me.lbCllBodega.Visible = False
        Me.lbCllBodega.Weight = 0.4416281340342768R
        '
        'lbTituloCellProducto
        '
        Me.lbTituloCellProducto.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbTituloCellProducto.CanGrow = False
        Me.lbTituloCellProducto.Dpi = 254.0!
        Me.lbTituloCellProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTituloCellProducto.Multiline = True
        Me.lbTituloCellProducto.Name = "lbTituloCellProducto"
        Me.lbTituloCellProducto.StylePriority.UseBorders = False
        Me.lbTituloCellProducto.StylePriority.UseFont = False
        Me.lbTituloCellProducto.Text = "Prod."
        Me.lbTituloCellProducto.Weight = 0.8289797802728017R
        Me.lbTituloCellProducto.WordWrap = False
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell14.Dpi = 254.0!
        Me.XrTableCell14.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell14.Multiline = True
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.StylePriority.UseBorders = False
        Me.XrTableCell14.StylePriority.UseFont = False
        Me.XrTableCell14.Text = "Descripción de Producto"
        Me.XrTableCell14.Weight = 2.9519252001276355R
        '
        'lbCllReferencia
        '
        Me.lbCllReferencia.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllReferencia.CanGrow = False
        Me.lbCllReferencia.Dpi = 254.0!
        Me.lbCllReferencia.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllReferencia.Multiline = True
        Me.lbCllReferencia.Name = "lbCllReferencia"
        Me.lbCllReferencia.StylePriority.UseBorders = False
        Me.lbCllReferencia.StylePriority.UseFont = False
        Me.lbCllReferencia.StylePriority.UseTextAlignment = False
        Me.lbCllReferencia.Text = "Refencia"
        Me.lbCllReferencia.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbCllReferencia.Weight = 0.8178151215895865R
        '
        'lbCllTalla
        '
        Me.lbCllTalla.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllTalla.CanGrow = False
        Me.lbCllTalla.Dpi = 254.0!
        Me.lbCllTalla.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllTalla.Multiline = True
        Me.lbCllTalla.Name = "lbCllTalla"
        Me.lbCllTalla.StylePriority.UseBorders = False
        Me.lbCllTalla.StylePriority.UseFont = False
        Me.lbCllTalla.StylePriority.UseTextAlignment = False
        Me.lbCllTalla.Text = "Talla"
        Me.lbCllTalla.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbCllTalla.Weight = 0.48108275470913175R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell16.CanGrow = False
        Me.XrTableCell16.Dpi = 254.0!
        Me.XrTableCell16.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell16.Multiline = True
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.StylePriority.UseBorders = False
        Me.XrTableCell16.StylePriority.UseFont = False
        Me.XrTableCell16.StylePriority.UseTextAlignment = False
        Me.XrTableCell16.Text = "Unid."
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell16.Weight = 0.8026853919138742R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTableCell18.CanGrow = False
        Me.XrTableCell18.Dpi = 254.0!
        Me.XrTableCell18.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell18.Multiline = True
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.StylePriority.UseBorders = False
        Me.XrTableCell18.StylePriority.UseFont = False
        Me.XrTableCell18.StylePriority.UseTextAlignment = False
        Me.XrTableCell18.Text = "Cant."
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell18.Weight = 0.5771680319598351R
        '
        'lbCllTituloValUnidad
        '
        Me.lbCllTituloValUnidad.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllTituloValUnidad.CanGrow = False
        Me.lbCllTituloValUnidad.Dpi = 254.0!
        Me.lbCllTituloValUnidad.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllTituloValUnidad.Multiline = True
        Me.lbCllTituloValUnidad.Name = "lbCllTituloValUnidad"
        Me.lbCllTituloValUnidad.StylePriority.UseBorders = False
        Me.lbCllTituloValUnidad.StylePriority.UseFont = False
        Me.lbCllTituloValUnidad.StylePriority.UseTextAlignment = False
        Me.lbCllTituloValUnidad.Text = "Val. Unidad"
        Me.lbCllTituloValUnidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllTituloValUnidad.Weight = 1.0559321132963213R
        '
        'lbCllPorcDesc
        '
        Me.lbCllPorcDesc.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllPorcDesc.CanGrow = False
        Me.lbCllPorcDesc.Dpi = 254.0!
        Me.lbCllPorcDesc.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllPorcDesc.Multiline = True
        Me.lbCllPorcDesc.Name = "lbCllPorcDesc"
        Me.lbCllPorcDesc.StylePriority.UseBorders = False
        Me.lbCllPorcDesc.StylePriority.UseFont = False
        Me.lbCllPorcDesc.StylePriority.UseTextAlignment = False
        Me.lbCllPorcDesc.Text = "% Desc."
        Me.lbCllPorcDesc.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbCllPorcDesc.Weight = 0.7591750445789982R
        '
        'lbCllSubTotalMov
        '
        Me.lbCllSubTotalMov.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllSubTotalMov.CanGrow = False
        Me.lbCllSubTotalMov.Dpi = 254.0!
        Me.lbCllSubTotalMov.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllSubTotalMov.Multiline = True
        Me.lbCllSubTotalMov.Name = "lbCllSubTotalMov"
        Me.lbCllSubTotalMov.StylePriority.UseBorders = False
        Me.lbCllSubTotalMov.StylePriority.UseFont = False
        Me.lbCllSubTotalMov.StylePriority.UseTextAlignment = False
        Me.lbCllSubTotalMov.Text = "SubTotal"
        Me.lbCllSubTotalMov.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllSubTotalMov.Weight = 0.9343936047859474R
        '
        'lbCllPorcIva
        '
        Me.lbCllPorcIva.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllPorcIva.CanGrow = False
        Me.lbCllPorcIva.Dpi = 254.0!
        Me.lbCllPorcIva.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllPorcIva.Multiline = True
        Me.lbCllPorcIva.Name = "lbCllPorcIva"
        Me.lbCllPorcIva.StylePriority.UseBorders = False
        Me.lbCllPorcIva.StylePriority.UseFont = False
        Me.lbCllPorcIva.StylePriority.UseTextAlignment = False
        Me.lbCllPorcIva.Text = "Iva%"
        Me.lbCllPorcIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lbCllPorcIva.Weight = 0.4379349463206127R
        '
        'lbCllValorImp
        '
        Me.lbCllValorImp.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllValorImp.CanGrow = False
        Me.lbCllValorImp.Dpi = 254.0!
        Me.lbCllValorImp.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllValorImp.Multiline = True
        Me.lbCllValorImp.Name = "lbCllValorImp"
        Me.lbCllValorImp.StylePriority.UseBorders = False
        Me.lbCllValorImp.StylePriority.UseFont = False
        Me.lbCllValorImp.StylePriority.UseTextAlignment = False
        Me.lbCllValorImp.Text = "Valor Imp."
        Me.lbCllValorImp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllValorImp.Weight = 0.9730202620156244R
        '
        'lbCllValorTotal
        '
        Me.lbCllValorTotal.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbCllValorTotal.CanGrow = False
        Me.lbCllValorTotal.Dpi = 254.0!
        Me.lbCllValorTotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.5!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllValorTotal.Multiline = True
        Me.lbCllValorTotal.Name = "lbCllValorTotal"
        Me.lbCllValorTotal.StylePriority.UseBorders = False
        Me.lbCllValorTotal.StylePriority.UseFont = False
        Me.lbCllValorTotal.StylePriority.UseTextAlignment = False
        Me.lbCllValorTotal.Text = "Valor Total"
        Me.lbCllValorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllValorTotal.Weight = 0.9875975424990586R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Name = "XrTableCell2"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 14.42681!
        Me.ReportFooter.KeepTogether = True
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandaTotalItems, Me.SubBandaTotalesFormaPagos, Me.SubBandImpuestos, Me.SubBandaMensaje})
        '
        'XrLine1
        '
        Me.XrLine1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(1754.0!, 5.0!)
        '
        'SubBandaTotalItems
        '
        Me.SubBandaTotalItems.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbTotalItems})
        Me.SubBandaTotalItems.Dpi = 254.0!
        Me.SubBandaTotalItems.HeightF = 72.79276!
        Me.SubBandaTotalItems.Name = "SubBandaTotalItems"
        Me.SubBandaTotalItems.Visible = False
        '
        'lbTotalItems
        '
        Me.lbTotalItems.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbTotalItems.BackColor = System.Drawing.Color.Black
        Me.lbTotalItems.BorderColor = System.Drawing.Color.Black
        Me.lbTotalItems.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbTotalItems.Dpi = 254.0!
        Me.lbTotalItems.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalItems.ForeColor = System.Drawing.Color.White
        Me.lbTotalItems.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 6.618216!)
        Me.lbTotalItems.Name = "lbTotalItems"
        Me.lbTotalItems.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbTotalItems.SizeF = New System.Drawing.SizeF(1754.0!, 58.22221!)
        Me.lbTotalItems.StylePriority.UseBackColor = False
        Me.lbTotalItems.StylePriority.UseBorderColor = False
        Me.lbTotalItems.StylePriority.UseBorders = False
        Me.lbTotalItems.StylePriority.UseFont = False
        Me.lbTotalItems.StylePriority.UseForeColor = False
        Me.lbTotalItems.StylePriority.UseTextAlignment = False
        Me.lbTotalItems.Text = "Total Items"
        Me.lbTotalItems.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'SubBandaTotalesFormaPagos
        '
        Me.SubBandaTotalesFormaPagos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subCargosDeducciones, Me.XrTable1, Me.subFormasPago})
        Me.SubBandaTotalesFormaPagos.Dpi = 254.0!
        Me.SubBandaTotalesFormaPagos.HeightF = 224.8565!
        Me.SubBandaTotalesFormaPagos.Name = "SubBandaTotalesFormaPagos"
        '
        'subCargosDeducciones
        '
        Me.subCargosDeducciones.CanShrink = True
        Me.subCargosDeducciones.Dpi = 254.0!
        Me.subCargosDeducciones.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subCargosDeducciones.Name = "subCargosDeducciones"
        Me.subCargosDeducciones.SizeF = New System.Drawing.SizeF(1144.494!, 46.92345!)
        '
        'XrTable1
        '
        Me.XrTable1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(1221.507!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 96.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowValorBruto, Me.rowDescuentos, Me.rowSubTotal, Me.rowImpuestos, Me.XrTableRow15})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(532.4929!, 221.5443!)
        '
        'rowValorBruto
        '
        Me.rowValorBruto.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllValorBruto, Me.cllValorBruto})
        Me.rowValorBruto.Dpi = 254.0!
        Me.rowValorBruto.Name = "rowValorBruto"
        Me.rowValorBruto.Visible = False
        Me.rowValorBruto.Weight = 1.0R
        '
        'lbCllValorBruto
        '
        Me.lbCllValorBruto.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top
        Me.lbCllValorBruto.Dpi = 254.0!
        Me.lbCllValorBruto.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllValorBruto.Multiline = True
        Me.lbCllValorBruto.Name = "lbCllValorBruto"
        Me.lbCllValorBruto.StylePriority.UseBorders = False
        Me.lbCllValorBruto.StylePriority.UseFont = False
        Me.lbCllValorBruto.StylePriority.UseTextAlignment = False
        Me.lbCllValorBruto.Text = "Valor Bruto:"
        Me.lbCllValorBruto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllValorBruto.Weight = 0.8597789041913961R
        '
        'cllValorBruto
        '
        Me.cllValorBruto.BackColor = System.Drawing.Color.Gainsboro
        Me.cllValorBruto.Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right
        Me.cllValorBruto.Dpi = 254.0!
        Me.cllValorBruto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorVenta]) + sumSum([Movimientos].[ValorDescuento])")})
        Me.cllValorBruto.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllValorBruto.Multiline = True
        Me.cllValorBruto.Name = "cllValorBruto"
        Me.cllValorBruto.StylePriority.UseBackColor = False
        Me.cllValorBruto.StylePriority.UseBorders = False
        Me.cllValorBruto.StylePriority.UseFont = False
        Me.cllValorBruto.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllValorBruto.Summary = XrSummary1
        Me.cllValorBruto.Text = "cllValorBruto"
        Me.cllValorBruto.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllValorBruto.TextFormatString = "{0:#,##0.##}"
        Me.cllValorBruto.Weight = 1.140221095808604R
        '
        'rowDescuentos
        '
        Me.rowDescuentos.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllTotalDescuento, Me.cllTotalDescuento})
        Me.rowDescuentos.Dpi = 254.0!
        Me.rowDescuentos.Name = "rowDescuentos"
        Me.rowDescuentos.Weight = 1.0R
        '
        'lbCllTotalDescuento
        '
        Me.lbCllTotalDescuento.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.lbCllTotalDescuento.CanGrow = False
        Me.lbCllTotalDescuento.CanShrink = True
        Me.lbCllTotalDescuento.Dpi = 254.0!
        Me.lbCllTotalDescuento.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllTotalDescuento.Name = "lbCllTotalDescuento"
        Me.lbCllTotalDescuento.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbCllTotalDescuento.StylePriority.UseBorders = False
        Me.lbCllTotalDescuento.StylePriority.UseFont = False
        Me.lbCllTotalDescuento.StylePriority.UseTextAlignment = False
        Me.lbCllTotalDescuento.Text = "Descuento:"
        Me.lbCllTotalDescuento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllTotalDescuento.Weight = 0.8597789041913961R
        '
        'cllTotalDescuento
        '
        Me.cllTotalDescuento.BackColor = System.Drawing.Color.Gainsboro
        Me.cllTotalDescuento.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cllTotalDescuento.CanGrow = False
        Me.cllTotalDescuento.CanShrink = True
        Me.cllTotalDescuento.Dpi = 254.0!
        Me.cllTotalDescuento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorDescuento])")})
        Me.cllTotalDescuento.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllTotalDescuento.Name = "cllTotalDescuento"
        Me.cllTotalDescuento.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.cllTotalDescuento.StylePriority.UseBackColor = False
        Me.cllTotalDescuento.StylePriority.UseBorders = False
        Me.cllTotalDescuento.StylePriority.UseFont = False
        Me.cllTotalDescuento.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllTotalDescuento.Summary = XrSummary2
        Me.cllTotalDescuento.Text = "cllTotalDescuento"
        Me.cllTotalDescuento.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllTotalDescuento.TextFormatString = "{0:#,##0.##}"
        Me.cllTotalDescuento.Weight = 1.140221095808604R
        '
        'rowSubTotal
        '
        Me.rowSubTotal.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllSubTotal, Me.cllTotalSubTotal})
        Me.rowSubTotal.Dpi = 254.0!
        Me.rowSubTotal.Name = "rowSubTotal"
        Me.rowSubTotal.Weight = 1.0R
        '
        'lbCllSubTotal
        '
        Me.lbCllSubTotal.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.lbCllSubTotal.CanGrow = False
        Me.lbCllSubTotal.CanShrink = True
        Me.lbCllSubTotal.Dpi = 254.0!
        Me.lbCllSubTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllSubTotal.Name = "lbCllSubTotal"
        Me.lbCllSubTotal.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbCllSubTotal.StylePriority.UseBorders = False
        Me.lbCllSubTotal.StylePriority.UseFont = False
        Me.lbCllSubTotal.StylePriority.UseTextAlignment = False
        Me.lbCllSubTotal.Text = "Subtotal:"
        Me.lbCllSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllSubTotal.Weight = 0.8597784082234111R
        '
        'cllTotalSubTotal
        '
        Me.cllTotalSubTotal.BackColor = System.Drawing.Color.Gainsboro
        Me.cllTotalSubTotal.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cllTotalSubTotal.CanGrow = False
        Me.cllTotalSubTotal.CanShrink = True
        Me.cllTotalSubTotal.Dpi = 254.0!
        Me.cllTotalSubTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos.ValorVenta])")})
        Me.cllTotalSubTotal.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllTotalSubTotal.Name = "cllTotalSubTotal"
        Me.cllTotalSubTotal.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.cllTotalSubTotal.StylePriority.UseBackColor = False
        Me.cllTotalSubTotal.StylePriority.UseBorders = False
        Me.cllTotalSubTotal.StylePriority.UseFont = False
        Me.cllTotalSubTotal.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllTotalSubTotal.Summary = XrSummary3
        Me.cllTotalSubTotal.Text = "cllTotalSubTotal"
        Me.cllTotalSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllTotalSubTotal.TextFormatString = "{0:#,##0.##}"
        Me.cllTotalSubTotal.Weight = 1.140221591776589R
        '
        'rowImpuestos
        '
        Me.rowImpuestos.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbTotalImpuestos, Me.cllTotalImpuestos})
        Me.rowImpuestos.Dpi = 254.0!
        Me.rowImpuestos.Name = "rowImpuestos"
        Me.rowImpuestos.Weight = 1.0R
        '
        'lbTotalImpuestos
        '
        Me.lbTotalImpuestos.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.lbTotalImpuestos.CanGrow = False
        Me.lbTotalImpuestos.CanShrink = True
        Me.lbTotalImpuestos.Dpi = 254.0!
        Me.lbTotalImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalImpuestos.Name = "lbTotalImpuestos"
        Me.lbTotalImpuestos.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbTotalImpuestos.StylePriority.UseBorders = False
        Me.lbTotalImpuestos.StylePriority.UseFont = False
        Me.lbTotalImpuestos.StylePriority.UseTextAlignment = False
        Me.lbTotalImpuestos.Text = "Impuestos:"
        Me.lbTotalImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbTotalImpuestos.Weight = 0.8597789013586924R
        '
        'cllTotalImpuestos
        '
        Me.cllTotalImpuestos.BackColor = System.Drawing.Color.Gainsboro
        Me.cllTotalImpuestos.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.cllTotalImpuestos.CanGrow = False
        Me.cllTotalImpuestos.CanShrink = True
        Me.cllTotalImpuestos.Dpi = 254.0!
        Me.cllTotalImpuestos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos.ValorIva])")})
        Me.cllTotalImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllTotalImpuestos.Name = "cllTotalImpuestos"
        Me.cllTotalImpuestos.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.cllTotalImpuestos.StylePriority.UseBackColor = False
        Me.cllTotalImpuestos.StylePriority.UseBorders = False
        Me.cllTotalImpuestos.StylePriority.UseFont = False
        Me.cllTotalImpuestos.StylePriority.UseTextAlignment = False
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.cllTotalImpuestos.Summary = XrSummary4
        Me.cllTotalImpuestos.Text = "cllTotalImpuestos"
        Me.cllTotalImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.cllTotalImpuestos.TextFormatString = "{0:#,##0.##}"
        Me.cllTotalImpuestos.Weight = 1.1402210986413075R
        '
        'XrTableRow15
        '
        Me.XrTableRow15.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lbCllTotalFactura, Me.lbTotalFactura})
        Me.XrTableRow15.Dpi = 254.0!
        Me.XrTableRow15.Name = "XrTableRow15"
        Me.XrTableRow15.Weight = 1.0R
        '
        'lbCllTotalFactura
        '
        Me.lbCllTotalFactura.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lbCllTotalFactura.CanGrow = False
        Me.lbCllTotalFactura.CanShrink = True
        Me.lbCllTotalFactura.Dpi = 254.0!
        Me.lbCllTotalFactura.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCllTotalFactura.Name = "lbCllTotalFactura"
        Me.lbCllTotalFactura.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbCllTotalFactura.StylePriority.UseBorders = False
        Me.lbCllTotalFactura.StylePriority.UseFont = False
        Me.lbCllTotalFactura.StylePriority.UseTextAlignment = False
        Me.lbCllTotalFactura.Text = "Total Factura:"
        Me.lbCllTotalFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCllTotalFactura.Weight = 0.8597789013586924R
        '
        'lbTotalFactura
        '
        Me.lbTotalFactura.BackColor = System.Drawing.Color.Gainsboro
        Me.lbTotalFactura.Borders = DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lbTotalFactura.CanGrow = False
        Me.lbTotalFactura.CanShrink = True
        Me.lbTotalFactura.Dpi = 254.0!
        Me.lbTotalFactura.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorTotal])")})
        Me.lbTotalFactura.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbTotalFactura.Name = "lbTotalFactura"
        Me.lbTotalFactura.ProcessNullValues = DevExpress.XtraReports.UI.ValueSuppressType.SuppressAndShrink
        Me.lbTotalFactura.StylePriority.UseBackColor = False
        Me.lbTotalFactura.StylePriority.UseBorders = False
        Me.lbTotalFactura.StylePriority.UseFont = False
        Me.lbTotalFactura.StylePriority.UseTextAlignment = False
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lbTotalFactura.Summary = XrSummary5
        Me.lbTotalFactura.Text = "lbTotalFactura"
        Me.lbTotalFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbTotalFactura.TextFormatString = "{0:#,##0.##}"
        Me.lbTotalFactura.Weight = 1.1402210986413075R
        '
        'subFormasPago
        '
        Me.subFormasPago.CanShrink = True
        Me.subFormasPago.Dpi = 254.0!
        Me.subFormasPago.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 46.92341!)
        Me.subFormasPago.Name = "subFormasPago"
        Me.subFormasPago.SizeF = New System.Drawing.SizeF(1144.494!, 46.92345!)
        '
        'SubBandImpuestos
        '
        Me.SubBandImpuestos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel51, Me.XrLabel52, Me.lbValorEnLetras, Me.subImpuestos})
        Me.SubBandImpuestos.Dpi = 254.0!
        Me.SubBandImpuestos.HeightF = 49.17965!
        Me.SubBandImpuestos.Name = "SubBandImpuestos"
        '
        'XrLabel51
        '
        Me.XrLabel51.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel51.Dpi = 254.0!
        Me.XrLabel51.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel51.LocationFloat = New DevExpress.Utils.PointFloat(4.521037!, 3.999969!)
        Me.XrLabel51.Name = "XrLabel51"
        Me.XrLabel51.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel51.SizeF = New System.Drawing.SizeF(138.7282!, 21.48753!)
        Me.XrLabel51.StylePriority.UseBorders = False
        Me.XrLabel51.StylePriority.UseFont = False
        Me.XrLabel51.StylePriority.UseTextAlignment = False
        Me.XrLabel51.Text = "Moneda:"
        Me.XrLabel51.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel52
        '
        Me.XrLabel52.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel52.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel52.Dpi = 254.0!
        Me.XrLabel52.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'(' + [ObjetoMoneda].[Codigo] + ') ' + [ObjetoMoneda].[Divisa]")})
        Me.XrLabel52.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel52.LocationFloat = New DevExpress.Utils.PointFloat(143.2492!, 4.0!)
        Me.XrLabel52.Name = "XrLabel52"
        Me.XrLabel52.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel52.SizeF = New System.Drawing.SizeF(776.109!, 21.4875!)
        Me.XrLabel52.StylePriority.UseBorders = False
        Me.XrLabel52.StylePriority.UseFont = False
        Me.XrLabel52.StylePriority.UseTextAlignment = False
        Me.XrLabel52.Text = "Moneda:"
        Me.XrLabel52.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbValorEnLetras
        '
        Me.lbValorEnLetras.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbValorEnLetras.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lbValorEnLetras.Dpi = 254.0!
        Me.lbValorEnLetras.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbValorEnLetras.LocationFloat = New DevExpress.Utils.PointFloat(7.982108!, 25.4875!)
        Me.lbValorEnLetras.Multiline = True
        Me.lbValorEnLetras.Name = "lbValorEnLetras"
        Me.lbValorEnLetras.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbValorEnLetras.SizeF = New System.Drawing.SizeF(911.376!, 8.512461!)
        Me.lbValorEnLetras.StylePriority.UseBorders = False
        Me.lbValorEnLetras.StylePriority.UseFont = False
        Me.lbValorEnLetras.StylePriority.UseTextAlignment = False
        Me.lbValorEnLetras.Text = vbCrLf & ""
        Me.lbValorEnLetras.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'subImpuestos
        '
        Me.subImpuestos.Dpi = 254.0!
        Me.subImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(1100.219!, 0.0!)
        Me.subImpuestos.Name = "subImpuestos"
        Me.subImpuestos.ReportSource = New rptModeloFV002()
        Me.subImpuestos.SizeF = New System.Drawing.SizeF(656.7815!, 43.55856!)
        '
        'SubBandaMensaje
        '
        Me.SubBandaMensaje.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbMensajeLegal})
        Me.SubBandaMensaje.Dpi = 254.0!
        Me.SubBandaMensaje.HeightF = 6.472742!
        Me.SubBandaMensaje.Name = "SubBandaMensaje"
        '
        'lbMensajeLegal
        '
        Me.lbMensajeLegal.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbMensajeLegal.Dpi = 254.0!
        Me.lbMensajeLegal.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!)
        Me.lbMensajeLegal.LocationFloat = New DevExpress.Utils.PointFloat(0.0005831541!, 0.0!)
        Me.lbMensajeLegal.Name = "lbMensajeLegal"
        Me.lbMensajeLegal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbMensajeLegal.SerializableRtfString = resources.GetString("lbMensajeLegal.SerializableRtfString")
        Me.lbMensajeLegal.SizeF = New System.Drawing.SizeF(1753.999!, 5.0!)
        Me.lbMensajeLegal.StylePriority.UseFont = False
        '
        'PageFooter
        '
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 0.0!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandComentPiePagina, Me.SubBandaPrincipal, Me.SubBandCUFE})
        '
        'SubBandComentPiePagina
        '
        Me.SubBandComentPiePagina.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbComentarioComprobante})
        Me.SubBandComentPiePagina.Dpi = 254.0!
        Me.SubBandComentPiePagina.HeightF = 8.522488!
        Me.SubBandComentPiePagina.Name = "SubBandComentPiePagina"
        '
        'lbComentarioComprobante
        '
        Me.lbComentarioComprobante.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbComentarioComprobante.Dpi = 254.0!
        Me.lbComentarioComprobante.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!)
        Me.lbComentarioComprobante.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 2.0!)
        Me.lbComentarioComprobante.Name = "lbComentarioComprobante"

    End Sub

End Class
