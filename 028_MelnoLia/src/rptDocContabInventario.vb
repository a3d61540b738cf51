''' <summary>
''' Sizes are in tenths of a millimetre at 254 dpi, so the 2159 x 2794 page is 215.9 x 279.4 mm.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class rptDocContabInventario
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Requerido por el Diseñador de informes
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The constructor only runs InitializeComponent, which places the subreports. The Detail band
    ''' has height 0, so the document body prints once, in ReportFooter, rather than per record.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            ' This also disposes DataSourceDocContabilidad, because InitializeComponent creates it
            ' inside components.
            components.Dispose()
        End If
        ' The base Dispose runs whether or not disposing is True, after the owned components are
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'NOTA: el Diseñador de informes requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de informes.  
    'No lo modifique con el editor de código.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.subHeader = New DevExpress.XtraReports.UI.XRSubreport()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.DataSourceDocContabilidad = New DevExpress.DataAccess.ObjectBinding.ObjectDataSource(Me.components)
        Me.subRptDocInventario = New DevExpress.XtraReports.UI.XRSubreport()
        Me.subRptDocContabilidad = New DevExpress.XtraReports.UI.XRSubreport()
        Me.subFooter = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me.DataSourceDocContabilidad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subHeader})
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 254.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'subHeader
        '
        Me.subHeader.CanShrink = True
        Me.subHeader.Dpi = 254.0!
        Me.subHeader.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subHeader.Name = "subHeader"
        Me.subHeader.SizeF = New System.Drawing.SizeF(2031.0!, 254.0!)
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 49.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subRptDocInventario, Me.subRptDocContabilidad})
        Me.ReportFooter.Dpi = 254.0!
        Me.ReportFooter.HeightF = 821.652!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.subFooter})
        Me.PageFooter.Dpi = 254.0!
        Me.PageFooter.HeightF = 164.6599!
        Me.PageFooter.Name = "PageFooter"
        '
        'DataSourceDocContabilidad
        '
        Me.DataSourceDocContabilidad.DataSource = GetType(ElreNor.Documento)
        Me.DataSourceDocContabilidad.Name = "DataSourceDocContabilidad"
        '
        'subRptDocInventario
        '
        Me.subRptDocInventario.Dpi = 254.0!
        Me.subRptDocInventario.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 436.229!)
        Me.subRptDocInventario.Name = "subRptDocInventario"
        Me.subRptDocInventario.ReportSource = New rptDocInventarioSubReporte()
        Me.subRptDocInventario.SizeF = New System.Drawing.SizeF(2031.0!, 355.1313!)
        '
        'subRptDocContabilidad
        '
        Me.subRptDocContabilidad.Dpi = 254.0!
        Me.subRptDocContabilidad.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subRptDocContabilidad.Name = "subRptDocContabilidad"
        Me.subRptDocContabilidad.ReportSource = New rptComprobantesMovimientos()
        Me.subRptDocContabilidad.SizeF = New System.Drawing.SizeF(2031.0!, 355.1313!)
        '
        'subFooter
        '
        Me.subFooter.CanShrink = True
        Me.subFooter.Dpi = 254.0!
        Me.subFooter.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.subFooter.Name = "subFooter"
        Me.subFooter.ReportSource = New rptBase()
        Me.subFooter.SizeF = New System.Drawing.SizeF(2031.0!, 158.75!)
        '
        'rptDocContabInventario
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportFooter, Me.PageFooter})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.DataSourceDocContabilidad})
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(51.0!, 77.0!, 254.0!, 49.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "20.1"
        CType(Me.DataSourceDocContabilidad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    ''' <summary>
    ''' It is given only the type ElreNor.Documento rather than an instance, so it supplies the
    ''' field layout; it is kept in ComponentStorage.
    ''' </summary>
    Friend WithEvents DataSourceDocContabilidad As DevExpress.DataAccess.ObjectBinding.ObjectDataSource
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    ''' <summary>
    ''' These are Public so code outside the report can reach the subreports.
    ''' </summary>
    Public WithEvents subHeader As DevExpress.XtraReports.UI.XRSubreport
    ''' <summary>
    ''' It sits at y 436.229, below subRptDocContabilidad at y 0. At 355.1313 high each, they leave
    ''' a gap of about 81.
    ''' </summary>
    Public WithEvents subRptDocInventario As DevExpress.XtraReports.UI.XRSubreport
    Public WithEvents subRptDocContabilidad As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Public WithEvents subFooter As DevExpress.XtraReports.UI.XRSubreport
End Class
