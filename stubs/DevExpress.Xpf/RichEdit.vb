' Stand-in for DevExpress.Xpf.RichEdit and the document API of DevExpress.XtraRichEdit (called members only): the
' rich-text control is a WPF RichTextBox the user types in; its document's Text and RtfText read and write that box
' (RTF through TextRange and DataFormats.Rtf) and text is inserted at the caret. Sections, header shapes and
' character properties are kept as plain objects and not drawn.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls

Namespace DevExpress.Xpf.RichEdit

    Public Class RulerOptions
        Public Property Visibility As DevExpress.XtraRichEdit.RichEditRulerVisibility
    End Class

    ''' <summary>A RichTextBox, its only visual child, holding the document.</summary>
    Public Class RichEditControl
        Inherits Control
        Private ReadOnly _caja As New RichTextBox With {.VerticalScrollBarVisibility = ScrollBarVisibility.Auto, .AcceptsTab = True}
        Shared Sub New()
            DefaultStyleKeyProperty.OverrideMetadata(GetType(RichEditControl), New FrameworkPropertyMetadata(GetType(RichEditControl)))
        End Sub
        Public Sub New()
            Document.Caja = _caja
            AddVisualChild(_caja)
        End Sub
        Public Property ShowHorizontalRuler As Boolean = True
        Public Property ShowVerticalRuler As Boolean = True
        Public Property [ReadOnly] As Boolean
            Get
                Return _caja.IsReadOnly
            End Get
            Set(value As Boolean)
                _caja.IsReadOnly = value
            End Set
        End Property
        Public ReadOnly Property Document As New DevExpress.XtraRichEdit.API.Native.Document
        Public ReadOnly Property HorizontalRulerOptions As New RulerOptions
        Public ReadOnly Property VerticalRulerOptions As New RulerOptions
        ''' <summary>
        ''' Fixed at 96 in this stub, whereas DevExpress reports the resolution of the screen the
        ''' control is on.
        ''' </summary>
        Public ReadOnly Property DpiX As Single = 96
        Public ReadOnly Property DpiY As Single = 96
        Public Property RtfText As String
            Get
                Return Document.RtfText
            End Get
            Set(value As String)
                Document.RtfText = value
            End Set
        End Property
        ''' <summary>
        ''' Empty in this stub, so nothing is redrawn; DevExpress's Refresh redraws the control.
        ''' </summary>
        Public Sub Refresh()
        End Sub
        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property
        Protected Overrides Function GetVisualChild(index As Integer) As Media.Visual
            Return _caja
        End Function
        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            _caja.Measure(constraint)
            Return _caja.DesiredSize
        End Function
        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _caja.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function
    End Class

    Public Class FontNameEditSettings
        Inherits DevExpress.Xpf.Editors.Settings.BaseEditSettings
    End Class

    Public Class FontSizeEditSettings
        Inherits DevExpress.Xpf.Editors.Settings.BaseEditSettings
    End Class

    Public Class ParagraphStyleEditSettings
        Inherits DevExpress.Xpf.Editors.Settings.BaseEditSettings
    End Class

End Namespace

