<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RptOrdenPos8
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de informes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de informes necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RptOrdenPos8))
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.txbTelProv = New DevExpress.XtraReports.UI.XRLabel()
        Me.txbDireccionProv = New DevExpress.XtraReports.UI.XRLabel()
        Me.NombreEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtTel = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtDireccionEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtNit = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtResponsable = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtFactura = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtProveedor = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtFechaFactura = New DevExpress.XtraReports.UI.XRLabel()
        Me.NombreOficina = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailReport = New DevExpress.XtraReports.UI.DetailReportBand()
        Me.Detail1 = New DevExpress.XtraReports.UI.DetailBand()
        Me.lblCantProd = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblNomProd = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblValProd = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrPanel3 = New DevExpress.XtraReports.UI.XRPanel()
        Me.LblTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtImpuestos = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblImpuestos = New DevExpress.XtraReports.UI.XRLabel()
        Me.TxtSubTotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblSubtotal = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblDescripVal = New DevExpress.XtraReports.UI.XRLabel()
        Me.SubBandComentario = New DevExpress.XtraReports.UI.SubBand()
        Me.SubBandMensaje = New DevExpress.XtraReports.UI.SubBand()
        Me.SubBand1 = New DevExpress.XtraReports.UI.SubBand()
        Me.SubBand2 = New DevExpress.XtraReports.UI.SubBand()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblUsuarioCaja = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblFechaSys = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.idComentario = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblMensajeDocumento = New DevExpress.XtraReports.UI.XRRichText()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LblMensajeDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 18.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 29.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ZalvaBex.OrdenCompraConsulta)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.txbTelProv, Me.txbDireccionProv, Me.NombreEmpresa, Me.TxtTel, Me.TxtDireccionEmpresa, Me.TxtNit, Me.TxtResponsable, Me.TxtFactura, Me.TxtProveedor, Me.TxtFechaFactura, Me.NombreOficina})
        Me.ReportHeader.Dpi = 254.0!
        Me.ReportHeader.HeightF = 346.7689!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'txbTelProv
        '
        Me.txbTelProv.Dpi = 254.0!
        Me.txbTelProv.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.txbTelProv.LocationFloat = New DevExpress.Utils.PointFloat(2.645875!, 313.3745!)
        Me.txbTelProv.Name = "txbTelProv"
        Me.txbTelProv.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.txbTelProv.SizeF = New System.Drawing.SizeF(714.4633!, 33.34955!)
        Me.txbTelProv.StylePriority.UseFont = False
        Me.txbTelProv.StylePriority.UseTextAlignment = False
        Me.txbTelProv.Text = "Telefono : 3001234567"
        Me.txbTelProv.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'txbDireccionProv
        '
        Me.txbDireccionProv.Dpi = 254.0!
        Me.txbDireccionProv.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.txbDireccionProv.LocationFloat = New DevExpress.Utils.PointFloat(1.898743!, 280.0249!)
        Me.txbDireccionProv.Name = "txbDireccionProv"
        Me.txbDireccionProv.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.txbDireccionProv.SizeF = New System.Drawing.SizeF(714.4633!, 33.34955!)
        Me.txbDireccionProv.StylePriority.UseFont = False
        Me.txbDireccionProv.StylePriority.UseTextAlignment = False
        Me.txbDireccionProv.Text = "Dirección : Calle 1 Numero 1"
        Me.txbDireccionProv.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'NombreEmpresa
        '
        Me.NombreEmpresa.Dpi = 254.0!
        Me.NombreEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.NombreEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.NombreEmpresa.Name = "NombreEmpresa"
        Me.NombreEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.NombreEmpresa.SizeF = New System.Drawing.SizeF(715.3611!, 33.31586!)
        Me.NombreEmpresa.StylePriority.UseFont = False
        Me.NombreEmpresa.StylePriority.UseTextAlignment = False
        Me.NombreEmpresa.Text = "Empresa Ejemplo S.A.S."
        Me.NombreEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtTel
        '
        Me.TxtTel.Dpi = 254.0!
        Me.TxtTel.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtTel.LocationFloat = New DevExpress.Utils.PointFloat(1.898743!, 112.4839!)
        Me.TxtTel.Name = "TxtTel"
        Me.TxtTel.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtTel.SizeF = New System.Drawing.SizeF(713.4634!, 30.66635!)
        Me.TxtTel.StylePriority.UseFont = False
        Me.TxtTel.StylePriority.UseTextAlignment = False
        Me.TxtTel.Text = "Nit: 9,000,000,001"
        Me.TxtTel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtDireccionEmpresa
        '
        Me.TxtDireccionEmpresa.Dpi = 254.0!
        Me.TxtDireccionEmpresa.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtDireccionEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(1.896606!, 78.88634!)
        Me.TxtDireccionEmpresa.Name = "TxtDireccionEmpresa"
        Me.TxtDireccionEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtDireccionEmpresa.SizeF = New System.Drawing.SizeF(713.4634!, 33.59744!)
        Me.TxtDireccionEmpresa.StylePriority.UseFont = False
        Me.TxtDireccionEmpresa.StylePriority.UseTextAlignment = False
        Me.TxtDireccionEmpresa.Text = "TxtDireccionEmpresa"
        Me.TxtDireccionEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'TxtNit
        '
        Me.TxtNit.Dpi = 254.0!
        Me.TxtNit.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtNit.LocationFloat = New DevExpress.Utils.PointFloat(0.9991114!, 143.1501!)
        Me.TxtNit.Name = "TxtNit"
        Me.TxtNit.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtNit.SizeF = New System.Drawing.SizeF(351.936!, 30.66635!)
        Me.TxtNit.StylePriority.UseFont = False
        Me.TxtNit.StylePriority.UseTextAlignment = False
        Me.TxtNit.Text = "Nit: 9,000,000,001"
        Me.TxtNit.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'TxtResponsable
        '
        Me.TxtResponsable.Dpi = 254.0!
        Me.TxtResponsable.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtResponsable.LocationFloat = New DevExpress.Utils.PointFloat(353.8326!, 143.1501!)
        Me.TxtResponsable.Name = "TxtResponsable"
        Me.TxtResponsable.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtResponsable.SizeF = New System.Drawing.SizeF(361.5275!, 30.66635!)
        Me.TxtResponsable.StylePriority.UseFont = False
        Me.TxtResponsable.StylePriority.UseTextAlignment = False
        Me.TxtResponsable.Text = "NO Responsable de IVA"
        Me.TxtResponsable.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'TxtFactura
        '
        Me.TxtFactura.BackColor = System.Drawing.Color.Transparent
        Me.TxtFactura.Dpi = 254.0!
        Me.TxtFactura.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtFactura.ForeColor = System.Drawing.Color.Black
        Me.TxtFactura.LocationFloat = New DevExpress.Utils.PointFloat(1.898743!, 173.8165!)
        Me.TxtFactura.Name = "TxtFactura"
        Me.TxtFactura.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtFactura.SizeF = New System.Drawing.SizeF(713.4623!, 36.42943!)
        Me.TxtFactura.StylePriority.UseBackColor = False
        Me.TxtFactura.StylePriority.UseFont = False
        Me.TxtFactura.StylePriority.UseForeColor = False
        Me.TxtFactura.StylePriority.UseTextAlignment = False
        Me.TxtFactura.Text = "ORDEN: PRE-9999999999"
        Me.TxtFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'TxtProveedor
        '
        Me.TxtProveedor.Dpi = 254.0!
        Me.TxtProveedor.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtProveedor.LocationFloat = New DevExpress.Utils.PointFloat(0.794155!, 246.6754!)
        Me.TxtProveedor.Name = "TxtProveedor"
        Me.TxtProveedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtProveedor.SizeF = New System.Drawing.SizeF(715.5679!, 33.34955!)
        Me.TxtProveedor.StylePriority.UseFont = False
        Me.TxtProveedor.StylePriority.UseTextAlignment = False
        Me.TxtProveedor.Text = "Proveedor : 10,000,001 Juan Pérez Gómez"
        Me.TxtProveedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'TxtFechaFactura
        '
        Me.TxtFechaFactura.Dpi = 254.0!
        Me.TxtFechaFactura.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Regular)
        Me.TxtFechaFactura.LocationFloat = New DevExpress.Utils.PointFloat(0.794155!, 210.2459!)
        Me.TxtFechaFactura.Name = "TxtFechaFactura"
        Me.TxtFechaFactura.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtFechaFactura.SizeF = New System.Drawing.SizeF(714.567!, 36.42944!)
        Me.TxtFechaFactura.StylePriority.UseFont = False
        Me.TxtFechaFactura.StylePriority.UseTextAlignment = False
        Me.TxtFechaFactura.Text = "Fecha : Sept-99-0000"
        Me.TxtFechaFactura.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'NombreOficina
        '
        Me.NombreOficina.Dpi = 254.0!
        Me.NombreOficina.Font = New DevExpress.Drawing.DXFont("Arial", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.NombreOficina.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 39.31584!)
        Me.NombreOficina.Name = "NombreOficina"
        Me.NombreOficina.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.NombreOficina.SizeF = New System.Drawing.SizeF(715.3611!, 32.73392!)
        Me.NombreOficina.StylePriority.UseFont = False
        Me.NombreOficina.StylePriority.UseTextAlignment = False
        Me.NombreOficina.Text = "Oficina: 1 Principal florencia"
        Me.NombreOficina.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.PageHeader.Dpi = 254.0!
        Me.PageHeader.HeightF = 44.13231!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrTable1
        '
        Me.XrTable1.BackColor = System.Drawing.Color.Transparent
        Me.XrTable1.BorderColor = System.Drawing.Color.Black
        Me.XrTable1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrTable1.ForeColor = System.Drawing.Color.Black
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(715.361!, 44.13231!)
        Me.XrTable1.StylePriority.UseBackColor = False
        Me.XrTable1.StylePriority.UseBorderColor = False
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UseForeColor = False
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
        Me.XrTableCell1.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Cant"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 0.45676980258285906R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 254.0!
        Me.XrTableCell2.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Nombre Producto - Presentación"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell2.Weight = 1.7285706553304959R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Dpi = 254.0!
        Me.XrTableCell4.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 7.5!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Valor Item"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell4.Weight = 0.77767784959153652R
        '
        'DetailReport
        '
        Me.DetailReport.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail1})
        Me.DetailReport.DataMember = "Movimientos"
        Me.DetailReport.DataSource = Me.ObjectDataSource1
        Me.DetailReport.Dpi = 254.0!
        Me.DetailReport.Level = 0
        Me.DetailReport.Name = "DetailReport"
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblCantProd, Me.lblNomProd, Me.lblValProd})
        Me.Detail1.Dpi = 254.0!
        Me.Detail1.HeightF = 31.48611!
        Me.Detail1.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail1.Name = "Detail1"
        '
        'lblCantProd
        '
        Me.lblCantProd.Dpi = 254.0!
        Me.lblCantProd.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CantPres]")})
        Me.lblCantProd.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblCantProd.LocationFloat = New DevExpress.Utils.PointFloat(2.645866!, 0.0!)
        Me.lblCantProd.Multiline = True
        Me.lblCantProd.Name = "lblCantProd"
        Me.lblCantProd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblCantProd.SizeF = New System.Drawing.SizeF(107.632!, 30.86277!)
        Me.lblCantProd.StylePriority.UseFont = False
        Me.lblCantProd.StylePriority.UseTextAlignment = False
        Me.lblCantProd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.lblCantProd.TextFormatString = "{0:#,##0.####}"
        '
        'lblNomProd
        '
        Me.lblNomProd.Dpi = 254.0!
        Me.lblNomProd.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Descripcion] + ' ' + [Presenta]")})
        Me.lblNomProd.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblNomProd.LocationFloat = New DevExpress.Utils.PointFloat(110.2779!, 0.0!)
        Me.lblNomProd.Name = "lblNomProd"
        Me.lblNomProd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblNomProd.SizeF = New System.Drawing.SizeF(417.8279!, 30.86277!)
        Me.lblNomProd.StylePriority.UseFont = False
        Me.lblNomProd.StylePriority.UseTextAlignment = False
        Me.lblNomProd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'lblValProd
        '
        Me.lblValProd.Dpi = 254.0!
        Me.lblValProd.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ValorTotalFinal]")})
        Me.lblValProd.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblValProd.LocationFloat = New DevExpress.Utils.PointFloat(528.3558!, 0.0!)
        Me.lblValProd.Name = "lblValProd"
        Me.lblValProd.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblValProd.SizeF = New System.Drawing.SizeF(187.0052!, 30.86277!)
        Me.lblValProd.StylePriority.UseFont = False
        Me.lblValProd.StylePriority.UseTextAlignment = False
        Me.lblValProd.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lblValProd.TextFormatString = "{0:#,##0.##}"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPanel3, Me.lblDescripVal})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 125.1981!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.SubBands.AddRange(New DevExpress.XtraReports.UI.SubBand() {Me.SubBandComentario, Me.SubBandMensaje, Me.SubBand1, Me.SubBand2})
        '
        'XrPanel3
        '
        Me.XrPanel3.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrPanel3.CanGrow = False
        Me.XrPanel3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblTotal, Me.TxtTotal, Me.TxtImpuestos, Me.LblImpuestos, Me.TxtSubTotal, Me.LblSubtotal})
        Me.XrPanel3.Dpi = 254.0!
        Me.XrPanel3.LocationFloat = New DevExpress.Utils.PointFloat(341.0357!, 7.000002!)
        Me.XrPanel3.Name = "XrPanel3"
        Me.XrPanel3.SizeF = New System.Drawing.SizeF(377.434!, 117.3541!)
        Me.XrPanel3.StylePriority.UseBorders = False
        '
        'LblTotal
        '
        Me.LblTotal.Borders = CType(((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top), DevExpress.XtraPrinting.BorderSide)), DevExpress.XtraPrinting.BorderSide)
        Me.LblTotal.Dpi = 254.0!
        Me.LblTotal.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblTotal.LocationFloat = New DevExpress.Utils.PointFloat(12.55588!, 78.69881!)
        Me.LblTotal.Name = "LblTotal"
        Me.LblTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblTotal.SizeF = New System.Drawing.SizeF(174.5142!, 30.75958!)
        Me.LblTotal.StylePriority.UseBorders = False
        Me.LblTotal.StylePriority.UseFont = False
        Me.LblTotal.StylePriority.UseTextAlignment = False
        Me.LblTotal.Text = "Valor Total :"
        Me.LblTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'TxtTotal
        '
        Me.TxtTotal.Borders = CType(((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top), DevExpress.XtraPrinting.BorderSide)), DevExpress.XtraPrinting.BorderSide)
        Me.TxtTotal.CanGrow = False
        Me.TxtTotal.Dpi = 254.0!
        Me.TxtTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValorTotalFinal])")})
        Me.TxtTotal.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtTotal.LocationFloat = New DevExpress.Utils.PointFloat(187.3201!, 77.69881!)
        Me.TxtTotal.Name = "TxtTotal"
        Me.TxtTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtTotal.SizeF = New System.Drawing.SizeF(186.0133!, 31.75959!)
        Me.TxtTotal.StylePriority.UseBorders = False
        Me.TxtTotal.StylePriority.UseFont = False
        Me.TxtTotal.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.TxtTotal.Summary = XrSummary1
        Me.TxtTotal.Text = "99,999,999.00"
        Me.TxtTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtTotal.TextFormatString = "{0:#,##0.##}"
        '
        'TxtImpuestos
        '
        Me.TxtImpuestos.Borders = CType(((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top), DevExpress.XtraPrinting.BorderSide)), DevExpress.XtraPrinting.BorderSide)
        Me.TxtImpuestos.CanGrow = False
        Me.TxtImpuestos.Dpi = 254.0!
        Me.TxtImpuestos.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Movimientos].[ValIva])")})
        Me.TxtImpuestos.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(187.3201!, 39.93925!)
        Me.TxtImpuestos.Name = "TxtImpuestos"
        Me.TxtImpuestos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtImpuestos.SizeF = New System.Drawing.SizeF(186.0133!, 32.75959!)
        Me.TxtImpuestos.StylePriority.UseBorders = False
        Me.TxtImpuestos.StylePriority.UseFont = False
        Me.TxtImpuestos.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.TxtImpuestos.Summary = XrSummary2
        Me.TxtImpuestos.Text = "99,999,999.00"
        Me.TxtImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtImpuestos.TextFormatString = "{0:#,##0.##}"
        '
        'LblImpuestos
        '
        Me.LblImpuestos.Borders = CType(((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top), DevExpress.XtraPrinting.BorderSide)), DevExpress.XtraPrinting.BorderSide)
        Me.LblImpuestos.Dpi = 254.0!
        Me.LblImpuestos.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblImpuestos.LocationFloat = New DevExpress.Utils.PointFloat(12.55586!, 40.78668!)
        Me.LblImpuestos.Name = "LblImpuestos"
        Me.LblImpuestos.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblImpuestos.SizeF = New System.Drawing.SizeF(174.5142!, 32.75959!)
        Me.LblImpuestos.StylePriority.UseBorders = False
        Me.LblImpuestos.StylePriority.UseFont = False
        Me.LblImpuestos.StylePriority.UseTextAlignment = False
        Me.LblImpuestos.Text = "Impuestos :"
        Me.LblImpuestos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'TxtSubTotal
        '
        Me.TxtSubTotal.Borders = CType(((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top), DevExpress.XtraPrinting.BorderSide)), DevExpress.XtraPrinting.BorderSide)
        Me.TxtSubTotal.CanGrow = False
        Me.TxtSubTotal.Dpi = 254.0!
        Me.TxtSubTotal.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([ValorMov])")})
        Me.TxtSubTotal.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.TxtSubTotal.LocationFloat = New DevExpress.Utils.PointFloat(187.3201!, 5.027142!)
        Me.TxtSubTotal.Name = "TxtSubTotal"
        Me.TxtSubTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.TxtSubTotal.SizeF = New System.Drawing.SizeF(186.0133!, 30.75959!)
        Me.TxtSubTotal.StylePriority.UseBorders = False
        Me.TxtSubTotal.StylePriority.UseFont = False
        Me.TxtSubTotal.StylePriority.UseTextAlignment = False
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.TxtSubTotal.Summary = XrSummary3
        Me.TxtSubTotal.Text = "99,999,999.00"
        Me.TxtSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.TxtSubTotal.TextFormatString = "{0:#,##0.##}"
        '
        'LblSubtotal
        '
        Me.LblSubtotal.Borders = CType(((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top), DevExpress.XtraPrinting.BorderSide)), DevExpress.XtraPrinting.BorderSide)
        Me.LblSubtotal.Dpi = 254.0!
        Me.LblSubtotal.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblSubtotal.LocationFloat = New DevExpress.Utils.PointFloat(12.55588!, 6.027092!)
        Me.LblSubtotal.Name = "LblSubtotal"
        Me.LblSubtotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblSubtotal.SizeF = New System.Drawing.SizeF(174.5142!, 29.75966!)
        Me.LblSubtotal.StylePriority.UseBorders = False
        Me.LblSubtotal.StylePriority.UseFont = False
        Me.LblSubtotal.StylePriority.UseTextAlignment = False
        Me.LblSubtotal.Text = "SubTotal :"
        Me.LblSubtotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lblDescripVal
        '
        Me.lblDescripVal.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblDescripVal.BorderWidth = 1.0!
        Me.lblDescripVal.Dpi = 254.0!
        Me.lblDescripVal.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lblDescripVal.LocationFloat = New DevExpress.Utils.PointFloat(2.645875!, 6.922847!)
        Me.lblDescripVal.Name = "lblDescripVal"
        Me.lblDescripVal.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.lblDescripVal.SizeF = New System.Drawing.SizeF(338.3897!, 117.4313!)
        Me.lblDescripVal.StylePriority.UseBorders = False
        Me.lblDescripVal.StylePriority.UseBorderWidth = False
        Me.lblDescripVal.StylePriority.UseFont = False
        Me.lblDescripVal.StylePriority.UseTextAlignment = False
        Me.lblDescripVal.Text = "ocho mil pesos mcte"
        Me.lblDescripVal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'SubBandComentario
        '
        Me.SubBandComentario.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.idComentario, Me.XrLabel36})
        Me.SubBandComentario.Dpi = 254.0!
        Me.SubBandComentario.HeightF = 33.23806!
        Me.SubBandComentario.Name = "SubBandComentario"
        '
        'SubBandMensaje
        '
        Me.SubBandMensaje.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblMensajeDocumento})
        Me.SubBandMensaje.Dpi = 254.0!
        Me.SubBandMensaje.HeightF = 7.645387!
        Me.SubBandMensaje.Name = "SubBandMensaje"
        '
        'SubBand1
        '
        Me.SubBand1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.XrLine1})
        Me.SubBand1.Dpi = 254.0!
        Me.SubBand1.HeightF = 99.37327!
        Me.SubBand1.Name = "SubBand1"
        '
        'SubBand2
        '
        Me.SubBand2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel3, Me.LblUsuarioCaja, Me.LblFechaSys})
        Me.SubBand2.Dpi = 254.0!
        Me.SubBand2.HeightF = 105.6484!
        Me.SubBand2.Name = "SubBand2"
        '
        'XrLabel3
        '
        Me.XrLabel3.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel3.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel3.CanShrink = True
        Me.XrLabel3.Dpi = 254.0!
        Me.XrLabel3.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(5.644651!, 49.83017!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(708.7244!, 52.12411!)
        Me.XrLabel3.StylePriority.UseBackColor = False
        Me.XrLabel3.StylePriority.UseBorders = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "SOFTWARE: Software Ejemplo NIT: 900000001-1 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'LblUsuarioCaja
        '
        Me.LblUsuarioCaja.Dpi = 254.0!
        Me.LblUsuarioCaja.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblUsuarioCaja.LocationFloat = New DevExpress.Utils.PointFloat(5.644648!, 0.0!)
        Me.LblUsuarioCaja.Name = "LblUsuarioCaja"
        Me.LblUsuarioCaja.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblUsuarioCaja.SizeF = New System.Drawing.SizeF(709.7153!, 22.82996!)
        Me.LblUsuarioCaja.StylePriority.UseFont = False
        Me.LblUsuarioCaja.StylePriority.UseTextAlignment = False
        Me.LblUsuarioCaja.Text = "Usuario - Caja"
        Me.LblUsuarioCaja.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'LblFechaSys
        '
        Me.LblFechaSys.Dpi = 254.0!
        Me.LblFechaSys.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblFechaSys.LocationFloat = New DevExpress.Utils.PointFloat(5.644605!, 26.4519!)
        Me.LblFechaSys.Name = "LblFechaSys"
        Me.LblFechaSys.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblFechaSys.SizeF = New System.Drawing.SizeF(709.7151!, 23.37827!)
        Me.LblFechaSys.StylePriority.UseFont = False
        Me.LblFechaSys.StylePriority.UseTextAlignment = False
        Me.LblFechaSys.Text = "Fecha del Sistema"
        Me.LblFechaSys.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 6.0!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(110.2779!, 57.29376!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(501.8065!, 30.86277!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Aceptada y Recibida (Firma y sello) C.C."
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 254.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(110.2779!, 48.01063!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(501.8065!, 9.283066!)
        '
        'idComentario
        '
        Me.idComentario.Dpi = 254.0!
        Me.idComentario.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Comentario]")})
        Me.idComentario.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!)
        Me.idComentario.LocationFloat = New DevExpress.Utils.PointFloat(205.3162!, 0.0!)
        Me.idComentario.Multiline = True
        Me.idComentario.Name = "idComentario"
        Me.idComentario.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.idComentario.SizeF = New System.Drawing.SizeF(509.0528!, 33.23806!)
        Me.idComentario.StylePriority.UseFont = False
        Me.idComentario.StylePriority.UseTextAlignment = False
        Me.idComentario.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel36
        '
        Me.XrLabel36.Dpi = 254.0!
        Me.XrLabel36.Font = New DevExpress.Drawing.DXFont("Microsoft Sans Serif", 8.25!, DevExpress.Drawing.DXFontStyle.Bold, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrLabel36.Name = "XrLabel36"
        Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.XrLabel36.SizeF = New System.Drawing.SizeF(205.3162!, 33.23806!)
        Me.XrLabel36.StylePriority.UseFont = False
        Me.XrLabel36.StylePriority.UseTextAlignment = False
        Me.XrLabel36.Text = "Comentario:"
        Me.XrLabel36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'LblMensajeDocumento
        '
        Me.LblMensajeDocumento.Dpi = 254.0!
        Me.LblMensajeDocumento.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Rtf", "[ObjetoComprobante].[Mensaje]")})
        Me.LblMensajeDocumento.Font = New DevExpress.Drawing.DXFont("Times New Roman", 3.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.LblMensajeDocumento.LocationFloat = New DevExpress.Utils.PointFloat(5.644598!, 0.0!)
        Me.LblMensajeDocumento.Name = "LblMensajeDocumento"
        Me.LblMensajeDocumento.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblMensajeDocumento.SerializableRtfString = resources.GetString("LblMensajeDocumento.SerializableRtfString")
        Me.LblMensajeDocumento.SizeF = New System.Drawing.SizeF(708.7245!, 7.547047!)
        '
        'RptOrdenPos8
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.PageHeader, Me.DetailReport, Me.ReportFooter})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.Margins = New DevExpress.Drawing.DXMargins(13.0!, 5.0!, 18.0!, 29.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 788
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.RollPaper = True
        Me.SnapGridSize = 5.0!
        Me.Version = "21.1"
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LblMensajeDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents NombreEmpresa As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtTel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtDireccionEmpresa As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtNit As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtResponsable As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtFactura As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtFechaFactura As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents NombreOficina As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailReport As DevExpress.XtraReports.UI.DetailReportBand
    Friend WithEvents Detail1 As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents lblCantProd As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblNomProd As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblValProd As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrPanel3 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents LblTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtImpuestos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblImpuestos As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtSubTotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblSubtotal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDescripVal As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SubBandComentario As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents SubBandMensaje As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents SubBand1 As DevExpress.XtraReports.UI.SubBand
    Friend WithEvents txbTelProv As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txbDireccionProv As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TxtProveedor As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents idComentario As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents XrLabel36 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblMensajeDocumento As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents SubBand2 As DevExpress.XtraReports.UI.SubBand
    Public WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblUsuarioCaja As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblFechaSys As DevExpress.XtraReports.UI.XRLabel
End Class
