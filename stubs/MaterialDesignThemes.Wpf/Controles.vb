' Stand-in for MaterialDesignThemes.Wpf (called members only; the package is not served): the controls the XAML and
' code use, with the members they set or call. Values are stored; PackIcon shows its Kind as text and Chip its content,
' so that icon buttons take space and can be clicked; nothing else is drawn.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media

<Assembly: XmlnsDefinition("http://materialdesigninxaml.net/winfx/xaml/themes", "MaterialDesignThemes.Wpf")>

Namespace MaterialDesignThemes.Wpf

    Public Class Card
        Inherits ContentControl
        Public Shared ReadOnly UniformCornerRadiusProperty As DependencyProperty =
            DependencyProperty.Register("UniformCornerRadius", GetType(Double), GetType(Card), New PropertyMetadata(2.0))
        Public Property UniformCornerRadius As Double
            Get
                Return CDbl(GetValue(UniformCornerRadiusProperty))
            End Get
            Set(value As Double)
                SetValue(UniformCornerRadiusProperty, value)
            End Set
        End Property
    End Class

    Public Class PackIcon
        Inherits Control
        Shared Sub New()
            Dim texto As New FrameworkElementFactory(GetType(TextBlock))
            texto.SetBinding(TextBlock.TextProperty, New Data.Binding("Kind") With {.RelativeSource = Data.RelativeSource.TemplatedParent})
            TemplateProperty.OverrideMetadata(GetType(PackIcon), New FrameworkPropertyMetadata(New ControlTemplate(GetType(PackIcon)) With {.VisualTree = texto}))
        End Sub
        Public Shared ReadOnly KindProperty As DependencyProperty =
            DependencyProperty.Register("Kind", GetType(PackIconKind), GetType(PackIcon))
        Public Property Kind As PackIconKind
            Get
                Return CType(GetValue(KindProperty), PackIconKind)
            End Get
            Set(value As PackIconKind)
                SetValue(KindProperty, value)
            End Set
        End Property
    End Class

    ''' <summary>The icon names that the XAML and code use.</summary>
    Public Enum PackIconKind
        Add
        Alert
        AlertCircle
        AlertDecagram
        Bell
        BlockHelper
        Cached
        Cancel
        Check
        CheckCircle
        CheckCircleOutline
        CheckDecagram
        ChevronDown
        ChevronUp
        ClockOffOutline
        ClockOutline
        Close
        CloseCircle
        CloseOctagon
        CloseThick
        Cog
        ContentCopy
        Copy
        DatabaseSearch
        DatabaseSync
        Delete
        DeleteOutline
        Edit
        [Error]
        ExitToApp
        File
        FileDocument
        FileDocumentBoxSearch
        FileExcel
        FileEye
        FileOutline
        Folder
        FolderOpen
        HelpCircle
        Information
        InformationOutline
        Lan
        Magnify
        Plus
        PlusBox
        PlusCircle
        Power
        PowerPlug
        Printer
        Refresh
        RefreshCircle
        ReplyCircle
        Search
        Security
        Star
        Success
        SyncCircle
        TableAlert
        Trashcan
        TrashCanOutline
        WindowMaximize
        WindowMinimize
    End Enum

    Public Enum ColorZoneMode
        PrimaryMid
        PrimaryDark
    End Enum

    Public Enum BadgePlacementMode
        TopRight
    End Enum

    Public Class ColorZone
        Inherits ContentControl
        Public Shared ReadOnly ModeProperty As DependencyProperty =
            DependencyProperty.Register("Mode", GetType(ColorZoneMode), GetType(ColorZone))
        Public Property Mode As ColorZoneMode
            Get
                Return CType(GetValue(ModeProperty), ColorZoneMode)
            End Get
            Set(value As ColorZoneMode)
                SetValue(ModeProperty, value)
            End Set
        End Property
    End Class

    Public Class Badged
        Inherits ContentControl
        Public Shared ReadOnly BadgeProperty As DependencyProperty =
            DependencyProperty.Register("Badge", GetType(Object), GetType(Badged))
        Public Property Badge As Object
            Get
                Return GetValue(BadgeProperty)
            End Get
            Set(value As Object)
                SetValue(BadgeProperty, value)
            End Set
        End Property
        ''' <summary>
        ''' These three are plain properties here, while the library declares them as dependency
        ''' properties, so a Binding or a Style setter aimed at them fails in this stub.
        ''' </summary>
        Public Property BadgeColorZoneMode As ColorZoneMode
        Public Property BadgeBackground As Brush
        Public Property BadgePlacementMode As BadgePlacementMode
    End Class

    Public Class Chip
        Inherits Primitives.ButtonBase
        Shared Sub New()
            Dim borde As New FrameworkElementFactory(GetType(Border))
            borde.SetValue(Border.BackgroundProperty, Brushes.Transparent)
            borde.SetValue(Border.PaddingProperty, New Thickness(6, 2, 6, 2))
            borde.AppendChild(New FrameworkElementFactory(GetType(ContentPresenter)))
            TemplateProperty.OverrideMetadata(GetType(Chip), New FrameworkPropertyMetadata(New ControlTemplate(GetType(Chip)) With {.VisualTree = borde}))
        End Sub
        ''' <summary>
        ''' Only stored here; the template draws no icon, unlike the library, where these colour the
        ''' chip's icon area.
        ''' </summary>
        Public Property IconForeground As Brush
        Public Property IconBackground As Brush
    End Class

    ''' <summary>
    ''' Empty body: content just swaps with no animation, unlike the library, which plays its
    ''' transition effects.
    ''' </summary>
    Public Class TransitioningContent
        Inherits ContentControl
    End Class

End Namespace
