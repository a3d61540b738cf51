' Stand-in for DevExpress XtraReports controls (called members only): a control keeps what the layout sets
' on it as plain properties; nothing is measured or drawn.
Imports System.ComponentModel
Imports System.Drawing
Imports DevExpress.Drawing
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting

Namespace DevExpress.XtraReports.UI

    ''' <summary>A list of report items that records the owner as the parent of every item added.</summary>
    Public Class XRCollection(Of T As XRControl)
        Inherits System.Collections.ObjectModel.Collection(Of T)
        Private ReadOnly _owner As XRControl
        Public Sub New(owner As XRControl)
            _owner = owner
        End Sub
        Public Sub AddRange(items As T())
            For Each i In items
                Add(i)
            Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            If item IsNot Nothing Then item.Parent = _owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class XRControlStyles
        Public Property EvenStyle As XRControlStyle
    End Class

    Public Class StylePriority
        Public Property UseFont As Boolean = True
        Public Property UseTextAlignment As Boolean = True
        Public Property UseBorders As Boolean = True
        Public Property UseBackColor As Boolean = True
        Public Property UseForeColor As Boolean = True
        Public Property UsePadding As Boolean = True
        Public Property UseBorderColor As Boolean = True
        Public Property UseBorderDashStyle As Boolean = True
        Public Property UseBorderWidth As Boolean = True
    End Class

    Public Class XRControlScripts
        Public Property OnBeforePrint As String
    End Class

    Public Class XRControl
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
            Controls = New XRCollection(Of XRControl)(Me)
        End Sub

        Public Property Name As String
        Public Property Dpi As Single = 100
        Public Property LocationFloat As PointFloat
        Public Property SizeF As SizeF
        Public Property Visible As Boolean = True
        Public Property Text As String = ""
        ''' <summary>
        ''' Font, ForeColor and BackColor stay unset unless assigned; DevExpress controls take them
        ''' from their parent when they are not set.
        ''' </summary>
        Public Property Font As Font
        Public Property ForeColor As Color
        Public Property BackColor As Color
        Public Property BorderColor As Color
        Public Property Borders As BorderSide
        Public Property BorderWidth As Single
        Public Property BorderDashStyle As BorderDashStyle
        Public Property Padding As PaddingInfo
        Public Property TextAlignment As TextAlignment
        Public ReadOnly Property StylePriority As New StylePriority
        Public Property AnchorHorizontal As HorizontalAnchorStyles
        Public Property AnchorVertical As VerticalAnchorStyles
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        Public Property WordWrap As Boolean = True
        Public Property Multiline As Boolean
        Public Property KeepTogether As Boolean
        Public Property TextFormatString As String
        Public Property ProcessNullValues As ValueSuppressType
        Public Property Bookmark As String
        Public Property BookmarkParent As XRControl
        Public Property StyleName As String
        Public Property NavigateUrl As String
        Public ReadOnly Property ExpressionBindings As New ItemCollection(Of ExpressionBinding)
        Public ReadOnly Property DataBindings As New XRBindingCollection
        Public ReadOnly Property Scripts As New XRControlScripts
        Public ReadOnly Property Controls As XRCollection(Of XRControl)
        Public Property Parent As XRControl

        ''' <summary>
        ''' Neither event is ever raised here; DevExpress raises BeforePrint and AfterPrint while
        ''' the document is created.
        ''' </summary>
        Public Event BeforePrint As System.Drawing.Printing.PrintEventHandler
        Public Event AfterPrint As EventHandler

        Public Property LocationF As PointF
            Get
                Return New PointF(LocationFloat.X, LocationFloat.Y)
            End Get
            Set(value As PointF)
                LocationFloat = New PointFloat(value.X, value.Y)
            End Set
        End Property
        Public Property LeftF As Single
            Get
                Return LocationFloat.X
            End Get
            Set(value As Single)
                LocationFloat = New PointFloat(value, LocationFloat.Y)
            End Set
        End Property
        Public Property WidthF As Single
            Get
                Return SizeF.Width
            End Get
            Set(value As Single)
                SizeF = New SizeF(value, SizeF.Height)
            End Set
        End Property
        Public Property HeightF As Single
            Get
                Return SizeF.Height
            End Get
            Set(value As Single)
                SizeF = New SizeF(SizeF.Width, value)
            End Set
        End Property
        Public ReadOnly Property BottomF As Single
            Get
                Return LocationFloat.Y + HeightF
            End Get
        End Property

        ''' <summary>The band that holds this control (the control itself when it is a band).</summary>
        Public ReadOnly Property Band As Band
            Get
                Dim c As XRControl = Me
                While c IsNot Nothing AndAlso TypeOf c IsNot Band
                    c = c.Parent
                End While
                Return CType(c, Band)
            End Get
        End Property

        ''' <summary>Items directly below this one in the layout tree.</summary>
        Friend Overridable Function Children() As IEnumerable(Of XRControl)
            Return Controls
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class XRFieldEmbeddableControl
        Inherits XRControl
    End Class

    Public Class XRLabel
        Inherits XRFieldEmbeddableControl
        Public Property Summary As New XRSummary
        Public Property AutoWidth As Boolean
        Public Property Angle As Single
        Public Property TextFitMode As TextFitMode
        Public Property RightToLeft As RightToLeft
        ' The value bound to the label while a document is generated; without a renderer it stays Nothing.
        Public ReadOnly Property Value As Object
    End Class

    Public Class XRTableCell
        Inherits XRLabel
        Public Property Weight As Double
        Public Property RowSpan As Integer = 1
    End Class

    Public Class XRTableRow
        Inherits XRControl
        Public Sub New()
            Cells = New XRCollection(Of XRTableCell)(Me)
        End Sub
        Public Property Weight As Double
        Public ReadOnly Property Cells As XRCollection(Of XRTableCell)
        Friend Overrides Function Children() As IEnumerable(Of XRControl)
            Return Controls.Concat(Cells)
        End Function
    End Class

    Public Class XRTable
        Inherits XRControl
        Public Sub New()
            Rows = New XRCollection(Of XRTableRow)(Me)
        End Sub
        Public ReadOnly Property Rows As XRCollection(Of XRTableRow)
        Public Property ProcessHiddenCellMode As ProcessHiddenCellMode
        ''' <summary>
        ''' Does nothing here; DevExpress recalculates the row and cell sizes from their weights.
        ''' </summary>
        Public Sub PerformLayout()
        End Sub
        Friend Overrides Function Children() As IEnumerable(Of XRControl)
            Return Controls.Concat(Rows)
        End Function
    End Class

    Public Class XRLine
        Inherits XRControl
        Public Property LineWidth As Single = 1
        Public Property LineStyle As DXDashStyle
    End Class

    Public Class XRPanel
        Inherits XRControl
    End Class

    Public Class SubreportBase
        Inherits XRControl
        Public Property ReportSource As XtraReport
    End Class

    Public Class XRSubreport
        Inherits SubreportBase
        Public ReadOnly Property ParameterBindings As New System.Collections.ObjectModel.Collection(Of ParameterBinding)
    End Class

    Public Class XRPageInfo
        Inherits XRLabel
        Public Property PageInfo As PageInfo
        Public Property StartPageNumber As Integer = 1
        Public Property RunningBand As Band
    End Class

    Public Class XRRichText
        Inherits XRFieldEmbeddableControl
        ''' <summary>
        ''' Rtf and SerializableRtfString are stored apart here; in DevExpress both hold the same
        ''' rich-text content.
        ''' </summary>
        Public Property Rtf As String
        Public Property SerializableRtfString As String
    End Class

    Public Class XRPictureBox
        Inherits XRControl
        Public Property Image As Image
        Public Property ImageUrl As String
        Public Property ImageSource As DevExpress.XtraPrinting.Drawing.ImageSource
        Public Property Sizing As ImageSizeMode
        Public Property ImageAlignment As ImageAlignment
    End Class

    Public Class XRPageBreak
        Inherits XRControl
    End Class

    Public Class XRCheckBox
        Inherits XRFieldEmbeddableControl
        Public ReadOnly Property GlyphOptions As New GlyphOptions
    End Class

    Public Class GlyphOptions
        Public Property Alignment As HorzAlignment
    End Class

    Public Class XRControlStyle
        Public Property Name As String
        Public Property BackColor As Color
        Public Property BorderColor As Color
        Public Property BorderWidth As Single
        Public Property Borders As BorderSide
        Public Property Font As Font
        Public Property ForeColor As Color
        Public Property Padding As PaddingInfo
    End Class

End Namespace
