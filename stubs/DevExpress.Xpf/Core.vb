' Stand-in for DevExpress.Xpf.Core (called members only): tab control, drop-down button, conditional-format
' objects and the markup extensions the XAML uses. The tab control draws a strip of tab headers and the selected
' tab's content, and raises SelectionChanged on every change; the drop-down button is a plain button. The other
' types store values and draw nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Markup

Namespace DevExpress.Xpf.Core

    Public Delegate Sub TabControlSelectionChangedEventHandler(sender As Object, e As TabControlSelectionChangedEventArgs)

    Public Class TabControlSelectionChangedEventArgs
        Inherits RoutedEventArgs
        Public Property OldSelectedIndex As Integer
    End Class

    ''' <summary>A strip of header buttons (one per DXTabItem, showing its Header) above the selected tab's
    ''' Content. The first tab (or the one marked IsSelected) is selected when the control's XAML has been read, or
    ''' when a first tab is added later; SelectionChanged is raised on every change, the first with
    ''' OldSelectedIndex -1.</summary>
    Public Class DXTabControl
        Inherits ItemsControl
        Private ReadOnly _cabeceras As New WrapPanel
        Private ReadOnly _cuerpo As New ContentPresenter
        Private ReadOnly _panel As New DockPanel
        Private _SelectedIndex As Integer = -1
        Shared Sub New()
            DefaultStyleKeyProperty.OverrideMetadata(GetType(DXTabControl), New FrameworkPropertyMetadata(GetType(DXTabControl)))
        End Sub
        Public Sub New()
            DockPanel.SetDock(_cabeceras, Dock.Top)
            _panel.Children.Add(_cabeceras)
            _panel.Children.Add(_cuerpo)
            AddVisualChild(_panel)
        End Sub
        Public Event SelectionChanged As TabControlSelectionChangedEventHandler
        Public Property SelectedIndex As Integer
            Get
                Return _SelectedIndex
            End Get
            Set(value As Integer)
                If value = _SelectedIndex Then Return
                Dim anterior = _SelectedIndex
                _SelectedIndex = value
                MostrarSeleccion()
                RaiseEvent SelectionChanged(Me, New TabControlSelectionChangedEventArgs With {.OldSelectedIndex = anterior})
            End Set
        End Property
        Public Property SelectedItem As Object
            Get
                Return If(_SelectedIndex >= 0 AndAlso _SelectedIndex < Items.Count, Items(_SelectedIndex), Nothing)
            End Get
            Set(value As Object)
                SelectedIndex = Items.IndexOf(value)
            End Set
        End Property
        Public Property TabStripPlacement As Dock
        Public Property HeaderItemPadding As Thickness
        Public Property AllowAnimation As Boolean
        Public Function GetTabItem(index As Integer) As DXTabItem
            Return TryCast(Items(index), DXTabItem)
        End Function
        ''' <summary>Marks the selected tab and its header button, and shows the tab's Content.</summary>
        Private Sub MostrarSeleccion()
            For i = 0 To Items.Count - 1
                Dim tab = GetTabItem(i)
                If tab IsNot Nothing Then tab._IsSelected = (i = _SelectedIndex)
                If i < _cabeceras.Children.Count Then CType(_cabeceras.Children(i), Primitives.ToggleButton).IsChecked = (i = _SelectedIndex)
            Next
            BindingOperations.ClearBinding(_cuerpo, ContentPresenter.ContentProperty)
            If TypeOf SelectedItem Is DXTabItem Then
                _cuerpo.SetBinding(ContentPresenter.ContentProperty, New Binding("Content") With {.Source = SelectedItem})
            Else
                _cuerpo.Content = SelectedItem
            End If
        End Sub
        ''' <summary>One header button per tab, carrying the tab's Header, font, tooltip and visibility.</summary>
        Protected Overrides Sub OnItemsChanged(e As Specialized.NotifyCollectionChangedEventArgs)
            MyBase.OnItemsChanged(e)
            _cabeceras.Children.Clear()
            For Each item In Items
                Dim boton As New Primitives.ToggleButton With {.Padding = New Thickness(8, 3, 8, 3)}
                If TypeOf item Is DXTabItem Then
                    ' Bound, because the XAML adds a tab before it sets the tab's Header.
                    boton.SetBinding(ContentControl.ContentProperty, New Binding("Header") With {.Source = item})
                    For Each propiedad In {FontSizeProperty, FontWeightProperty, ToolTipProperty, VisibilityProperty, IsEnabledProperty}
                        boton.SetBinding(propiedad, New Binding With {.Source = item, .Path = New PropertyPath(propiedad)})
                    Next
                Else
                    boton.Content = item
                End If
                Dim tab = item
                ' A click on the selected tab's header leaves it checked.
                AddHandler boton.Click, Sub()
                                            SelectedItem = tab
                                            MostrarSeleccion()
                                        End Sub
                _cabeceras.Children.Add(boton)
            Next
            If IsInitialized AndAlso SelectedItem Is Nothing AndAlso Items.Count > 0 Then
                _SelectedIndex = -1
                SelectedIndex = 0
            Else
                MostrarSeleccion()
            End If
        End Sub
        Protected Overrides Sub OnInitialized(e As EventArgs)
            MyBase.OnInitialized(e)
            If _SelectedIndex = -1 AndAlso Items.Count > 0 Then
                Dim marcado = Items.OfType(Of DXTabItem).FirstOrDefault(Function(t) t._IsSelected)
                SelectedIndex = If(marcado Is Nothing, 0, Items.IndexOf(marcado))
            End If
        End Sub
        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property
        Protected Overrides Function GetVisualChild(index As Integer) As Media.Visual
            Return _panel
        End Function
        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            _panel.Measure(constraint)
            Return _panel.DesiredSize
        End Function
        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _panel.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function
    End Class

    ''' <summary>A tab: its Header is shown in the tab control's strip, its Content while it is selected.
    ''' Setting IsSelected True selects it.</summary>
    Public Class DXTabItem
        Inherits HeaderedContentControl
        Public Property Glyph As Media.ImageSource
        Friend _IsSelected As Boolean
        Public Property IsSelected As Boolean
            Get
                Return _IsSelected
            End Get
            Set(value As Boolean)
                _IsSelected = value
                Dim tabs = TryCast(Parent, DXTabControl)
                If value AndAlso tabs IsNot Nothing Then tabs.SelectedItem = Me
            End Set
        End Property
    End Class

    ''' <summary>A plain button showing its Content; a click raises Click.</summary>
    Public Class DropDownButton
        Inherits Button
    End Class

    Public Class SimpleButton
        Inherits Button
    End Class

    ''' <summary>Applies the chosen DevExpress theme; the stand-in has no themes.</summary>
    Public NotInheritable Class ApplicationThemeHelper
        Public Shared Sub UpdateApplicationThemeName()
        End Sub
    End Class

    ''' <summary>Image of the DevExpress Office 2013 icon set, named by file: the stand-in gives no image.</summary>
    Public Class DXImageOffice2013Extension
        Inherits MarkupExtension
        Public Property Image As String
        Public Overrides Function ProvideValue(serviceProvider As IServiceProvider) As Object
            Return Nothing
        End Function
    End Class

    Public Delegate Sub StartRecordDragEventHandler(sender As Object, e As StartRecordDragEventArgs)
    Public Delegate Sub DragRecordOverEventHandler(sender As Object, e As DragRecordOverEventArgs)
    Public Delegate Sub DropRecordEventHandler(sender As Object, e As DropRecordEventArgs)
    Public Delegate Sub CompleteRecordDragDropEventHandler(sender As Object, e As CompleteRecordDragDropEventArgs)

    Public Class StartRecordDragEventArgs
        Inherits RoutedEventArgs
        Public Property AllowDrag As Boolean
    End Class

    Public Class DragRecordOverEventArgs
        Inherits RoutedEventArgs
        Public Property Effects As DragDropEffects
    End Class

    Public Class DropRecordEventArgs
        Inherits RoutedEventArgs
        Public Property TargetRowHandle As Integer
    End Class

    ''' <summary>The data a dragged grid record carries.</summary>
    Public Class RecordDragDropData
        Public Property Records As Object()
    End Class

    Public Class CompleteRecordDragDropEventArgs
        Inherits RoutedEventArgs
    End Class

End Namespace

Namespace DevExpress.Xpf.Core.ConditionalFormatting

    Public Enum ConditionRule
        Equal
        Greater
        GreaterOrEqual
        Less
        LessOrEqual
        Expression
    End Enum

    Public Class Format
        Inherits Freezable
        Public Property Background As Media.Brush
        Public Property Foreground As Media.Brush
        Public Property FontSize As Double
        Public Property FontWeight As FontWeight
        Public Property TextDecorations As TextDecorationCollection
        Protected Overrides Function CreateInstanceCore() As Freezable
            Return New Format()
        End Function
    End Class

End Namespace
