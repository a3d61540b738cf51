<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class rptPedido
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport reemplaza al método Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de reportes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de reportes requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de reportes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.TxtClientePedido = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtFechaPedido = New DevExpress.XtraReports.UI.XRLabel()
        Me.NombreEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtDireccionPedido = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtTelefonoCliente = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbTitleObservaciones = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbPagoForma = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbPagoRealizado = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.LblTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtIva = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblImpuestos = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblSubtotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtSubTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtVrTransporte = New DevExpress.XtraReports.UI.XRLabel()
        Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.DetalleDetalles = New DevExpress.XtraReports.UI.DetailBand()
        Me.Pedido = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pedido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 4.951395!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 18.88751!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.TxtClientePedido, Me.TxtFechaPedido, Me.NombreEmpresa, Me.TxtDireccionPedido, Me.TxtTelefonoCliente, Me.XrLabel1, Me.lbTitleObservaciones, Me.lbPagoForma, Me.lbPagoRealizado, Me.XrLabel4})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 287.3951!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'TxtClientePedido
        '
        Me.TxtClientePedido.Dpi = 254.0!
        Me.TxtClientePedido.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DatosCliente].[NombreCompleto]")})
        Me.TxtClientePedido.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtClientePedido.LocationFloat = New DevExpress.Utils.PointFloat(0.6824922!, 75.54505!)
        Me.TxtClientePedido.Name = "TxtClientePedido"
        Me.TxtClientePedido.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtClientePedido.SizeF = New System.Drawing.SizeF(497.3175!, 26.51345!)
        Me.TxtClientePedido.StylePriority.UseFont = False
        Me.TxtClientePedido.StylePriority.UseTextAlignment = False
        Me.TxtClientePedido.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtFechaPedido
        '
        Me.TxtFechaPedido.Dpi = 254.0!
        Me.TxtFechaPedido.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Fecha]")})
        Me.TxtFechaPedido.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtFechaPedido.LocationFloat = New DevExpress.Utils.PointFloat(0.6824922!, 49.67302!)
        Me.TxtFechaPedido.Name = "TxtFechaPedido"
        Me.TxtFechaPedido.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtFechaPedido.SizeF = New System.Drawing.SizeF(497.3175!, 25.87202!)
        Me.TxtFechaPedido.StylePriority.UseFont = False
        Me.TxtFechaPedido.StylePriority.UseTextAlignment = False
        Me.TxtFechaPedido.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.TxtFechaPedido.TextFormatString = "{0:d 'de' MMMM 'de' yyyy}"
        '
        'NombreEmpresa
        '
        Me.NombreEmpresa.Dpi = 254.0!
        Me.NombreEmpresa.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[DatosEmpresa].[Nombre]")})
        Me.NombreEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.NombreEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.NombreEmpresa.Name = "NombreEmpresa"
        Me.NombreEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.NombreEmpresa.SizeF = New System.Drawing.SizeF(496.7852!, 29.31585!)
        Me.NombreEmpresa.StylePriority.UseFont = False
        Me.NombreEmpresa.StylePriority.UseTextAlignment = False
        Me.NombreEmpresa.Text = "Empresa de Ejemplo"
        Me.NombreEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtDireccionPedido
        '
        Me.TxtDireccionPedido.Dpi = 254.0!
        Me.TxtDireccionPedido.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PedidoDireccion]")})
        Me.TxtDireccionPedido.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtDireccionPedido.LocationFloat = New DevExpress.Utils.PointFloat(0.6824922!, 102.0585!)
        Me.TxtDireccionPedido.Name = "TxtDireccionPedido"
        Me.TxtDireccionPedido.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtDireccionPedido.SizeF = New System.Drawing.SizeF(497.3175!, 26.51346!)
        Me.TxtDireccionPedido.StylePriority.UseFont = False
        Me.TxtDireccionPedido.StylePriority.UseTextAlignment = False
        Me.TxtDireccionPedido.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtTelefonoCliente
        '
        Me.TxtTelefonoCliente.Dpi = 254.0!
        Me.TxtTelefonoCliente.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PedidoTelefono]")})
        Me.TxtTelefonoCliente.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtTelefonoCliente.LocationFloat = New DevExpress.Utils.PointFloat(0.6824922!, 128.572!)
        Me.TxtTelefonoCliente.Name = "TxtTelefonoCliente"
        Me.TxtTelefonoCliente.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtTelefonoCliente.SizeF = New System.Drawing.SizeF(497.3175!, 26.51346!)
        Me.TxtTelefonoCliente.StylePriority.UseFont = False
        Me.TxtTelefonoCliente.StylePriority.UseTextAlignment = False
        Me.TxtTelefonoCliente.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Observaciones]")})
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 245.5288!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(497.7852!, 40.57301!)
        Me.XrLabel1.StylePriority.UseFont = False
        '
        'lbTitleObservaciones
        '
        Me.lbTitleObservaciones.Dpi = 254.0!
        Me.lbTitleObservaciones.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbTitleObservaciones.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 215.0!)
        Me.lbTitleObservaciones.Name = "lbTitleObservaciones"
        Me.lbTitleObservaciones.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbTitleObservaciones.SizeF = New System.Drawing.SizeF(497.7852!, 30.52882!)
        Me.lbTitleObservaciones.StylePriority.UseFont = False
        Me.lbTitleObservaciones.Text = "Observaciones:"
        '
        'lbPagoForma
        '
        Me.lbPagoForma.Dpi = 254.0!
        Me.lbPagoForma.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PagoForma]")})
        Me.lbPagoForma.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbPagoForma.LocationFloat = New DevExpress.Utils.PointFloat(247.3657!, 155.0855!)
        Me.lbPagoForma.Name = "lbPagoForma"
        Me.lbPagoForma.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbPagoForma.SizeF = New System.Drawing.SizeF(250.6343!, 28.38118!)
        Me.lbPagoForma.StylePriority.UseFont = False
        Me.lbPagoForma.StylePriority.UseTextAlignment = False
        Me.lbPagoForma.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lbPagoRealizado
        '
        Me.lbPagoRealizado.Dpi = 254.0!
        Me.lbPagoRealizado.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "Concat('Pagado: ',Iif([PagoRealizado], 'SI, YA PAGADO' ,'NO' ) )")})
        Me.lbPagoRealizado.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbPagoRealizado.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 183.4666!)
        Me.lbPagoRealizado.Name = "lbPagoRealizado"
        Me.lbPagoRealizado.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbPagoRealizado.SizeF = New System.Drawing.SizeF(498.0!, 28.38118!)
        Me.lbPagoRealizado.StylePriority.UseFont = False
        Me.lbPagoRealizado.StylePriority.UseTextAlignment = False
        Me.lbPagoRealizado.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 254.0!
        Me.XrLabel4.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(0.6824922!, 155.0855!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(246.6832!, 28.38118!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Forma Pago: "
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 29.76875!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrTable1
        '
        Me.XrTable1.BackColor = System.Drawing.Color.Silver
        Me.XrTable1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(1.000004!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(496.7852!, 29.76875!)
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
        Me.XrTableCell1.Weight = 0.45676980258285915R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 254.0!
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Nombre Producto "
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell2.Weight = 1.9798910614942535R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Dpi = 254.0!
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Valor"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell4.Weight = 0.7244211639439375R
        '
        'XrTable2
        '
        Me.XrTable2.Dpi = 254.0!
        Me.XrTable2.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(1.000006!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(495.7851!, 25.95033!)
        Me.XrTable2.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.XrTableCell6, Me.XrTableCell8})
        Me.XrTableRow2.Dpi = 254.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Dpi = 254.0!
        Me.XrTableCell3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Cantidad]")})
        Me.XrTableCell3.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.XrTableCell3.Weight = 0.74023663185181124R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Dpi = 254.0!
        Me.XrTableCell6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[NombreProducto]")})
        Me.XrTableCell6.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.XrTableCell6.Multiline = True
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.Weight = 3.2085918976910466R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Dpi = 254.0!
        Me.XrTableCell8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.XrTableCell8.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell8.TextFormatString = "{0:n2}"
        Me.XrTableCell8.Weight = 1.1636772041012349R
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine2, Me.XrLine1, Me.LblTotal, Me.TxtTotal, Me.TxtIva, Me.LblImpuestos, Me.LblSubtotal, Me.TxtSubTotal, Me.XrLabel2, Me.TxtVrTransporte})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 111.0004!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'XrLine2
        '
        Me.XrLine2.Dpi = 254.0!
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0.6824951!, 104.6487!)
        Me.XrLine2.Name = "XrLine2"
        Me.XrLine2.SizeF = New System.Drawing.SizeF(496.1026!, 5.0!)
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.6824951!, 0.0!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(496.1026!, 5.0!)
        '
        'LblTotal
        '
        Me.LblTotal.Dpi = 254.0!
        Me.LblTotal.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LblTotal.LocationFloat = New DevExpress.Utils.PointFloat(169.4446!, 79.73651!)
        Me.LblTotal.Name = "LblTotal"
        Me.LblTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.LblTotal.SizeF = New System.Drawing.SizeF(162.7434!, 24.91216!)
        Me.LblTotal.StylePriority.UseFont = False
        Me.LblTotal.StylePriority.UseTextAlignment = False
        Me.LblTotal.Text = "Valor Total :"
        Me.LblTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'TxtTotal
        '
        Me.TxtTotal.Dpi = 254.0!
        Me.TxtTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor] + [VrIva] + [VrTransporte]")})
        Me.TxtTotal.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.TxtTotal.LocationFloat = New DevExpress.Utils.PointFloat(332.188!, 79.73649!)
        Me.TxtTotal.Name = "TxtTotal"
        Me.TxtTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtTotal.SizeF = New System.Drawing.SizeF(165.812!, 24.9122!)
        Me.TxtTotal.StylePriority.UseFont = False
        Me.TxtTotal.StylePriority.UseTextAlignment = False
        Me.TxtTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtTotal.TextFormatString = "{0:n2}"
        '
        'TxtIva
        '
        Me.TxtIva.Dpi = 254.0!
        Me.TxtIva.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[VrIva]")})
        Me.TxtIva.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.TxtIva.LocationFloat = New DevExpress.Utils.PointFloat(332.188!, 29.91215!)
        Me.TxtIva.Name = "TxtIva"
        Me.TxtIva.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtIva.SizeF = New System.Drawing.SizeF(165.812!, 24.91218!)
        Me.TxtIva.StylePriority.UseFont = False
        Me.TxtIva.StylePriority.UseTextAlignment = False
        Me.TxtIva.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtIva.TextFormatString = "{0:n2}"
        '
        'LblImpuestos
        '
        Me.LblImpuestos.Dpi = 254.0!
        Me.LblImpuestos.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LblImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(169.4446!, 29.91217!)
        Me.LblImpuestos.Name = "LblImpuestos"
        Me.LblImpuestos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.LblImpuestos.SizeF = New System.Drawing.SizeF(162.7434!, 24.91217!)
        Me.LblImpuestos.StylePriority.UseFont = False
        Me.LblImpuestos.StylePriority.UseTextAlignment = False
        Me.LblImpuestos.Text = "Iva:"
        Me.LblImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'LblSubtotal
        '
        Me.LblSubtotal.Dpi = 254.0!
        Me.LblSubtotal.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.LblSubtotal.LocationFloat = New DevExpress.Utils.PointFloat(169.4445!, 4.999979!)
        Me.LblSubtotal.Name = "LblSubtotal"
        Me.LblSubtotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.LblSubtotal.SizeF = New System.Drawing.SizeF(162.7435!, 24.91217!)
        Me.LblSubtotal.StylePriority.UseFont = False
        Me.LblSubtotal.StylePriority.UseTextAlignment = False
        Me.LblSubtotal.Text = "SubTotal :"
        Me.LblSubtotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'TxtSubTotal
        '
        Me.TxtSubTotal.Dpi = 254.0!
        Me.TxtSubTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Valor]")})
        Me.TxtSubTotal.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.TxtSubTotal.LocationFloat = New DevExpress.Utils.PointFloat(332.188!, 4.999979!)
        Me.TxtSubTotal.Name = "TxtSubTotal"
        Me.TxtSubTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtSubTotal.SizeF = New System.Drawing.SizeF(165.812!, 24.91219!)
        Me.TxtSubTotal.StylePriority.UseFont = False
        Me.TxtSubTotal.StylePriority.UseTextAlignment = False
        Me.TxtSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtSubTotal.TextFormatString = "{0:n2}"
        '
        'XrLabel2
        '
        Me.XrLabel2.Dpi = 254.0!
        Me.XrLabel2.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(169.4446!, 54.82434!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(162.7434!, 24.91217!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Valor Transporte:"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'TxtVrTransporte
        '
        Me.TxtVrTransporte.Dpi = 254.0!
        Me.TxtVrTransporte.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[VrTransporte]")})
        Me.TxtVrTransporte.Font = New DevExpress.Drawing.DXFont("Arial Narrow", 6.0!)
        Me.TxtVrTransporte.LocationFloat = New DevExpress.Utils.PointFloat(332.188!, 54.82437!)
        Me.TxtVrTransporte.Name = "TxtVrTransporte"
        Me.TxtVrTransporte.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.TxtVrTransporte.SizeF = New System.Drawing.SizeF(165.812!, 24.91215!)
        Me.TxtVrTransporte.StylePriority.UseFont = False
        Me.TxtVrTransporte.StylePriority.UseTextAlignment = False
        Me.TxtVrTransporte.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtVrTransporte.TextFormatString = "{0:n2}"
        '
        'DetailReport
        '
        Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.DetalleDetalles})
        Me.DetailReport.DataMember = "Detalles"
        Me.DetailReport.DataSource = Me.Pedido
        Me.DetailReport.Dpi = 254.0!
        Me.DetailReport.Level = 0
        Me.DetailReport.Name = "DetailReport"
        '
        'DetalleDetalles
        '
        Me.DetalleDetalles.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2})
        Me.DetalleDetalles.Dpi = 254.0!
        Me.DetalleDetalles.HeightF = 25.95033!
        Me.DetalleDetalles.HierarchyPrintOptions.Indent = 50.8!
        Me.DetalleDetalles.Name = "DetalleDetalles"
        '
        'Pedido
        '
        Me.Pedido.DataSource = GetType(RenraVik.Pedido)
        Me.Pedido.Name = "Pedido"
        '
        'rptPedido
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageHeader, Me.ReportFooter, Me.DetailReport})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.Pedido})
        Me.DataSource = Me.Pedido
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(0.0!, 0.0!, 5.0!, 19.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 500
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.RollPaper = True
        Me.SnapGridSize = 25.0!
        Me.Version = "20.1"
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pedido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents TxtClientePedido As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtFechaPedido As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents NombreEmpresa As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtDireccionPedido As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtTelefonoCliente As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbTitleObservaciones As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbPagoForma As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lbPagoRealizado As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents LblTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtIva As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblImpuestos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblSubtotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtSubTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtVrTransporte As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents Pedido As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents DetalleDetalles As DevExpress.XtraReports.UI.DetailBand
End Class
