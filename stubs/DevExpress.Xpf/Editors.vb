' Stand-in for DevExpress.Xpf.Editors (called members only): the editors the XAML and code use, with EditValue,
' the properties they set and the events they wire. A TextEdit (and every editor built on it) is a plain TextBox the
' user types in, kept in step with Text and EditValue; the other editors draw nothing. Values are stored; no text is
' parsed, masked or formatted, and no popup opens.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Namespace DevExpress.Xpf.Editors

    Public Delegate Sub EditValueChangedEventHandler(sender As Object, e As EditValueChangedEventArgs)
    Public Delegate Sub ValidationEventHandler(sender As Object, e As ValidationEventArgs)
    Public Delegate Sub SpinEventHandler(sender As Object, e As SpinEventArgs)

    Public Class EditValueChangedEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Class ValidationEventArgs
        Inherits RoutedEventArgs
        Public ReadOnly Property Value As Object
    End Class

    Public Class SpinEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Enum MaskType
        Numeric
        RegEx
        Regular
    End Enum

    Public Enum EditorPlacement
        EditBox
    End Enum

    Public Enum SearchPanelParseMode
        [And]
    End Enum

    ''' <summary>Base of every editor: EditValue and its change event.</summary>
    Public Class BaseEdit
        Inherits Control
        Public Shared ReadOnly EditValueProperty As DependencyProperty =
            DependencyProperty.Register("EditValue", GetType(Object), GetType(BaseEdit),
                                        New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf EditValueCambiado))
        Public Property EditValue As Object
            Get
                Return GetValue(EditValueProperty)
            End Get
            Set(value As Object)
                SetValue(EditValueProperty, value)
            End Set
        End Property
        Private Shared Sub EditValueCambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            DirectCast(d, BaseEdit).AlCambiarEditValue()
        End Sub
        Private Sub AlCambiarEditValue()
            MostrarValor()
            RaiseEvent EditValueChanged(Me, New EditValueChangedEventArgs())
        End Sub
        ''' <summary>Shows a new EditValue (before EditValueChanged is raised).</summary>
        Friend Overridable Sub MostrarValor()
        End Sub
        ''' <summary>Raises Validate (ValidationEventArgs.Value stays Nothing).</summary>
        Friend Sub Validar()
            RaiseEvent Validate(Me, New ValidationEventArgs())
        End Sub
        Public Event EditValueChanged As EditValueChangedEventHandler
        Public Event Validate As ValidationEventHandler
        Private _IsReadOnly As Boolean
        Public Property IsReadOnly As Boolean
            Get
                Return _IsReadOnly
            End Get
            Set(value As Boolean)
                _IsReadOnly = value
                AplicarSoloLectura()
            End Set
        End Property
        Friend Overridable Sub AplicarSoloLectura()
        End Sub
        Public Property ShowBorder As Boolean = True
        Public Property ShowError As Boolean = True
        Public Property EditValueType As Type
        Public Property NullText As String
        Public Sub Clear()
            EditValue = Nothing
        End Sub
        Public Overridable Sub SelectAll()
        End Sub
    End Class

    ''' <summary>A TextBox, its only visual child, that the user types in. Text is the box's text; a change of it
    ''' (typed or set) sets EditValue to that text, and a new EditValue is shown as its ToString(). Typing also raises
    ''' Validate. Focus() and the Tab key go to the box, whose focus and key events reach the editor's handlers.</summary>
    Public Class TextEdit
        Inherits BaseEdit
        Private ReadOnly _caja As New TextBox
        ''' <summary>True while the box and EditValue are put in step, so that neither sets the other back.</summary>
        Private _sincronizando As Boolean
        Shared Sub New()
            DefaultStyleKeyProperty.OverrideMetadata(GetType(TextEdit), New FrameworkPropertyMetadata(GetType(TextEdit)))
            IsTabStopProperty.OverrideMetadata(GetType(TextEdit), New FrameworkPropertyMetadata(False))
            BorderThicknessProperty.OverrideMetadata(GetType(TextEdit), New FrameworkPropertyMetadata(New Thickness(1)))
            BorderBrushProperty.OverrideMetadata(GetType(TextEdit), New FrameworkPropertyMetadata(Brushes.Gray))
            VerticalContentAlignmentProperty.OverrideMetadata(GetType(TextEdit), New FrameworkPropertyMetadata(VerticalAlignment.Center))
        End Sub
        Public Sub New()
            AddVisualChild(_caja)
            ' The box is drawn with the editor's own colours, border, alignment and focusability.
            For Each propiedad In {BackgroundProperty, BorderBrushProperty, BorderThicknessProperty, PaddingProperty,
                                   HorizontalContentAlignmentProperty, VerticalContentAlignmentProperty, FocusableProperty}
                _caja.SetBinding(propiedad, New System.Windows.Data.Binding With {.Source = Me, .Path = New PropertyPath(propiedad)})
            Next
            AddHandler _caja.TextChanged, AddressOf AlCambiarTexto
        End Sub
        Private Sub AlCambiarTexto(sender As Object, e As TextChangedEventArgs)
            If _sincronizando Then Return
            _sincronizando = True
            Try
                EditValue = _caja.Text
            Finally
                _sincronizando = False
            End Try
            If _caja.IsKeyboardFocused Then Validar()
        End Sub
        Friend Overrides Sub MostrarValor()
            If _sincronizando Then Return
            _sincronizando = True
            Try
                _caja.Text = If(EditValue?.ToString(), "")
            Finally
                _sincronizando = False
            End Try
        End Sub
        Friend Overrides Sub AplicarSoloLectura()
            _caja.IsReadOnly = IsReadOnly
        End Sub
        Public Property Text As String
            Get
                Return _caja.Text
            End Get
            Set(value As String)
                _caja.Text = value
            End Set
        End Property
        Public Property MaxLength As Integer
            Get
                Return _caja.MaxLength
            End Get
            Set(value As Integer)
                _caja.MaxLength = value
            End Set
        End Property
        Public Property TextWrapping As TextWrapping
            Get
                Return _caja.TextWrapping
            End Get
            Set(value As TextWrapping)
                _caja.TextWrapping = value
            End Set
        End Property
        Public Property CharacterCasing As CharacterCasing
            Get
                Return _caja.CharacterCasing
            End Get
            Set(value As CharacterCasing)
                _caja.CharacterCasing = value
            End Set
        End Property
        Public Property AllowNullInput As Boolean
        Public Property Mask As String
        Public Property MaskType As MaskType
        Public Property MaskShowPlaceHolders As Boolean
        Public Property MaskUseAsDisplayFormat As Boolean
        Public Property NullValueButtonPlacement As EditorPlacement
        ''' <summary>The caret's place in the box.</summary>
        Public Property SelectionStart As Integer
            Get
                Return _caja.SelectionStart
            End Get
            Set(value As Integer)
                _caja.SelectionStart = value
            End Set
        End Property
        Public Event Spin As SpinEventHandler
        Public Overrides Sub SelectAll()
            _caja.SelectAll()
        End Sub
        ''' <summary>Focus given to the editor itself is handed on to the box.</summary>
        Protected Overrides Sub OnPreviewGotKeyboardFocus(e As KeyboardFocusChangedEventArgs)
            MyBase.OnPreviewGotKeyboardFocus(e)
            If e.NewFocus Is Me AndAlso _caja.Focusable Then
                e.Handled = True
                _caja.Focus()
            End If
        End Sub
        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return 1
            End Get
        End Property
        Protected Overrides Function GetVisualChild(index As Integer) As Visual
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

    Public Class PopupBaseEdit
        Inherits TextEdit
        Public Property AllowDefaultButton As Boolean = True
        Public Property ShowSizeGrip As Boolean
        Public Property PopupMaxHeight As Double
        Public Property PopupContentTemplate As ControlTemplate
        Public Sub ShowPopup()
        End Sub
    End Class

    Public Class LookUpEditBase
        Inherits PopupBaseEdit
        Public Shared ReadOnly ItemsSourceProperty As DependencyProperty =
            DependencyProperty.Register("ItemsSource", GetType(Object), GetType(LookUpEditBase))
        Public Property ItemsSource As Object
            Get
                Return GetValue(ItemsSourceProperty)
            End Get
            Set(value As Object)
                SetValue(ItemsSourceProperty, value)
            End Set
        End Property
        Public Property DisplayMember As String
        Public Property ValueMember As String
        Public Property SelectedItemValue As Object
        Public ReadOnly Property SelectedItems As New ObservableCollection(Of Object)
        Public Property ItemTemplate As DataTemplate
        Public Property IncrementalFiltering As Boolean
        Public Property IsTextEditable As Boolean = True
        Public Property AutoComplete As Boolean
        Public Property AllowSpinOnMouseWheel As Boolean
        Public Property AutoPopulateColumns As Boolean
        Public Property FilterCondition As DevExpress.Data.Filtering.FilterCondition
        Public Event SelectedIndexChanged As RoutedEventHandler
    End Class

    Public Class ComboBoxEdit
        Inherits LookUpEditBase
        Public Property StyleSettings As BaseComboBoxStyleSettings
        Public Property SeparatorString As String
        Public Property ShowCustomItems As Boolean
        ''' <summary>Selects every item of ItemsSource.</summary>
        Public Sub SelectAllItems()
            SelectedItems.Clear()
            For Each item In If(TryCast(ItemsSource, IEnumerable), New Object() {})
                SelectedItems.Add(item)
            Next
        End Sub
    End Class

    Public Class BaseComboBoxStyleSettings
        Inherits DependencyObject
    End Class

    Public Class CheckedComboBoxStyleSettings
        Inherits BaseComboBoxStyleSettings
    End Class

    Public Class SearchComboBoxStyleSettings
        Inherits BaseComboBoxStyleSettings
        Public Property FilteringMode As FilteringMode
    End Class

    Public Enum FilteringMode
        ContainsCharByChar
    End Enum

    Public Class FontEdit
        Inherits ComboBoxEdit
        Public Property Font As FontFamily
    End Class

    Public Class DateEdit
        Inherits PopupBaseEdit
        Public Property DateTime As Date
    End Class

    Public Class PopupColorEdit
        Inherits PopupBaseEdit
        Public Property Color As Color
    End Class

    Public Class ListBoxEdit
        Inherits BaseEdit
        Public Property ItemsSource As Object
        Public Property ItemTemplate As DataTemplate
    End Class

    Public Class ImageEdit
        Inherits BaseEdit
        Public Property Source As ImageSource
        Public Property ShowMenu As Boolean = True
        Public Property Stretch As Stretch
        Public ReadOnly Property HasImage As Boolean
            Get
                Return Source IsNot Nothing OrElse EditValue IsNot Nothing
            End Get
        End Property
    End Class

    Public Class ToggleSwitch
        Inherits Primitives.ToggleButton
    End Class

