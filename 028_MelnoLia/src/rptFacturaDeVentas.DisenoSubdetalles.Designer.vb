Partial Class rptFacturaDeVentas
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTA: el Diseñador de informes necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        CType(Me.ComponentesPromocion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbMensajeLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbComentarioComprobante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EncabezadoComponentes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetalleIndividualizado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DatosIndividualizado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetalleSeriales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Seriales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportHeader1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportFooter1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetalleProdInd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DatosProdInd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CabProdInd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PieProdInd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'ComponentesPromocion
        '
        Me.ComponentesPromocion.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.lbCantidadComponente, Me.lbComponentePromocion})
        Me.ComponentesPromocion.Dpi = 254.0!
        Me.ComponentesPromocion.Expanded = False
        Me.ComponentesPromocion.HeightF = 30.96927!
        Me.ComponentesPromocion.HierarchyPrintOptions.Indent = 50.8!
        Me.ComponentesPromocion.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnWidth
        Me.ComponentesPromocion.Name = "ComponentesPromocion"
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Iif(IsNullOrEmpty([Referencia]),[Producto] ,[Referencia] )")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Italic, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(48.73941!, 0.0!)
        Me.XrLabel1.Multiline = True
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(226.8647!, 30.00001!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "XrLabel1"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lbCantidadComponente
        '
        Me.lbCantidadComponente.CanGrow = False
        Me.lbCantidadComponente.Dpi = 254.0!
        Me.lbCantidadComponente.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[cantidad]")})
        Me.lbCantidadComponente.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Italic, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbCantidadComponente.LocationFloat = New DevExpress.Utils.PointFloat(276.4664!, 0.0!)
        Me.lbCantidadComponente.Name = "lbCantidadComponente"
        Me.lbCantidadComponente.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbCantidadComponente.SizeF = New System.Drawing.SizeF(93.22089!, 30.0!)
        Me.lbCantidadComponente.StylePriority.UseFont = False
        Me.lbCantidadComponente.StylePriority.UseTextAlignment = False
        Me.lbCantidadComponente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbCantidadComponente.TextFormatString = "{0:n2}"
        Me.lbCantidadComponente.WordWrap = False
        '
        'lbComponentePromocion
        '
        Me.lbComponentePromocion.Dpi = 254.0!
        Me.lbComponentePromocion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Nombre]")})
        Me.lbComponentePromocion.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Italic, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbComponentePromocion.LocationFloat = New DevExpress.Utils.PointFloat(369.6874!, 0.0!)
        Me.lbComponentePromocion.Name = "lbComponentePromocion"
        Me.lbComponentePromocion.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lbComponentePromocion.SizeF = New System.Drawing.SizeF(929.168!, 30.0!)
        Me.lbComponentePromocion.StylePriority.UseFont = False
        Me.lbComponentePromocion.StylePriority.UseTextAlignment = False
        Me.lbComponentePromocion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'EncabezadoComponentes
        '
        Me.EncabezadoComponentes.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel18, Me.XrLabel16, Me.XrLabel15})
        Me.EncabezadoComponentes.Dpi = 254.0!
        Me.EncabezadoComponentes.Expanded = False
        Me.EncabezadoComponentes.HeightF = 30.0!
        Me.EncabezadoComponentes.Name = "EncabezadoComponentes"
        '
        'XrLabel18
        '
        Me.XrLabel18.CanGrow = False
        Me.XrLabel18.Dpi = 254.0!
        Me.XrLabel18.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(369.6874!, 0.0!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(595.4315!, 30.0!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.StylePriority.UseTextAlignment = False
        Me.XrLabel18.Text = "Descripción del Producto"
        Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLabel18.WordWrap = False
        '
        'XrLabel16
        '
        Me.XrLabel16.CanGrow = False
        Me.XrLabel16.Dpi = 254.0!
        Me.XrLabel16.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(275.6042!, 0.0!)
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(94.08318!, 30.0!)
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.StylePriority.UseTextAlignment = False
        Me.XrLabel16.Text = "Cant."
        Me.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel16.WordWrap = False
        '
        'XrLabel15
        '
        Me.XrLabel15.CanGrow = False
        Me.XrLabel15.Dpi = 254.0!
        Me.XrLabel15.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(39.84272!, 0.0!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(235.7614!, 30.0!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.StylePriority.UseTextAlignment = False
        Me.XrLabel15.Text = "Referencia/Codigo"
        Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrLabel15.WordWrap = False
        '
        'DocumentoInventarioConsulta
        '
        Me.DocumentoInventarioConsulta.DataSource = GetType(ZalvaBex.DocumentoInventarioConsulta)
        Me.DocumentoInventarioConsulta.Name = "DocumentoInventarioConsulta"
        '
        'DetalleIndividualizado
        '
        Me.DetalleIndividualizado.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.DatosIndividualizado})
        Me.DetalleIndividualizado.DataMember = "Movimientos.DatosIndividualizado.ListaDatos"
        Me.DetalleIndividualizado.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleIndividualizado.Dpi = 254.0!
        Me.DetalleIndividualizado.Expanded = False
        Me.DetalleIndividualizado.Level = 1
        Me.DetalleIndividualizado.Name = "DetalleIndividualizado"
        Me.DetalleIndividualizado.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'DatosIndividualizado
        '
        Me.DatosIndividualizado.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel5, Me.XrLabel53, Me.XrLabel27})
        Me.DatosIndividualizado.Dpi = 254.0!
        Me.DatosIndividualizado.Expanded = False
        Me.DatosIndividualizado.HeightF = 33.5503!
        Me.DatosIndividualizado.HierarchyPrintOptions.Indent = 50.8!
        Me.DatosIndividualizado.MultiColumn.ColumnCount = 3
        Me.DatosIndividualizado.MultiColumn.ColumnSpacing = 5.0!
        Me.DatosIndividualizado.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.DatosIndividualizado.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnWidth
        Me.DatosIndividualizado.Name = "DatosIndividualizado"
        '
        'XrLabel5
        '
        Me.XrLabel5.CanGrow = False
        Me.XrLabel5.Dpi = 254.0!
        Me.XrLabel5.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(345.9811!, 3.550285!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(23.70624!, 30.00002!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = ":"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrLabel5.WordWrap = False
        '
        'XrLabel53
        '
        Me.XrLabel53.CanGrow = False
        Me.XrLabel53.Dpi = 254.0!
        Me.XrLabel53.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.XrLabel53.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel53.LocationFloat = New DevExpress.Utils.PointFloat(369.6874!, 3.550285!)
        Me.XrLabel53.Name = "XrLabel53"
        Me.XrLabel53.RightToLeft = DevExpress.XtraReports.UI.RightToLeft.No
        Me.XrLabel53.SizeF = New System.Drawing.SizeF(326.1339!, 30.0!)
        Me.XrLabel53.StylePriority.UseFont = False
        Me.XrLabel53.WordWrap = False
        '
        'XrLabel27
        '
        Me.XrLabel27.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Left
        Me.XrLabel27.AutoWidth = True
        Me.XrLabel27.Dpi = 254.0!
        Me.XrLabel27.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreCampo]")})
        Me.XrLabel27.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(44.09391!, 3.550285!)
        Me.XrLabel27.Multiline = True
        Me.XrLabel27.Name = "XrLabel27"
        Me.XrLabel27.SizeF = New System.Drawing.SizeF(301.8872!, 30.0!)
        Me.XrLabel27.StylePriority.UseFont = False
        Me.XrLabel27.StylePriority.UseTextAlignment = False
        Me.XrLabel27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'DetalleSeriales
        '
        Me.DetalleSeriales.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Seriales, Me.ReportHeader1, Me.ReportFooter1})
        Me.DetalleSeriales.DataMember = "Movimientos.ListaSeriales"
        Me.DetalleSeriales.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleSeriales.Dpi = 254.0!
        Me.DetalleSeriales.Expanded = False
        Me.DetalleSeriales.Level = 2
        Me.DetalleSeriales.Name = "DetalleSeriales"
        Me.DetalleSeriales.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'Seriales
        '
        Me.Seriales.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel54})
        Me.Seriales.Dpi = 254.0!
        Me.Seriales.Expanded = False
        Me.Seriales.HeightF = 35.81934!
        Me.Seriales.HierarchyPrintOptions.Indent = 50.8!
        Me.Seriales.MultiColumn.ColumnCount = 7
        Me.Seriales.MultiColumn.ColumnSpacing = 5.0!
        Me.Seriales.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.Seriales.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnWidth
        Me.Seriales.Name = "Seriales"
        '
        'XrLabel54
        '
        Me.XrLabel54.Dpi = 254.0!
        Me.XrLabel54.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Serial]")})
        Me.XrLabel54.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!)
        Me.XrLabel54.LocationFloat = New DevExpress.Utils.PointFloat(3.88094!, 0.0!)
        Me.XrLabel54.Multiline = True
        Me.XrLabel54.Name = "XrLabel54"
        Me.XrLabel54.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel54.SizeF = New System.Drawing.SizeF(257.281!, 29.99998!)
        Me.XrLabel54.StylePriority.UseFont = False
        Me.XrLabel54.StylePriority.UseTextAlignment = False
        Me.XrLabel54.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel7})
        Me.ReportHeader1.Dpi = 254.0!
        Me.ReportHeader1.Expanded = False
        Me.ReportHeader1.HeightF = 35.47345!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'XrLabel7
        '
        Me.XrLabel7.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel7.Dpi = 254.0!
        Me.XrLabel7.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(6.571788!, 0.0!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(332.2215!, 30.0!)
        Me.XrLabel7.StylePriority.UseBorders = False
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Lista de Seriales"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrLabel7.WordWrap = False
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine2})
        Me.ReportFooter1.Dpi = 254.0!
        Me.ReportFooter1.Expanded = False
        Me.ReportFooter1.HeightF = 10.5834!
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'XrLine2
        '
        Me.XrLine2.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(7.982124!, 0.0!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(1746.018!, 10.5834!)
        '
        'DetalleProdInd
        '
        Me.DetalleProdInd.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.DatosProdInd, Me.CabProdInd, Me.PieProdInd})
        Me.DetalleProdInd.DataMember = "Movimientos.DatosProdIndividualizado.ListadeDatosIND"
        Me.DetalleProdInd.DataSource = Me.DocumentoInventarioConsulta
        Me.DetalleProdInd.Dpi = 254.0!
        Me.DetalleProdInd.Expanded = False
        Me.DetalleProdInd.Level = 3
        Me.DetalleProdInd.Name = "DetalleProdInd"
        Me.DetalleProdInd.ReportPrintOptions.PrintOnEmptyDataSource = False
        '
        'DatosProdInd
        '
        Me.DatosProdInd.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel10, Me.XrLabel9, Me.XrLabel8})
        Me.DatosProdInd.Dpi = 254.0!
        Me.DatosProdInd.Expanded = False
        Me.DatosProdInd.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Visible", "[Imprime]")})
        Me.DatosProdInd.HeightF = 40.0!
        Me.DatosProdInd.HierarchyPrintOptions.Indent = 50.8!
        Me.DatosProdInd.MultiColumn.ColumnSpacing = 5.0!
        Me.DatosProdInd.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.DatosProdInd.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnWidth
        Me.DatosProdInd.Name = "DatosProdInd"
        Me.DatosProdInd.StylePriority.UseTextAlignment = False
        Me.DatosProdInd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel10
        '
        Me.XrLabel10.Dpi = 254.0!
        Me.XrLabel10.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(295.375!, 0.0!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(23.70624!, 33.55025!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = ":"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel9
        '
        Me.XrLabel9.Dpi = 254.0!
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.XrLabel9.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(319.0812!, 0.0!)
        Me.XrLabel9.Multiline = True
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(326.134!, 33.55025!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.Text = "XrLabel3"
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel8
        '
        Me.XrLabel8.Dpi = 254.0!
        Me.XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Campo]")})
        Me.XrLabel8.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(44.09393!, 0.0!)
        Me.XrLabel8.Multiline = True
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(251.281!, 33.55025!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "XrLabel1"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'CabProdInd
        '
        Me.CabProdInd.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel11, Me.XrLabel6, Me.SecuencialProdIND, Me.TituloProdInd})
        Me.CabProdInd.Dpi = 254.0!
        Me.CabProdInd.Expanded = False
        Me.CabProdInd.HeightF = 67.10052!
        Me.CabProdInd.Name = "CabProdInd"
        '
        'XrLabel11
        '
        Me.XrLabel11.Dpi = 254.0!
        Me.XrLabel11.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(295.3749!, 33.55028!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(23.70624!, 33.55025!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.Text = ":"
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel6
        '
        Me.XrLabel6.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel6.Dpi = 254.0!
        Me.XrLabel6.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel6.ForeColor = System.Drawing.Color.Black
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(44.09392!, 33.55028!)
        Me.XrLabel6.Multiline = True
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(251.281!, 33.55025!)
        Me.XrLabel6.StylePriority.UseBackColor = False
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseForeColor = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "S/N"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'SecuencialProdIND
        '
        Me.SecuencialProdIND.BackColor = System.Drawing.Color.Transparent
        Me.SecuencialProdIND.Dpi = 254.0!
        Me.SecuencialProdIND.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.SecuencialProdIND.ForeColor = System.Drawing.Color.Black
        Me.SecuencialProdIND.LocationFloat = New DevExpress.Utils.PointFloat(319.0812!, 33.55028!)
        Me.SecuencialProdIND.Multiline = True
        Me.SecuencialProdIND.Name = "SecuencialProdIND"
        Me.SecuencialProdIND.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.SecuencialProdIND.SizeF = New System.Drawing.SizeF(326.134!, 33.55025!)
        Me.SecuencialProdIND.StylePriority.UseBackColor = False
        Me.SecuencialProdIND.StylePriority.UseFont = False
        Me.SecuencialProdIND.StylePriority.UseForeColor = False
        Me.SecuencialProdIND.StylePriority.UseTextAlignment = False
        Me.SecuencialProdIND.Text = "Secuencual del Producto Individualizado"
        Me.SecuencialProdIND.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'TituloProdInd
        '
        Me.TituloProdInd.BackColor = System.Drawing.Color.Transparent
        Me.TituloProdInd.Dpi = 254.0!
        Me.TituloProdInd.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.TituloProdInd.ForeColor = System.Drawing.Color.Black
        Me.TituloProdInd.LocationFloat = New DevExpress.Utils.PointFloat(7.982116!, 0.0!)
        Me.TituloProdInd.Multiline = True
        Me.TituloProdInd.Name = "TituloProdInd"
        Me.TituloProdInd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TituloProdInd.SizeF = New System.Drawing.SizeF(1892.019!, 33.55025!)
        Me.TituloProdInd.StylePriority.UseBackColor = False
        Me.TituloProdInd.StylePriority.UseFont = False
        Me.TituloProdInd.StylePriority.UseForeColor = False
        Me.TituloProdInd.StylePriority.UseTextAlignment = False
        Me.TituloProdInd.Text = "Datos del Producto Individualizado"
        Me.TituloProdInd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'PieProdInd
        '
        Me.PieProdInd.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3})
        Me.PieProdInd.Dpi = 254.0!
        Me.PieProdInd.Expanded = False
        Me.PieProdInd.HeightF = 12.1886!
        Me.PieProdInd.Name = "PieProdInd"
        '
        'XrLine3
        '
        Me.XrLine3.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.XrLine3.Dpi = 254.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(7.982124!, 0.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(1746.018!, 10.5834!)
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Dpi = 254.0!
        Me.XrTableCell8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Talla]")})
        Me.XrTableCell8.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTableCell8.Multiline = True
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell8.Weight = 0.76942409344090768R
        '
        'rptFacturaDeVentas
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.PageFooter, Me.DetalleMovimientos})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.DocumentoInventarioConsulta})
        Me.DataSource = Me.DocumentoInventarioConsulta
        Me.DefaultPrinterSettingsUsing.UseLandscape = True
        Me.Dpi = 254.0!
        Me.Margins = New DevExpress.Drawing.DXMargins(0.0!, 0.0!, 16.0!, 18.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 1757
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 1.0!
        Me.Version = "21.1"
        Me.Watermark.Font = New DevExpress.Drawing.DXFont("Arial", 90.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Watermark.ForeColor = System.Drawing.Color.Silver
        Me.Watermark.TextTransparency = 162
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbMensajeLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbComentarioComprobante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DocumentoInventarioConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
