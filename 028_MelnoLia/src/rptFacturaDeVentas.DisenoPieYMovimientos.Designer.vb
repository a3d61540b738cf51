Partial Class rptFacturaDeVentas
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the DevExpress Report Designer
    'It can be modified using the DevExpress Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptFacturaDeVentas))
        '
        'lbComentarioComprobante
        '
        Me.lbComentarioComprobante.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbComentarioComprobante.SerializableRtfString = CType(resources.GetObject("lbComentarioComprobante.SerializableRtfString"), String)
        Me.lbComentarioComprobante.SizeF = New System.Drawing.SizeF(1750.097!, 5.0!)
        Me.lbComentarioComprobante.StylePriority.UseFont = False
        '
        'SubBandaPrincipal
        '
        Me.SubBandaPrincipal.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.lbNombreProveedor, Me.XrPanel5, Me.XrPanel4, Me.XrLabel2, Me.XrPageInfo2, Me.XrLabel17, Me.XrPageInfo1, Me.XrLabel22, Me.XrPanel6})
        Me.SubBandaPrincipal.Dpi = 254.0!
        Me.SubBandaPrincipal.Font = New DevExpress.Drawing.DXFont("Times New Roman", 7.0!)
        Me.SubBandaPrincipal.HeightF = 159.8996!
        Me.SubBandaPrincipal.Name = "SubBandaPrincipal"
        Me.SubBandaPrincipal.StylePriority.UseFont = False
        '
        'XrLabel3
        '
        Me.XrLabel3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel3.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel3.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel3.CanShrink = True
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 7.0!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(1.76606!, 120.9352!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(1749.478!, 30.00005!)
        Me.XrLabel3.StylePriority.UseBackColor = False
        Me.XrLabel3.StylePriority.UseBorders = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "SOFTWARE: Sistemas Ejemplo NIT: 900000000-0  PROVEEDOR TECNOLOGICO: Pr" & _
    "oveedor Ejemplo SAS NIT: 900000000-1"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lbNombreProveedor
        '
        Me.lbNombreProveedor.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.lbNombreProveedor.AutoWidth = True
        Me.lbNombreProveedor.CanGrow = False
        Me.lbNombreProveedor.Dpi = 254.0!
        Me.lbNombreProveedor.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreProveedor.LocationFloat = New DevExpress.Utils.PointFloat(1258.216!, 90.93515!)
        Me.lbNombreProveedor.Name = "lbNombreProveedor"
        Me.lbNombreProveedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbNombreProveedor.SizeF = New System.Drawing.SizeF(255.8439!, 30.0!)
        Me.lbNombreProveedor.StylePriority.UseFont = False
        Me.lbNombreProveedor.StylePriority.UseTextAlignment = False
        Me.lbNombreProveedor.Text = "PeldenixSQL - Facturación"
        Me.lbNombreProveedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPanel5
        '
        Me.XrPanel5.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel5.CanGrow = False
        Me.XrPanel5.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel32})
        Me.XrPanel5.Dpi = 254.0!
        Me.XrPanel5.LocationFloat = New DevExpress.Utils.PointFloat(417.7192!, 0.0!)
        Me.XrPanel5.Name = "XrPanel5"
        Me.XrPanel5.SizeF = New System.Drawing.SizeF(275.3471!, 90.93562!)
        Me.XrPanel5.StylePriority.UseBorders = False
        '
        'XrLabel32
        '
        Me.XrLabel32.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel32.Dpi = 254.0!
        Me.XrLabel32.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel32.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 49.6082!)
        Me.XrLabel32.Name = "XrLabel32"
        Me.XrLabel32.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel32.SizeF = New System.Drawing.SizeF(266.7921!, 29.99994!)
        Me.XrLabel32.StylePriority.UseBorders = False
        Me.XrLabel32.StylePriority.UseFont = False
        Me.XrLabel32.StylePriority.UseTextAlignment = False
        Me.XrLabel32.Text = "Revisó"
        Me.XrLabel32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel32.WordWrap = False
        '
        'XrPanel4
        '
        Me.XrPanel4.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel4.CanGrow = False
        Me.XrPanel4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel31, Me.idElaboro})
        Me.XrPanel4.Dpi = 254.0!
        Me.XrPanel4.LocationFloat = New DevExpress.Utils.PointFloat(0.03009972!, 0.0!)
        Me.XrPanel4.Name = "XrPanel4"
        Me.XrPanel4.SizeF = New System.Drawing.SizeF(417.6891!, 90.93562!)
        Me.XrPanel4.StylePriority.UseBorders = False
        '
        'XrLabel31
        '
        Me.XrLabel31.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel31.Dpi = 254.0!
        Me.XrLabel31.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel31.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 49.60818!)
        Me.XrLabel31.Name = "XrLabel31"
        Me.XrLabel31.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel31.SizeF = New System.Drawing.SizeF(408.9627!, 30.0!)
        Me.XrLabel31.StylePriority.UseBorders = False
        Me.XrLabel31.StylePriority.UseFont = False
        Me.XrLabel31.StylePriority.UseTextAlignment = False
        Me.XrLabel31.Text = "Elaboró"
        Me.XrLabel31.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrLabel31.WordWrap = False
        '
        'idElaboro
        '
        Me.idElaboro.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.idElaboro.Dpi = 254.0!
        Me.idElaboro.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Usuario]")})
        Me.idElaboro.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.idElaboro.LocationFloat = New DevExpress.Utils.PointFloat(4.0!, 4.0!)
        Me.idElaboro.Name = "idElaboro"
        Me.idElaboro.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idElaboro.SizeF = New System.Drawing.SizeF(408.9627!, 45.60821!)
        Me.idElaboro.StylePriority.UseBorders = False
        Me.idElaboro.StylePriority.UseFont = False
        Me.idElaboro.StylePriority.UseTextAlignment = False
        Me.idElaboro.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.idElaboro.WordWrap = False
        '
        'XrLabel2
        '
        Me.XrLabel2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLabel2.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel2.CanShrink = True
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ObjetoResolucionDIAN].[NombreResolucion]")})
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(1.766056!, 90.93547!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(1256.449!, 30.00004!)
        Me.XrLabel2.StylePriority.UseBackColor = False
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Autorización"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrPageInfo2
        '
        Me.XrPageInfo2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo2.Dpi = 254.0!
        Me.XrPageInfo2.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo2.LocationFloat = New DevExpress.Utils.PointFloat(1689.862!, 90.93569!)
        Me.XrPageInfo2.Name = "XrPageInfo2"
        Me.XrPageInfo2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo2.PageInfo = DevExpress.XtraPrinting.PageInfo.Total
        Me.XrPageInfo2.SizeF = New System.Drawing.SizeF(60.38232!, 29.99999!)
        Me.XrPageInfo2.StylePriority.UseFont = False
        Me.XrPageInfo2.StylePriority.UseTextAlignment = False
        Me.XrPageInfo2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel17
        '
        Me.XrLabel17.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel17.Dpi = 254.0!
        Me.XrLabel17.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(1645.103!, 90.93569!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(44.12085!, 30.00001!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.Text = "de"
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrPageInfo1.Dpi = 254.0!
        Me.XrPageInfo1.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(1580.051!, 90.93569!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrPageInfo1.PageInfo = DevExpress.XtraPrinting.PageInfo.Number
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(64.08228!, 30.0001!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel22
        '
        Me.XrLabel22.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Right
        Me.XrLabel22.Dpi = 254.0!
        Me.XrLabel22.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(1514.06!, 90.93562!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(65.6433!, 30.00002!)
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.StylePriority.UseTextAlignment = False
        Me.XrLabel22.Text = "Pag:"
        Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrPanel6
        '
        Me.XrPanel6.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrPanel6.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.XrPanel6.CanGrow = False
        Me.XrPanel6.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel34, Me.XrLabel33})
        Me.XrPanel6.Dpi = 254.0!
        Me.XrPanel6.LocationFloat = New DevExpress.Utils.PointFloat(693.0663!, 0.0!)
        Me.XrPanel6.Name = "XrPanel6"
        Me.XrPanel6.SizeF = New System.Drawing.SizeF(1058.178!, 90.93562!)
        Me.XrPanel6.StylePriority.UseBorders = False
        '
        'XrLabel34
        '
        Me.XrLabel34.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel34.Dpi = 254.0!
        Me.XrLabel34.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(784.6404!, 49.60815!)
        Me.XrLabel34.Name = "XrLabel34"
        Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel34.SizeF = New System.Drawing.SizeF(257.4866!, 29.99995!)
        Me.XrLabel34.StylePriority.UseBorders = False
        Me.XrLabel34.StylePriority.UseFont = False
        Me.XrLabel34.Text = "DE:"
        Me.XrLabel34.WordWrap = False
        '
        'XrLabel33
        '
        Me.XrLabel33.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel33.Dpi = 254.0!
        Me.XrLabel33.Font = New DevExpress.Drawing.DXFont("Arial", 7.8!)
        Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(6.309875!, 49.60821!)
        Me.XrLabel33.Name = "XrLabel33"
        Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel33.SizeF = New System.Drawing.SizeF(778.3306!, 29.99995!)
        Me.XrLabel33.StylePriority.UseBorders = False
        Me.XrLabel33.StylePriority.UseFont = False
        Me.XrLabel33.Text = "Aceptada y Recibida (Firma y sello) C.C."
        Me.XrLabel33.WordWrap = False
        '
        'SubBandCUFE
        '
        Me.SubBandCUFE.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbCufe})
        Me.SubBandCUFE.Dpi = 254.0!
        Me.SubBandCUFE.HeightF = 23.7978!
        Me.SubBandCUFE.Name = "SubBandCUFE"
        '
        'lbCufe
        '
        Me.lbCufe.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbCufe.BackColor = System.Drawing.Color.Transparent
        Me.lbCufe.CanShrink = True
        Me.lbCufe.Dpi = 254.0!
        Me.lbCufe.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCufe.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lbCufe.Name = "lbCufe"
        Me.lbCufe.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCufe.SizeF = New System.Drawing.SizeF(1754.0!, 23.7978!)
        Me.lbCufe.StylePriority.UseBackColor = False
        Me.lbCufe.StylePriority.UseFont = False
        Me.lbCufe.StylePriority.UseTextAlignment = False
        Me.lbCufe.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'DetalleMovimientos
        '
        Me.DetalleMovimientos.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Movimientos, Me.DetalleComponentes, Me.DetalleIndividualizado, Me.DetalleSeriales, Me.DetalleProdInd})
        Me.DetalleMovimientos.DataMember = "Movimientos"
        Me.DetalleMovimientos.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleMovimientos.Dpi = 254.0!
        Me.DetalleMovimientos.FilterString = "[EsdePromocion] = False"
        Me.DetalleMovimientos.Level = 0
        Me.DetalleMovimientos.Name = "DetalleMovimientos"
        '
        'Movimientos
        '
        Me.Movimientos.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2, Me.lbDetalleMovimiento})
        Me.Movimientos.Dpi = 254.0!
        Me.Movimientos.HeightF = 36.15004!
        Me.Movimientos.Name = "Movimientos"
        Me.Movimientos.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.reportLote})
        '
        'XrTable2
        '
        Me.XrTable2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrTable2.Dpi = 254.0!
        Me.XrTable2.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrTable2.ProcessHiddenCellMode = DevExpress.XtraReports.UI.ProcessHiddenCellMode.StretchNextCell
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(1751.244!, 31.15!)
        Me.XrTable2.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.CllItem, Me.cllBodega, Me.cllCodProducto, Me.XrTableCell4, Me.XrTableCell5, Me.CllTalla, Me.XrTableCell6, Me.XrTableCell7, Me.cllValUnidad, Me.cllPocDesc, Me.cllSubtotal, Me.cllPorcIva, Me.cllValorImp, Me.cllValorTotal})
        Me.XrTableRow2.Dpi = 254.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'CllItem
        '
        Me.CllItem.CanGrow = False
        Me.CllItem.Dpi = 254.0!
        Me.CllItem.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Item]")})
        Me.CllItem.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.CllItem.Multiline = True
        Me.CllItem.Name = "CllItem"
        Me.CllItem.StylePriority.UseFont = False
        Me.CllItem.StylePriority.UseTextAlignment = False
        Me.CllItem.Text = "CllItem"
        Me.CllItem.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.CllItem.Visible = False
        Me.CllItem.Weight = 0.892122898360793R
        '
        'cllBodega
        '
        Me.cllBodega.CanGrow = False
        Me.cllBodega.Dpi = 254.0!
        Me.cllBodega.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Bodega]")})
        Me.cllBodega.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllBodega.Multiline = True
        Me.cllBodega.Name = "cllBodega"
        Me.cllBodega.StylePriority.UseFont = False
        Me.cllBodega.StylePriority.UseTextAlignment = False
        Me.cllBodega.Text = "cllBodega"
        Me.cllBodega.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.cllBodega.Visible = False
        Me.cllBodega.Weight = 0.7033901817977481R
        '
        'cllCodProducto
        '
        Me.cllCodProducto.CanGrow = False
        Me.cllCodProducto.Dpi = 254.0!
        Me.cllCodProducto.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Producto]")})
        Me.cllCodProducto.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllCodProducto.Multiline = True
        Me.cllCodProducto.Name = "cllCodProducto"
        Me.cllCodProducto.StylePriority.UseFont = False
        Me.cllCodProducto.Text = "cllCodProducto"
        Me.cllCodProducto.Weight = 1.3203322263188082R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.CanShrink = True
        Me.XrTableCell4.Dpi = 254.0!
        Me.XrTableCell4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreProducto]")})
        Me.XrTableCell4.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell4.Multiline = True
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.Text = "XrTableCell4"
        Me.XrTableCell4.Weight = 4.701591947900947R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.CanGrow = False
        Me.XrTableCell5.Dpi = 254.0!
        Me.XrTableCell5.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DatosProducto].[Referencia]")})
        Me.XrTableCell5.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell5.Multiline = True
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.Text = "cllReferencia"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell5.Weight = 1.302552131855067R
        '
        'CllTalla
        '
        Me.CllTalla.CanGrow = False
        Me.CllTalla.Dpi = 254.0!
        Me.CllTalla.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Talla]")})
        Me.CllTalla.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.CllTalla.Name = "CllTalla"
        Me.CllTalla.StylePriority.UseFont = False
        Me.CllTalla.StylePriority.UseTextAlignment = False
        Me.CllTalla.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.CllTalla.Weight = 0.7662290176722927R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.CanGrow = False
        Me.XrTableCell6.Dpi = 254.0!
        Me.XrTableCell6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Iif(Len([Presenta]) < 10, [Presenta], Substring([Presenta], 0, 10))")})
        Me.XrTableCell6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "XrTableCell6"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell6.Weight = 1.2696015533861433R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.CanGrow = False
        Me.XrTableCell7.Dpi = 254.0!
        Me.XrTableCell7.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantidadPresentacion]")})
        Me.XrTableCell7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell7.Multiline = True
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.StylePriority.UseFont = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "XrTableCell7"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell7.TextFormatString = "{0:#,##0.####}"
        Me.XrTableCell7.Weight = 0.9281171806420118R
        '
        'cllValUnidad
        '
        Me.cllValUnidad.CanGrow = False
        Me.cllValUnidad.Dpi = 254.0!
        Me.cllValUnidad.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValUnidad]")})
        Me.cllValUnidad.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllValUnidad.Multiline = True
        Me.cllValUnidad.Name = "cllValUnidad"
        Me.cllValUnidad.StylePriority.UseFont = False
        Me.cllValUnidad.StylePriority.UseTextAlignment = False
        Me.cllValUnidad.Text = "cllValUnidad"
        Me.cllValUnidad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cllValUnidad.TextFormatString = "{0:#,##0.##}"
        Me.cllValUnidad.Weight = 1.6818039869512051R
        '
        'cllPocDesc
        '
        Me.cllPocDesc.CanGrow = False
        Me.cllPocDesc.Dpi = 254.0!
        Me.cllPocDesc.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PorcentajeDescuento]")})
        Me.cllPocDesc.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllPocDesc.Multiline = True
        Me.cllPocDesc.Name = "cllPocDesc"
        Me.cllPocDesc.StylePriority.UseFont = False
        Me.cllPocDesc.StylePriority.UseTextAlignment = False
        Me.cllPocDesc.Text = "cllPocDesc"
        Me.cllPocDesc.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.cllPocDesc.TextFormatString = "{0:#,##0.##}"
        Me.cllPocDesc.Weight = 1.2091517565269716R
        '
        'cllSubtotal
        '
        Me.cllSubtotal.CanGrow = False
        Me.cllSubtotal.Dpi = 254.0!
        Me.cllSubtotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorVenta]")})
        Me.cllSubtotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllSubtotal.Multiline = True
        Me.cllSubtotal.Name = "cllSubtotal"
        Me.cllSubtotal.StylePriority.UseFont = False
        Me.cllSubtotal.StylePriority.UseTextAlignment = False
        Me.cllSubtotal.Text = "cllSubtotal"
        Me.cllSubtotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cllSubtotal.TextFormatString = "{0:#,##0.##}"
        Me.cllSubtotal.Weight = 1.4882279342701272R
        '
        'cllPorcIva
        '
        Me.cllPorcIva.CanGrow = False
        Me.cllPorcIva.Dpi = 254.0!
        Me.cllPorcIva.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[TipoIva]")})
        Me.cllPorcIva.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllPorcIva.Multiline = True
        Me.cllPorcIva.Name = "cllPorcIva"
        Me.cllPorcIva.StylePriority.UseFont = False
        Me.cllPorcIva.StylePriority.UseTextAlignment = False
        Me.cllPorcIva.Text = "cllPorcIva"
        Me.cllPorcIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.cllPorcIva.TextFormatString = "{0:#,##0.##}"
        Me.cllPorcIva.Weight = 0.697510136116712R
        '
        'cllValorImp
        '
        Me.cllValorImp.CanGrow = False
        Me.cllValorImp.Dpi = 254.0!
        Me.cllValorImp.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorIva]")})
        Me.cllValorImp.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllValorImp.Multiline = True
        Me.cllValorImp.Name = "cllValorImp"
        Me.cllValorImp.StylePriority.UseFont = False
        Me.cllValorImp.StylePriority.UseTextAlignment = False
        Me.cllValorImp.Text = "cllValorImp"
        Me.cllValorImp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cllValorImp.TextFormatString = "{0:#,##0.##}"
        Me.cllValorImp.Weight = 1.5497484588277772R
        '
        'cllValorTotal
        '
        Me.cllValorTotal.CanGrow = False
        Me.cllValorTotal.Dpi = 254.0!
        Me.cllValorTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorTotal]")})
        Me.cllValorTotal.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.cllValorTotal.Multiline = True
        Me.cllValorTotal.Name = "cllValorTotal"
        Me.cllValorTotal.StylePriority.UseFont = False
        Me.cllValorTotal.StylePriority.UseTextAlignment = False
        Me.cllValorTotal.Text = "cllValorTotal"
        Me.cllValorTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.cllValorTotal.TextFormatString = "{0:#,##0.##}"
        Me.cllValorTotal.Weight = 1.5729663201143909R
        '
        'lbDetalleMovimiento
        '
        Me.lbDetalleMovimiento.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbDetalleMovimiento.CanShrink = True
        Me.lbDetalleMovimiento.Dpi = 254.0!
        Me.lbDetalleMovimiento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Detalle]")})
        Me.lbDetalleMovimiento.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!)
        Me.lbDetalleMovimiento.LocationFloat = New DevExpress.Utils.PointFloat(4.521037!, 31.15003!)
        Me.lbDetalleMovimiento.Name = "lbDetalleMovimiento"
        Me.lbDetalleMovimiento.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbDetalleMovimiento.SizeF = New System.Drawing.SizeF(1745.576!, 5.00001!)
        Me.lbDetalleMovimiento.StylePriority.UseFont = False
        '
        'reportLote
        '
        Me.reportLote.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel13, Me.XrLabel14, Me.XrLabel12, Me.XrLabel4})
        Me.reportLote.Dpi = 254.0!
        Me.reportLote.Expanded = False
        Me.reportLote.HeightF = 36.78942!
        Me.reportLote.Name = "reportLote"
        '
        'XrLabel13
        '
        Me.XrLabel13.Dpi = 254.0!
        Me.XrLabel13.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Lote]")})
        Me.XrLabel13.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(104.0062!, 0.0!)
        Me.XrLabel13.Multiline = True
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(311.7417!, 33.55025!)
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.Text = "Lote:"
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel14
        '
        Me.XrLabel14.Dpi = 254.0!
        Me.XrLabel14.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(25.40064!, 0.0!)
        Me.XrLabel14.Multiline = True
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(78.60557!, 33.55025!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.Text = "Lote:"
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel12
        '
        Me.XrLabel12.Dpi = 254.0!
        Me.XrLabel12.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(424.4742!, 0.0!)
        Me.XrLabel12.Multiline = True
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(167.7284!, 33.55025!)
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "Vencimiento:"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[FechaVence]")})
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(592.2029!, 0.0!)
        Me.XrLabel4.Multiline = True
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(215.0749!, 33.55025!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Lote:"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel4.TextFormatString = "{0:d/MM/yyyy}"
        '
        'DetalleComponentes
        '
        Me.DetalleComponentes.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.ComponentesPromocion, Me.EncabezadoComponentes})
        Me.DetalleComponentes.DataMember = "Movimientos.ListaComponentes"
        Me.DetalleComponentes.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleComponentes.Dpi = 254.0!
        Me.DetalleComponentes.Expanded = False
        Me.DetalleComponentes.Level = 0
        Me.DetalleComponentes.Name = "DetalleComponentes"
        Me.DetalleComponentes.ReportPrintOptions.PrintOnEmptyDataSource = False

    End Sub

End Class
