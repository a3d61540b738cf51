''' <summary>
''' A DevExpress report with one detail band holding a rich-text control whose RTF content is loaded
''' from the class resources, between 9-unit top and bottom margin bands.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class test
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' The bands and the rich-text control stay Nothing until InitializeComponent builds them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only explicit disposal releases the designer components; finalization leaves managed
        ' objects alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(test))
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.lbText = New DevExpress.XtraReports.UI.XRRichText()
        CType(Me.lbText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 9.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 9.0!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lbText})
        Me.Detail.HeightF = 63.77313!
        Me.Detail.Name = "Detail"
        '
        'lbText
        '
        Me.lbText.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.lbText.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.lbText.LocationFloat = New DevExpress.Utils.PointFloat(0!, 0!)
        Me.lbText.Name = "lbText"
        Me.lbText.Padding = New DevExpress.XtraPrinting.PaddingInfo(2.0!, 2.0!, 0!, 0!, 96.0!)
        Me.lbText.SerializableRtfString = resources.GetString("lbText.SerializableRtfString")
        Me.lbText.SizeF = New System.Drawing.SizeF(832.9999!, 63.77313!)
        '
        'test
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail})
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(6.0!, 11.0!, 9.0!, 9.0!)
        Me.Version = "20.1"
        CType(Me.lbText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    ''' <summary>
    ''' Public, unlike the Friend bands, so code outside this assembly can reach the rich-text
    ''' control.
    ''' </summary>
    Public WithEvents lbText As DevExpress.XtraReports.UI.XRRichText
End Class
