' Stand-in for DevExpress.Xpf.Docking (called members only): the dock manager, its groups and panels, drawn plainly.
' The manager shows its LayoutRoot; a group shows its Items side by side; a document group shows a row of tabs
' (caption and an "x" that closes) over the active item, the other items staying in the tree collapsed. A document
' panel holds its content in a ContentPresenter of its own, so the content's Parent is that presenter and the
' presenter's Parent is the panel. DockController.Close raises DockItemClosing, takes the item out of its group and
' raises DockItemClosed. Nothing docks, floats, splits, drags or saves a layout.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Media

Namespace DevExpress.Xpf.Docking

    Public Enum ClosingBehavior
        ImmediatelyRemove
    End Enum

    Public Enum DockHint
        CenterTop
        CenterBottom
        SideTop
        SideBottom
    End Enum

    Public Class BaseLayoutItem
        Inherits ContentControl
        Public Property Caption As Object
        Public Property CaptionImage As Media.ImageSource
        Public Property ClosingBehavior As ClosingBehavior
        ''' <summary>The group whose Items hold the item.</summary>
        Friend Grupo As LayoutGroup
        Private _IsActive As Boolean
        ''' <summary>Setting True shows the item as its document group's active tab (the others are then not active).</summary>
        Public Property IsActive As Boolean
            Get
                Return _IsActive
            End Get
            Set(value As Boolean)
                _IsActive = value
                If value Then TryCast(Grupo, DocumentGroup)?.Mostrar(Me)
            End Set
        End Property
        Friend Sub MarcarActivo(valor As Boolean)
            _IsActive = valor
        End Sub
    End Class

    ''' <summary>Shows its content in a ContentPresenter that is its only child, logical and visual; the content is
    ''' that presenter's logical child, not the panel's.</summary>
    Public Class DocumentPanel
        Inherits BaseLayoutItem
        Private ReadOnly _presentador As New PresentadorContenido()
        Shared Sub New()
            ' No theme template: the panel draws only its presenter.
            DefaultStyleKeyProperty.OverrideMetadata(GetType(DocumentPanel), New FrameworkPropertyMetadata(GetType(DocumentPanel)))
        End Sub
        Public Sub New()
            AddLogicalChild(_presentador)
            AddVisualChild(_presentador)
        End Sub
        Protected Overrides Sub OnContentChanged(oldContent As Object, newContent As Object)
            _presentador.Content = newContent
        End Sub
        Protected Overrides ReadOnly Property LogicalChildren As IEnumerator
            Get
                Return New Object() {_presentador}.GetEnumerator()
            End Get
        End Property
        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property
        Protected Overrides Function GetVisualChild(index As Integer) As Visual
            Return _presentador
        End Function
        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            _presentador.Measure(constraint)
            Return _presentador.DesiredSize
        End Function
        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _presentador.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function
    End Class

    ''' <summary>The presenter of a DocumentPanel: it takes its Content as its logical child.</summary>
    Friend Class PresentadorContenido
        Inherits ContentPresenter
        Protected Overrides Sub OnPropertyChanged(e As DependencyPropertyChangedEventArgs)
            If e.Property Is ContentProperty Then
                RemoveLogicalChild(e.OldValue)
                AddLogicalChild(e.NewValue)
            End If
            MyBase.OnPropertyChanged(e)
        End Sub
        Protected Overrides ReadOnly Property LogicalChildren As IEnumerator
            Get
                Return If(Content Is Nothing, New Object() {}, New Object() {Content}).GetEnumerator()
            End Get
        End Property
    End Class

    ''' <summary>Shows its Items side by side, one column each.</summary>
    <ContentProperty("Items")>
    Public Class LayoutGroup
        Inherits BaseLayoutItem
        Public ReadOnly Property Items As New ObservableCollection(Of BaseLayoutItem)
        Public Property ItemHeight As GridLength
        Public Property AllowSplitterResize As Boolean = True
        ''' <summary>The panel the items are children of.</summary>
        Friend ReadOnly Paginas As New System.Windows.Controls.Grid
        Public Sub New()
            Content = Paginas
            AddHandler Items.CollectionChanged, AddressOf CambioItems
        End Sub
        ''' <summary>The items of the group and of the groups within it.</summary>
        Public Function GetChildrenCount() As Integer
            Return Items.Count + Items.OfType(Of LayoutGroup)().Sum(Function(g) g.GetChildrenCount())
        End Function
        ''' <summary>Items that left are taken out of the panel and new ones put in; the others stay, so they are
        ''' not unloaded.</summary>
        Private Sub CambioItems(sender As Object, e As NotifyCollectionChangedEventArgs)
            For Each item In Paginas.Children.OfType(Of BaseLayoutItem)().Where(Function(i) Not Items.Contains(i)).ToList()
                Paginas.Children.Remove(item)
                item.Grupo = Nothing
            Next
            For Each item In Items.Where(Function(i) Not Paginas.Children.Contains(i)).ToList()
                item.Grupo = Me
                Paginas.Children.Add(item)
            Next
            Ordenar()
        End Sub
        Friend Overridable Sub Ordenar()
            Paginas.ColumnDefinitions.Clear()
            For i = 0 To Items.Count - 1
                Paginas.ColumnDefinitions.Add(New ColumnDefinition())
                System.Windows.Controls.Grid.SetColumn(Items(i), i)
            Next
        End Sub
    End Class

    ''' <summary>Shows one tab per item over the active item; a new group shows the first item added.</summary>
    Public Class DocumentGroup
        Inherits LayoutGroup
        Public Event SelectedItemChanged As DevExpress.Xpf.Docking.Base.SelectedItemChangedEventHandler
        Private ReadOnly _pestanas As New WrapPanel
        Private _activo As BaseLayoutItem
        Private _indiceActivo As Integer
        Public Sub New()
            Dim marco As New DockPanel
            Content = marco
            DockPanel.SetDock(_pestanas, Dock.Top)
            marco.Children.Add(_pestanas)
            marco.Children.Add(Paginas)
        End Sub
        ''' <summary>When the active item left, the one now at its place (or the last) is shown.</summary>
        Friend Overrides Sub Ordenar()
            _pestanas.Children.Clear()
            For Each item In Items
                _pestanas.Children.Add(Pestana(item))
            Next
            If _activo Is Nothing OrElse Not Items.Contains(_activo) Then
                Mostrar(If(Items.Count = 0, Nothing, Items(Math.Min(_indiceActivo, Items.Count - 1))))
            Else
                Mostrar(_activo)
            End If
        End Sub
        ''' <summary>Shows item (Nothing: none) and makes it the only active item; raises SelectedItemChanged when it
        ''' is another item than before.</summary>
        Friend Sub Mostrar(item As BaseLayoutItem)
            Dim anterior = _activo
            _activo = item
            _indiceActivo = Math.Max(0, Items.IndexOf(item))
            For Each otro In Items
                otro.MarcarActivo(otro Is item)
                otro.Visibility = If(otro Is item, Visibility.Visible, Visibility.Collapsed)
            Next
            For Each pestana As Border In _pestanas.Children
                pestana.Background = If(pestana.Tag Is item, Brushes.White, Brushes.Gainsboro)
                System.Windows.Documents.TextElement.SetFontWeight(pestana, If(pestana.Tag Is item, FontWeights.Bold, FontWeights.Normal))
            Next
            If anterior IsNot item Then
                RaiseEvent SelectedItemChanged(Me, New DevExpress.Xpf.Docking.Base.SelectedItemChangedEventArgs With {.Item = item, .OldItem = anterior})
            End If
        End Sub
        Private Function Pestana(item As BaseLayoutItem) As Border
            Dim fila As New StackPanel With {.Orientation = Orientation.Horizontal}
            If item.CaptionImage IsNot Nothing Then
                fila.Children.Add(New Image With {.Source = item.CaptionImage, .Width = 16, .Height = 16, .Margin = New Thickness(0, 0, 4, 0)})
            End If
            fila.Children.Add(New ContentPresenter With {.Content = item.Caption, .VerticalAlignment = VerticalAlignment.Center})
            Dim botonCerrar As New TextBlock With {.Text = "x", .Margin = New Thickness(8, 0, 0, 0), .VerticalAlignment = VerticalAlignment.Center,
                                              .Cursor = Input.Cursors.Hand}
            AddHandler botonCerrar.MouseLeftButtonDown, Sub(s, e)
                                                       e.Handled = True
                                                       Cerrar(item)
                                                   End Sub
            fila.Children.Add(botonCerrar)
            Dim borde As New Border With {.Child = fila, .Tag = item, .Padding = New Thickness(6, 3, 6, 3), .Margin = New Thickness(0, 0, 2, 0),
                                          .BorderBrush = Brushes.Gray, .BorderThickness = New Thickness(1, 1, 1, 0)}
            AddHandler borde.MouseLeftButtonDown, Sub(s, e) item.IsActive = True
            Return borde
        End Function
        ''' <summary>Closes item through the manager the group is in; outside a manager it is only removed.</summary>
        Private Sub Cerrar(item As BaseLayoutItem)
            Dim padre As DependencyObject = Me
            Do While padre IsNot Nothing AndAlso Not TypeOf padre Is DockLayoutManager
                padre = LogicalTreeHelper.GetParent(padre)
            Loop
            If padre Is Nothing Then
                Items.Remove(item)
            Else
                DirectCast(padre, DockLayoutManager).DockController.Close(item)
            End If
        End Sub
    End Class

    ''' <summary>Closes the items of a manager; it neither docks nor floats.</summary>
    Public Class DockControllerBase
        Private ReadOnly _manager As DockLayoutManager
        Friend Sub New(manager As DockLayoutManager)
            _manager = manager
        End Sub
        ''' <summary>Raises DockItemClosing, takes the item out of its group and raises DockItemClosed; Nothing closes
        ''' nothing.</summary>
        Public Function Close(item As BaseLayoutItem) As Boolean
            If item Is Nothing Then Return False
            _manager.Cerrar(item)
            Return True
        End Function
    End Class

    ''' <summary>Shows its LayoutRoot as its content.</summary>
    <ContentProperty("LayoutRoot")>
    Public Class DockLayoutManager
        Inherits ContentControl
        Public Sub New()
            DockController = New DockControllerBase(Me)
        End Sub
        Public Property LayoutRoot As LayoutGroup
            Get
                Return TryCast(Content, LayoutGroup)
            End Get
            Set(value As LayoutGroup)
                Content = value
            End Set
        End Property
        Public Property AllowCustomization As Boolean = True
        Public ReadOnly Property DockController As DockControllerBase
        Public Event DockItemClosing As DevExpress.Xpf.Docking.Base.DockItemCancelEventHandler
        Public Event DockItemClosed As DevExpress.Xpf.Docking.Base.DockItemClosedEventHandler
        Public Event ShowingDockHints As DevExpress.Xpf.Docking.Base.ShowingDockHintsEventHandler
        Friend Sub Cerrar(item As BaseLayoutItem)
            RaiseEvent DockItemClosing(Me, New DevExpress.Xpf.Docking.Base.ItemCancelEventArgs With {.Item = item})
            item.Grupo?.Items.Remove(item)
            RaiseEvent DockItemClosed(Me, New DevExpress.Xpf.Docking.Base.DockItemClosedEventArgs With {.Item = item})
        End Sub
    End Class

End Namespace

Namespace DevExpress.Xpf.Docking.Base

    Public Delegate Sub DockItemCancelEventHandler(sender As Object, e As ItemCancelEventArgs)
    Public Delegate Sub DockItemClosedEventHandler(sender As Object, e As DockItemClosedEventArgs)
    Public Delegate Sub ShowingDockHintsEventHandler(sender As Object, e As ShowingDockHintsEventArgs)
    Public Delegate Sub SelectedItemChangedEventHandler(sender As Object, e As SelectedItemChangedEventArgs)

    Public Class ItemEventArgs
        Inherits RoutedEventArgs
        Public Property Item As BaseLayoutItem
    End Class

    Public Class ItemCancelEventArgs
        Inherits ItemEventArgs
    End Class

    Public Class DockItemClosedEventArgs
        Inherits ItemEventArgs
    End Class

    Public Class ShowingDockHintsEventArgs
        Inherits RoutedEventArgs
        Public Sub Hide(hint As DockHint)
        End Sub
    End Class

    Public Class SelectedItemChangedEventArgs
        Inherits ItemEventArgs
        Public Property OldItem As BaseLayoutItem
    End Class

End Namespace
