' Stand-in for DevExpress.Xpf.Bars and DevExpress.Xpf.Ribbon (called members only): bar manager, bars, bar items
' and links, galleries and ribbon groups as the XAML declares them. A bar manager draws the items of its bars as a
' WPF Menu above its content (a sub item as a submenu, a link as the item of that name); a grid shows bar items as
' its context menu. Clicking an item raises its ItemClick. A gallery draws its groups (caption, then the items'
' captions in ItemCaptionTemplate, with each item's ContextMenu) and raises ItemClick for the clicked item. Ribbon
' groups and the other elements only keep their values.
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
        ''' <summary>Items of the menu drawn above the content, rebuilt when a bar or its links change.</summary>
        Private ReadOnly _menu As New ObservableCollection(Of MenuItem)
        Public Sub New()
            Dim panel As New FrameworkElementFactory(GetType(DockPanel))
            Dim menu As New FrameworkElementFactory(GetType(Menu))
            menu.SetValue(DockPanel.DockProperty, Dock.Top)
            menu.SetValue(ItemsControl.ItemsSourceProperty, _menu)
            panel.AppendChild(menu)
            panel.AppendChild(New FrameworkElementFactory(GetType(ContentPresenter)))
            Template = New ControlTemplate(GetType(BarManager)) With {.VisualTree = panel}
            AddHandler Bars.CollectionChanged, Sub(s, e)
                                                   For Each barra As Bar In If(e.NewItems, New ArrayList())
                                                       AddHandler barra.ItemLinks.CollectionChanged, Sub(s2, e2) ArmarMenu()
                                                   Next
                                                   ArmarMenu()
                                               End Sub
            AddHandler Items.CollectionChanged, Sub(s, e) ArmarMenu() ' the XAML may declare Items after the Bars
        End Sub
        ''' <summary>A menu item per item of every bar; a link stands for the item of Items named BarItemName.</summary>
        Private Sub ArmarMenu()
            _menu.Clear()
            For Each elemento In Bars.SelectMany(Function(b) b.ItemLinks)
                Dim vinculo = TryCast(elemento, BarItemLink)
                Dim item = If(vinculo Is Nothing, TryCast(elemento, BarItem), Items.FirstOrDefault(Function(i) i.Name = vinculo.BarItemName))
                If item?.Content IsNot Nothing OrElse item?.Glyph IsNot Nothing Then _menu.Add(item.ElementoMenu())
            Next
        End Sub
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
        ''' <summary>The item as a WPF menu item (Content, Glyph, IsEnabled); its click raises ItemClick.</summary>
        Friend Overridable Function ElementoMenu() As MenuItem
            Dim elemento As New MenuItem With {.Header = Content, .IsEnabled = IsEnabled,
                .Icon = If(Glyph Is Nothing, Nothing, New Image With {.Source = Glyph, .Width = 16, .Height = 16})}
            AddHandler elemento.Click, Sub(s, e)
                                           If e.OriginalSource Is elemento Then RaiseEvent ItemClick(Me, New ItemClickEventArgs With {.Item = Me})
                                       End Sub
            Return elemento
        End Function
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
        ''' <summary>A submenu of its Items and ItemLinks, kept in step with them.</summary>
        Friend Overrides Function ElementoMenu() As MenuItem
            Dim elemento = MyBase.ElementoMenu()
            Dim llenar = Sub()
                             elemento.Items.Clear()
                             For Each hijo In Items.Concat(ItemLinks).OfType(Of BarItem)
                                 elemento.Items.Add(hijo.ElementoMenu())
                             Next
                         End Sub
            llenar()
            AddHandler Items.CollectionChanged, Sub(s, e) llenar()
            AddHandler ItemLinks.CollectionChanged, Sub(s, e) llenar()
            Return elemento
        End Function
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
        Inherits ContentControl
        Public ReadOnly Property Groups As New ObservableCollection(Of GalleryItemGroup)
        Public Property ItemCaptionTemplate As DataTemplate
        Public Event ItemClick As GalleryItemEventHandler
        Private ReadOnly _panel As New StackPanel
        Public Sub New()
            Content = New ScrollViewer With {.Content = _panel}
            AddHandler Groups.CollectionChanged, Sub(s, e)
                                                     For Each grupo As GalleryItemGroup In If(e.NewItems, New ArrayList())
                                                         AddHandler grupo.Items.CollectionChanged, Sub(s2, e2) Dibujar()
                                                     Next
                                                     Dibujar()
                                                 End Sub
        End Sub
        ''' <summary>Per group its caption and a button per item (its Caption in ItemCaptionTemplate, its
        ''' ContextMenu); a click raises ItemClick.</summary>
        Private Sub Dibujar()
            _panel.Children.Clear()
            For Each grupo In Groups
                _panel.Children.Add(New TextBlock With {.Text = Convert.ToString(grupo.Caption), .FontWeight = FontWeights.Bold, .Margin = New Thickness(4)})
                Dim fila As New WrapPanel
                For Each item In grupo.Items
                    Dim boton As New Button With {.Content = item.Caption, .ContentTemplate = ItemCaptionTemplate,
                        .ContextMenu = item.ContextMenu, .Margin = New Thickness(4)}
                    AddHandler boton.Click, Sub(s, e) RaiseEvent ItemClick(Me, New GalleryItemEventArgs With {.Item = item})
                    fila.Children.Add(boton)
                Next
                _panel.Children.Add(fila)
            Next
        End Sub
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

    ''' <summary>Shows its Gallery.</summary>
    <ContentProperty("Gallery")>
    Public Class GalleryControl
        Inherits ContentControl
        Public Property Gallery As Gallery
            Get
                Return TryCast(Content, Gallery)
            End Get
            Set(value As Gallery)
                Content = value
            End Set
        End Property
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
