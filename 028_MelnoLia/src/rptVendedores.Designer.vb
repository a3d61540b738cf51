Imports DevExpress.DataAccess.ObjectBinding
Imports DevExpress.XtraReports.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Class rptVendedores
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

    'NOTA: el Diseñador de informes necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim EAN13Generator1 As DevExpress.XtraPrinting.BarCode.EAN13Generator = New DevExpress.XtraPrinting.BarCode.EAN13Generator()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.ObjectDataSource1 = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.lbNomEmpresa = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lbNombreVendedor = New DevExpress.XtraReports.UI.XRLabel()
        Me.barCodeVendedor = New DevExpress.XtraReports.UI.XRBarCode()
        Me.lbfecha = New DevExpress.XtraReports.UI.XRLabel()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 132.08!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 111.3367!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 772.5833!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'ObjectDataSource1
        '
        Me.ObjectDataSource1.DataSource = GetType(ZalvaBex.Vendedor)
        Me.ObjectDataSource1.Name = "ObjectDataSource1"
        '
        'lbNomEmpresa
        '
        Me.lbNomEmpresa.Dpi = 254.0!
        Me.lbNomEmpresa.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbNomEmpresa.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.lbNomEmpresa.Multiline = True
        Me.lbNomEmpresa.Name = "lbNomEmpresa"
        Me.lbNomEmpresa.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbNomEmpresa.SizeF = New System.Drawing.SizeF(748.0904!, 58.42001!)
        Me.lbNomEmpresa.StylePriority.UseFont = False
        Me.lbNomEmpresa.StylePriority.UseTextAlignment = False
        Me.lbNomEmpresa.Text = "Empresa"
        Me.lbNomEmpresa.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTable1
        '
        Me.XrTable1.Dpi = 254.0!
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0.0!, 0.0!, 96.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(933.2987!, 375.8595!)
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow1.Dpi = 254.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 0.9431818503288412R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbfecha, Me.barCodeVendedor, Me.lbNombreVendedor, Me.XrLabel1, Me.lbNomEmpresa})
        Me.XrTableCell1.Dpi = 254.0!
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Weight = 1.0R
        '
        'XrLabel1
        '
        Me.XrLabel1.Dpi = 254.0!
        Me.XrLabel1.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(127.0535!, 58.42003!)
        Me.XrLabel1.Multiline = True
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(254.0!, 58.42001!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "VENDEDOR"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lbNombreVendedor
        '
        Me.lbNombreVendedor.Dpi = 254.0!
        Me.lbNombreVendedor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Nombre]")})
        Me.lbNombreVendedor.Font = New DevExpress.Drawing.DXFont("Arial", 6.75!, DevExpress.Drawing.DXFontStyle.Regular, DevExpress.Drawing.DXGraphicsUnit.Point, New DevExpress.Drawing.DXFontAdditionalProperty() {New DevExpress.Drawing.DXFontAdditionalProperty("GdiCharSet", CType(0, Byte))})
        Me.lbNombreVendedor.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 116.8401!)
        Me.lbNombreVendedor.Multiline = True
        Me.lbNombreVendedor.Name = "lbNombreVendedor"
        Me.lbNombreVendedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbNombreVendedor.SizeF = New System.Drawing.SizeF(512.9136!, 58.42001!)
        Me.lbNombreVendedor.StylePriority.UseFont = False
        Me.lbNombreVendedor.StylePriority.UseTextAlignment = False
        Me.lbNombreVendedor.Text = "VENDEDOR"
        Me.lbNombreVendedor.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'barCodeVendedor
        '
        Me.barCodeVendedor.Dpi = 254.0!
        Me.barCodeVendedor.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CodBarras]")})
        Me.barCodeVendedor.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 175.2601!)
        Me.barCodeVendedor.Module = 5.08!
        Me.barCodeVendedor.Name = "barCodeVendedor"
        Me.barCodeVendedor.Padding = New DevExpress.XtraPrinting.PaddingInfo(10.0!, 10.0!, 0.0!, 0.0!, 96.0!)
        Me.barCodeVendedor.ShowText = False
        Me.barCodeVendedor.SizeF = New System.Drawing.SizeF(554.491!, 90.55489!)
        Me.barCodeVendedor.Symbology = EAN13Generator1
        '
        'lbfecha
        '
        Me.lbfecha.Dpi = 254.0!
        Me.lbfecha.Font = New DevExpress.Drawing.DXFont("Arial", 6.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.lbfecha.LocationFloat = New DevExpress.Utils.PointFloat(554.491!, 226.2938!)
        Me.lbfecha.Multiline = True
        Me.lbfecha.Name = "lbfecha"
        Me.lbfecha.Padding = New DevExpress.XtraPrinting.PaddingInfo(5.0!, 5.0!, 0.0!, 0.0!, 254.0!)
        Me.lbfecha.SizeF = New System.Drawing.SizeF(269.1946!, 39.52118!)
        Me.lbfecha.StylePriority.UseFont = False
        Me.lbfecha.StylePriority.UseTextAlignment = False
        Me.lbfecha.Text = "30/11/2020 3:51:43 p.m."
        Me.lbfecha.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lbfecha.TextFormatString = "{0:dd/MM/yyyy h:mm:ss tt}"
        '
        'rptVendedores
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.ObjectDataSource1})
        Me.DataSource = Me.ObjectDataSource1
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(147.0!, 254.0!, 132.0!, 111.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "20.1"
        CType(Me.ObjectDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As TopMarginBand
    Friend WithEvents BottomMargin As BottomMarginBand
    Friend WithEvents Detail As DetailBand
    Friend WithEvents ObjectDataSource1 As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Public WithEvents lbNomEmpresa As XRLabel
    Public WithEvents lbNombreVendedor As XRLabel
    Public WithEvents lbfecha As XRLabel
    Public WithEvents barCodeVendedor As XRBarCode
End Class