Namespace DevExpress.XtraRichEdit.API.Native

    Public Enum TextBoxSizeRule
        Auto
    End Enum

    ''' <summary>A place in a part of the document; the stand-in keeps only the part.</summary>
    Public Class DocumentPosition
        Friend Sub New(parte As SubDocument)
            Me.Parte = parte
        End Sub
        Private ReadOnly Parte As SubDocument
        Public Function BeginUpdateDocument() As SubDocument
            Return Parte
        End Function
        Public Sub EndUpdateDocument(document As SubDocument)
        End Sub
    End Class

    Public Class DocumentRange
        Friend Sub New(parte As SubDocument)
            Start = New DocumentPosition(parte)
        End Sub
        Public ReadOnly Property Start As DocumentPosition
    End Class

    Public Class CharacterPropertiesBase
        Public Property FontName As String
        Public Property FontSize As Single?
        Public Property ForeColor As System.Drawing.Color?
    End Class

    Public Class CharacterProperties
        Inherits CharacterPropertiesBase
    End Class

    Public Class CharacterStyle
        Inherits CharacterPropertiesBase
    End Class

    Public Class TextBox
        Public ReadOnly Property Document As New SubDocument
        Public Property HeightRule As TextBoxSizeRule
    End Class

    Public Class ShapeFormat
        Public ReadOnly Property TextBox As New TextBox
    End Class

    Public Class Shape
        Public Property Offset As System.Drawing.PointF
        Public Property Size As System.Drawing.SizeF
        Public Property Width As Single
            Get
                Return Size.Width
            End Get
            Set(value As Single)
                Size = New System.Drawing.SizeF(value, Size.Height)
            End Set
        End Property
        Public Property Height As Single
            Get
                Return Size.Height
            End Get
            Set(value As Single)
                Size = New System.Drawing.SizeF(Size.Width, value)
            End Set
        End Property
        Public Property RotationAngle As Single
        Public ReadOnly Property ShapeFormat As New ShapeFormat
    End Class

    Public Class ShapeCollection
        Inherits Collection(Of Shape)
        ''' <summary>
        ''' Neither the position nor the image is used: an empty Shape is only added to the list,
        ''' while DevExpress places the picture in the document at pos.
        ''' </summary>
        Public Function InsertPicture(pos As DocumentPosition, image As System.Drawing.Image) As Shape
            Dim forma As New Shape
            Add(forma)
            Return forma
        End Function
        ''' <summary>
        ''' The position is ignored and no text box appears anywhere; DevExpress inserts the text
        ''' box at pos.
        ''' </summary>
        Public Function InsertTextBox(pos As DocumentPosition) As Shape
            Dim forma As New Shape
            Add(forma)
            Return forma
        End Function
    End Class

    ''' <summary>A part of the document (body, header, text box): its text and its shapes.</summary>
    Public Class SubDocument
        Public Sub New()
            Range = New DocumentRange(Me)
        End Sub
        Public Overridable Property Text As String = ""
        Public ReadOnly Property Range As DocumentRange
        Public ReadOnly Property Shapes As New ShapeCollection
        Public Sub AppendText(text As String)
            Me.Text &= text
        End Sub
        ''' <summary>Positions are not kept, so the text is added at the end.</summary>
        Public Overridable Sub InsertText(pos As DocumentPosition, text As String)
            AppendText(text)
        End Sub
        ''' <summary>
        ''' Clears the whole text and every shape whatever range is passed, unlike DevExpress, which
        ''' deletes only the content of that range.
        ''' </summary>
        Public Sub Delete(range As DocumentRange)
            Text = ""
            Shapes.Clear()
        End Sub
        ''' <summary>
        ''' Returns new properties bound to nothing, so values set on them never reach any text; in
        ''' DevExpress they apply to the range when EndUpdateCharacters is called.
        ''' </summary>
        Public Function BeginUpdateCharacters(range As DocumentRange) As CharacterProperties
            Return New CharacterProperties()
        End Function
        Public Sub EndUpdateCharacters(properties As CharacterProperties)
        End Sub
    End Class

    Public Class SectionMargins
        Public Property Left As Single
        Public Property Top As Single
        Public Property Right As Single
        Public Property Bottom As Single
    End Class

    Public Class SectionPage
        Public Property Width As Single = 2550
        Public Property Height As Single = 3300
    End Class

    Public Class Section
        Public ReadOnly Property Margins As New SectionMargins
        Public ReadOnly Property Page As New SectionPage
        Public ReadOnly Property Header As New SubDocument
        Public Function BeginUpdateHeader() As SubDocument
            Return Header
        End Function
        Public Sub EndUpdateHeader(header As SubDocument)
        End Sub
    End Class

    ''' <summary>The body of a rich-text control: its text is the control's RichTextBox.</summary>
    Public Class Document
        Inherits SubDocument
        Friend Caja As System.Windows.Controls.RichTextBox
        Private ReadOnly Property Todo As System.Windows.Documents.TextRange
            Get
                Return New System.Windows.Documents.TextRange(Caja.Document.ContentStart, Caja.Document.ContentEnd)
            End Get
        End Property
        Public Overrides Property Text As String
            Get
                Return Todo.Text
            End Get
            Set(value As String)
                Todo.Text = value
            End Set
        End Property
        Public Property RtfText As String
            Get
                Using flujo As New IO.MemoryStream
                    Todo.Save(flujo, DataFormats.Rtf)
                    Return System.Text.Encoding.Default.GetString(flujo.ToArray())
                End Using
            End Get
            Set(value As String)
                Using flujo As New IO.MemoryStream(System.Text.Encoding.Default.GetBytes(value))
                    Todo.Load(flujo, DataFormats.Rtf)
                End Using
            End Set
        End Property
        ''' <summary>Inserted at the box's caret.</summary>
        Public Overrides Sub InsertText(pos As DocumentPosition, text As String)
            Caja.CaretPosition.InsertTextInRun(text)
        End Sub
        ''' <summary>
        ''' Always the start of the body in this stub, not the box's caret as in DevExpress.
        ''' </summary>
        Public ReadOnly Property CaretPosition As DocumentPosition
            Get
                Return Range.Start
            End Get
        End Property
        Public ReadOnly Property Sections As New List(Of Section) From {New Section()}
        Public ReadOnly Property DefaultCharacterProperties As New CharacterProperties
        Public ReadOnly Property CharacterStyles As New List(Of CharacterStyle)
    End Class

End Namespace
