<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RptSubDatosTercero
    Inherits DevExpress.XtraReports.UI.XtraReport

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.LblDescripcion = New DevExpress.XtraReports.UI.XRLabel()
        Me.LblTitulo = New DevExpress.XtraReports.UI.XRLabel()
        Me.EstipoPar = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.EstipoImpar = New DevExpress.XtraReports.UI.XRControlStyle()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 0.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 5.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblDescripcion, Me.LblTitulo})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 42.33334!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.MultiColumn.ColumnCount = 2
        Me.Detail.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.Detail.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail.Name = "Detail"
        '
        'LblDescripcion
        '
        Me.LblDescripcion.Dpi = 254.0!
        Me.LblDescripcion.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Descripcion]")})
        Me.LblDescripcion.Font = New DevExpress.Drawing.DXFont("Arial", 7.0!, DevExpress.Drawing.DXFontStyle.Italic)
        Me.LblDescripcion.LocationFloat = New DevExpress.Utils.PointFloat(246.5917!, 5.291667!)
        Me.LblDescripcion.Multiline = True
        Me.LblDescripcion.Name = "LblDescripcion"
        Me.LblDescripcion.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblDescripcion.SizeF = New System.Drawing.SizeF(679.4083!, 34.39584!)
        Me.LblDescripcion.StylePriority.UseFont = False
        Me.LblDescripcion.StylePriority.UseTextAlignment = False
        Me.LblDescripcion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'LblTitulo
        '
        Me.LblTitulo.Dpi = 254.0!
        Me.LblTitulo.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Titulo]")})
        Me.LblTitulo.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.LblTitulo.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 5.291666!)
        Me.LblTitulo.Multiline = True
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.LblTitulo.SizeF = New System.Drawing.SizeF(246.0625!, 34.39584!)
        Me.LblTitulo.StylePriority.UseFont = False
        Me.LblTitulo.StylePriority.UseTextAlignment = False
        Me.LblTitulo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'EstipoPar
        '
        Me.EstipoPar.Name = "EstipoPar"
        Me.EstipoPar.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 254.0!)
        '
        'EstipoImpar
        '
        Me.EstipoImpar.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.EstipoImpar.Name = "EstipoImpar"
        '
        'RptSubDatosTercero
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail})
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(254.0!, 53.0!, 0.0!, 5.0!)
        Me.PageHeight = 2794
        Me.PageWidth = 2159
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.EstipoPar, Me.EstipoImpar})
        Me.Version = "21.1"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents LblDescripcion As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblTitulo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents EstipoPar As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents EstipoImpar As DevExpress.XtraReports.UI.XRControlStyle

End Class
