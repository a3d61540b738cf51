' Stand-in for DevExpress.Xpf.Core (called members only): tab control, drop-down button, conditional-format
' objects and the markup extensions the XAML uses. Properties store values; nothing is drawn.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup

Namespace DevExpress.Xpf.Core

    Public Delegate Sub TabControlSelectionChangedEventHandler(sender As Object, e As TabControlSelectionChangedEventArgs)

    Public Class TabControlSelectionChangedEventArgs
        Inherits RoutedEventArgs
        Public Property OldSelectedIndex As Integer
    End Class

    Public Class DXTabControl
        Inherits ItemsControl
        Public Event SelectionChanged As TabControlSelectionChangedEventHandler
        Public Property SelectedIndex As Integer
        Public Property SelectedItem As Object
        Public Property TabStripPlacement As Dock
        Public Property HeaderItemPadding As Thickness
        Public Property AllowAnimation As Boolean
        Public Function GetTabItem(index As Integer) As DXTabItem
            Return TryCast(Items(index), DXTabItem)
        End Function
    End Class

    Public Class DXTabItem
        Inherits HeaderedContentControl
        Public Property Glyph As Media.ImageSource
        Public Property IsSelected As Boolean
    End Class

    Public Class DropDownButton
        Inherits Primitives.ButtonBase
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

    ''' <summary>Read by the XAML through x:Static as a binding source; the stand-in lists nothing.</summary>
    Public Class EnumItemsSourceExtension
        Public Shared ReadOnly Property ItemsSource As Object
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
