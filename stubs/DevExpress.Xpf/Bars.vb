' Stand-in for DevExpress.Xpf.Bars and DevExpress.Xpf.Ribbon (called members only): bar manager, bars, bar items
' and links, galleries and ribbon groups as the XAML declares them. Items keep their values and raise nothing on
' their own; no bar or ribbon is drawn.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup

Namespace DevExpress.Xpf.Bars

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class ItemClickEventArgs
        Inherits RoutedEventArgs
        Public Property Item As BarItem
    End Class

    ''' <summary>An action that adds, moves or removes bar items of a control (or a bar item itself).</summary>
    Public Interface IControllerAction
    End Interface

    Public Class BarManagerActionCollection
        Inherits ObservableCollection(Of IControllerAction)
    End Class

    Public Class BarManager
        Inherits ContentControl
        Public ReadOnly Property Bars As New ObservableCollection(Of Bar)
        Public ReadOnly Property Items As New ObservableCollection(Of BarItem)
        Public ReadOnly Property MainMenu As Bar
            Get
                Return Bars.FirstOrDefault(Function(b) b.IsMainMenu)
            End Get
        End Property
    End Class

    Public Class Bar
        Inherits DependencyObject
        Public Property Caption As String
        Public Property IsMainMenu As Boolean
        Public Property DockInfo As BarDockInfo
        ''' <summary>Holds links and items alike, as both are put in a bar.</summary>
        Public ReadOnly Property ItemLinks As New ObservableCollection(Of Object)
    End Class

    Public Enum BarContainerType
        Top
    End Enum

    Public Class BarDockInfo
        Inherits DependencyObject
        Public Property ContainerType As BarContainerType
    End Class

    Public Class BarItem
        Inherits FrameworkContentElement
        Implements IControllerAction
        Public Property Content As Object
        Public Property Glyph As Media.ImageSource
        Public Event ItemClick As ItemClickEventHandler
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    Public Class BarCheckItem
        Inherits BarItem
    End Class

    Public Class BarEditItem
        Inherits BarItem
        Public Property EditValue As Object
        Public Property EditWidth As Double
        Public Property EditSettings As DevExpress.Xpf.Editors.Settings.BaseEditSettings
    End Class

    <ContentProperty("Items")>
    Public Class BarSubItem
        Inherits BarItem
        Public ReadOnly Property Items As New ObservableCollection(Of Object)
        Public ReadOnly Property ItemLinks As New ObservableCollection(Of Object)
    End Class

    Public Class BarItemLink
        Inherits FrameworkContentElement
        Public Property BarItemName As String
    End Class

    Public Class BarButtonItemLink
        Inherits BarItemLink
    End Class

    Public Class BarCheckItemLink
        Inherits BarItemLink
    End Class

    Public Class BarEditItemLink
        Inherits BarItemLink
    End Class

    Public Class BarSubItemLink
        Inherits BarItemLink
    End Class

    ''' <summary>Puts an element into a named bar container of a control that customizes its bars.</summary>
    <ContentProperty("Element")>
    Public Class InsertAction
        Inherits DependencyObject
        Implements IControllerAction
        Public Property ContainerName As String
        Public Property Index As Integer
        Public Property Element As Object
    End Class

    Public Delegate Sub GalleryItemEventHandler(sender As Object, e As GalleryItemEventArgs)

    Public Class GalleryItemEventArgs
        Inherits RoutedEventArgs
        Public Property Item As GalleryItem
    End Class

    <ContentProperty("Groups")>
    Public Class Gallery
        Inherits Control
        Public ReadOnly Property Groups As New ObservableCollection(Of GalleryItemGroup)
        Public Property ItemCaptionTemplate As DataTemplate
        Public Event ItemClick As GalleryItemEventHandler
    End Class

    <ContentProperty("Items")>
    Public Class GalleryItemGroup
        Inherits FrameworkContentElement
        Public Property Caption As Object
        Public ReadOnly Property Items As New ObservableCollection(Of GalleryItem)
    End Class

    Public Class GalleryItem
        Inherits FrameworkContentElement
        Public Property Caption As Object
    End Class

    ''' <summary>Takes the named bar item out of a control's bars.</summary>
    Public Class RemoveAction
        Inherits DependencyObject
        Implements IControllerAction
        Public Property ElementName As String
    End Class

    ''' <summary>The popup of a bar menu; only its dependency properties are named, in styles.</summary>
    Public Class BarPopupExpandable
        Inherits Control
        Public Shared ReadOnly CornerRadiusProperty As DependencyProperty =
            DependencyProperty.Register("CornerRadius", GetType(CornerRadius), GetType(BarPopupExpandable))
    End Class

    <ContentProperty("Gallery")>
    Public Class GalleryControl
        Inherits Control
        Public Property Gallery As Gallery
    End Class

    ''' <summary>Runs the command bound to a button when a key is pressed (a behavior of the element).</summary>
    Public Class KeyToButtonCommand
        Inherits DevExpress.Mvvm.UI.Interactivity.Behavior
        Public Shared ReadOnly CommandProperty As DependencyProperty =
            DependencyProperty.Register("Command", GetType(ICommand), GetType(KeyToButtonCommand))
        Public Property Command As ICommand
            Get
                Return CType(GetValue(CommandProperty), ICommand)
            End Get
            Set(value As ICommand)
                SetValue(CommandProperty, value)
            End Set
        End Property
        Public Property Key As Key
        Public Property ModifierKeys As ModifierKeys
    End Class

End Namespace

Namespace DevExpress.Xpf.Ribbon

    <ContentProperty("Items")>
    Public Class RibbonPageGroup
        Inherits FrameworkContentElement
        Public Property Caption As Object
        Public ReadOnly Property Items As New ObservableCollection(Of Object)
    End Class

End Namespace