End Namespace

Namespace DevExpress.Xpf.Editors.Settings

    Public Enum EditSettingsHorizontalAlignment
        Left
        Right
        Center
        Stretch
    End Enum

    ''' <summary>How a grid column or property row edits its value; the settings are only kept.</summary>
    Public Class BaseEditSettings
        Inherits DependencyObject
        Public Property HorizontalContentAlignment As EditSettingsHorizontalAlignment
        Public Property DisplayFormat As String
    End Class

    Public Class CheckEditSettings
        Inherits BaseEditSettings
    End Class

    Public Class ImageEditSettings
        Inherits BaseEditSettings
    End Class

    Public Class ColorEditSettings
        Inherits BaseEditSettings
    End Class

    Public Class TextEditSettings
        Inherits BaseEditSettings
        Public Property MaskType As DevExpress.Xpf.Editors.MaskType
        Public Property Mask As String
        Public Property MaskUseAsDisplayFormat As Boolean
        Public Property MaxLength As Integer
    End Class

    Public Class MemoEditSettings
        Inherits TextEditSettings
    End Class

    Public Class ButtonEditSettings
        Inherits TextEditSettings
        Public Property AllowDrop As Boolean
        Public Event DefaultButtonClick As RoutedEventHandler
    End Class

    Public Class SpinEditSettings
        Inherits ButtonEditSettings
        Public Property IsFloatValue As Boolean
        Public Property MinValue As Decimal?
        Public Property MaxValue As Decimal?
    End Class

    Public Class CalcEditSettings
        Inherits ButtonEditSettings
    End Class

    Public Class DateEditSettings
        Inherits ButtonEditSettings
    End Class

    Public Class LookUpEditSettingsBase
        Inherits ButtonEditSettings
        Public Property ItemsSource As Object
        Public Property DisplayMember As String
        Public Property ValueMember As String
        Public Property IsTextEditable As Boolean = True
    End Class

    Public Class ComboBoxEditSettings
        Inherits LookUpEditSettingsBase
    End Class

    Public Class ListBoxEditSettings
        Inherits BaseEditSettings
        Public Property ItemsSource As Object
        Public Property DisplayMember As String
        Public Property ValueMember As String
    End Class

End Namespace

Namespace DevExpress.Xpf.Grid.LookUp

    Public Class LookUpEditSettings
        Inherits DevExpress.Xpf.Editors.Settings.LookUpEditSettingsBase
    End Class

End Namespace

Namespace DevExpress.Xpf.Editors.Flyout

    Public Enum FlyoutPlacement
        Left
        Bottom
    End Enum

    Public Class FlyoutSettings
        Inherits DependencyObject
        Public Property ShowIndicator As Boolean
        Public Property Placement As FlyoutPlacement
    End Class

    Public Class FlyoutControl
        Inherits ContentControl
        Public Property IsOpen As Boolean
        Public Property Settings As FlyoutSettings
        Public Property PlacementTarget As UIElement
        Public Property HorizontalOffset As Double
        Public Property VerticalOffset As Double
        Public Event Closed As EventHandler
    End Class

End Namespace
