' Stand-in for DevExpress.Xpf.Editors (called members only): the editors the XAML and code use, with EditValue,
' the properties they set and the events they wire, drawn with WPF's own controls. A TextEdit (and every editor
' built on it) is a TextBox the user types in, kept in step with Text and EditValue; a ComboBoxEdit lists its
' ItemsSource in a popup and a pick (or several, when checked) sets EditValue and SelectedItems; a DateEdit reads
' DateTime from EditValue; an ImageEdit draws its picture and loads one from a file; a FlyoutControl shows its
' content in a popup while IsOpen. No text is masked or formatted; the colour picker stores its value.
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
        Shared Sub New()
            DefaultStyleKeyProperty.OverrideMetadata(GetType(BaseEdit), New FrameworkPropertyMetadata(GetType(BaseEdit)))
        End Sub
        ''' <summary>The WPF control that draws the editor, its only visual child.</summary>
        Private _hijo As UIElement
        Friend Sub Alojar(hijo As UIElement)
            _hijo = hijo
            AddVisualChild(hijo)
        End Sub
        Protected Overrides ReadOnly Property VisualChildrenCount As Integer
            Get
                Return If(_hijo Is Nothing, 0, 1)
            End Get
        End Property
        Protected Overrides Function GetVisualChild(index As Integer) As Visual
            Return _hijo
        End Function
        Protected Overrides Function MeasureOverride(constraint As Size) As Size
            If _hijo Is Nothing Then Return New Size()
            _hijo.Measure(constraint)
            Return _hijo.DesiredSize
        End Function
        Protected Overrides Function ArrangeOverride(arrangeBounds As Size) As Size
            _hijo?.Arrange(New Rect(arrangeBounds))
            Return arrangeBounds
        End Function
    End Class

    ''' <summary>A TextBox, its only visual child, that the user types in. Text is the box's text; a change of it
    ''' (typed or set) sets EditValue to that text, and a new EditValue is shown as its ToString(). Typing also raises
    ''' Validate. Focus() and the Tab key go to the box, whose focus and key events reach the editor's handlers.</summary>
    Public Class TextEdit
        Inherits BaseEdit
        Friend ReadOnly _caja As New TextBox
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
            Alojar(_caja)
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
                EditValue = ValorDeTexto(_caja.Text)
            Finally
                _sincronizando = False
            End Try
            If _caja.IsKeyboardFocused Then Validar()
        End Sub
        Friend Overrides Sub MostrarValor()
            If _sincronizando Then Return
            _sincronizando = True
            Try
                _caja.Text = TextoMostrado()
            Finally
                _sincronizando = False
            End Try
        End Sub
        ''' <summary>The text the box shows for EditValue.</summary>
        Friend Overridable Function TextoMostrado() As String
            Return If(EditValue?.ToString(), "")
        End Function
        ''' <summary>The EditValue that typed text gives.</summary>
        Friend Overridable Function ValorDeTexto(texto As String) As Object
            Return texto
        End Function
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
    End Class

    ''' <summary>A TextEdit with a popup below it: a click in the editor, F4 or Alt+Down opens it (when a subclass
    ''' gives it content), as does ShowPopup.</summary>
    Public Class PopupBaseEdit
        Inherits TextEdit
        Friend ReadOnly Desplegable As New Primitives.Popup With {.StaysOpen = False, .Placement = Primitives.PlacementMode.Bottom}
        Public Sub New()
            Desplegable.PlacementTarget = Me
        End Sub
        Public Property AllowDefaultButton As Boolean = True
        Public Property ShowSizeGrip As Boolean
        Public Property PopupMaxHeight As Double
        Public Property PopupContentTemplate As ControlTemplate
        Public Overridable Sub ShowPopup()
            If Desplegable.Child Is Nothing Then Return
            Desplegable.MinWidth = ActualWidth
            If PopupMaxHeight > 0 Then Desplegable.MaxHeight = PopupMaxHeight
            Desplegable.IsOpen = True
        End Sub
        Protected Overrides Sub OnPreviewMouseLeftButtonUp(e As MouseButtonEventArgs)
            MyBase.OnPreviewMouseLeftButtonUp(e)
            If Not IsReadOnly Then ShowPopup()
        End Sub
        Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
            MyBase.OnPreviewKeyDown(e)
            If e.Key = Key.F4 OrElse (e.Key = Key.System AndAlso e.SystemKey = Key.Down) Then
                ShowPopup()
                e.Handled = True
            End If
        End Sub
    End Class

    ''' <summary>Lists ItemsSource in the popup by DisplayMember (or ItemTemplate). A pick sets EditValue to the
    ''' item's ValueMember value (with several checked, a List(Of Object) of them, Nothing when none) and SelectedItems,
    ''' and raises SelectedIndexChanged; a new EditValue (or ItemsSource) picks the items whose value it holds. The box
    ''' shows the picked items' display texts; typed text picks the item it names.</summary>
    Public Class LookUpEditBase
        Inherits PopupBaseEdit
        Friend ReadOnly _lista As New ListBox With {.MaxHeight = 400}
        ''' <summary>True while the list and EditValue are put in step, so that neither sets the other back.</summary>
        Private _sincronizandoLista As Boolean
        Public Shared ReadOnly ItemsSourceProperty As DependencyProperty =
            DependencyProperty.Register("ItemsSource", GetType(Object), GetType(LookUpEditBase), New PropertyMetadata(Nothing, AddressOf ItemsSourceCambiado))
        Public Sub New()
            Desplegable.Child = _lista
            AddHandler _lista.SelectionChanged, AddressOf AlElegir
        End Sub
        Public Property ItemsSource As Object
            Get
                Return GetValue(ItemsSourceProperty)
            End Get
            Set(value As Object)
                SetValue(ItemsSourceProperty, value)
            End Set
        End Property
        Private Shared Sub ItemsSourceCambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim editor = DirectCast(d, LookUpEditBase)
            ' The old list's picks dropped by the new list do not clear EditValue; it picks in the new list.
            editor._sincronizandoLista = True
            editor._lista.ItemsSource = TryCast(e.NewValue, IEnumerable)
            editor._sincronizandoLista = False
            editor.MostrarValor()
        End Sub
        Public Property DisplayMember As String
        Public Property ValueMember As String
        Public Property SeparatorString As String
        Public ReadOnly Property SelectedItemValue As Object
            Get
                Return If(_lista.SelectedItem Is Nothing, Nothing, ValorDe(_lista.SelectedItem))
            End Get
        End Property
        Public ReadOnly Property SelectedItems As New ObservableCollection(Of Object)
        Public Property ItemTemplate As DataTemplate
        Public Property IncrementalFiltering As Boolean
        Private _IsTextEditable As Boolean = True
        Public Property IsTextEditable As Boolean
            Get
                Return _IsTextEditable
            End Get
            Set(value As Boolean)
                _IsTextEditable = value
                AplicarSoloLectura()
            End Set
        End Property
        Public Property AutoComplete As Boolean
        Public Property AllowSpinOnMouseWheel As Boolean
        Public Property AutoPopulateColumns As Boolean
        Public Property FilterCondition As DevExpress.Data.Filtering.FilterCondition
        Public Event SelectedIndexChanged As RoutedEventHandler
        ''' <summary>True when several items can be checked.</summary>
        Friend Overridable ReadOnly Property EsMultiple As Boolean
            Get
                Return False
            End Get
        End Property
        Private Shared Function Miembro(item As Object, nombre As String) As Object
            If String.IsNullOrEmpty(nombre) Then Return item
            Return ComponentModel.TypeDescriptor.GetProperties(item)(nombre)?.GetValue(item)
        End Function
        Friend Function ValorDe(item As Object) As Object
            Return Miembro(item, ValueMember)
        End Function
        Private Function TextoDe(item As Object) As String
            Return If(Miembro(item, DisplayMember)?.ToString(), "")
        End Function
        Private ReadOnly Property Separador As String
            Get
                Return If(SeparatorString, ", ")
            End Get
        End Property
        Friend Overrides Sub AplicarSoloLectura()
            _caja.IsReadOnly = IsReadOnly OrElse Not IsTextEditable
        End Sub
        Public Overrides Sub ShowPopup()
            _lista.SelectionMode = If(EsMultiple, SelectionMode.Multiple, SelectionMode.Single)
            If ItemTemplate Is Nothing Then
                _lista.DisplayMemberPath = DisplayMember
            Else
                _lista.DisplayMemberPath = Nothing
                _lista.ItemTemplate = ItemTemplate
            End If
            MyBase.ShowPopup()
        End Sub
        ''' <summary>A pick in the list.</summary>
        Private Sub AlElegir(sender As Object, e As SelectionChangedEventArgs)
            SelectedItems.Clear()
            For Each item In _lista.SelectedItems
                SelectedItems.Add(item)
            Next
            If Not _sincronizandoLista Then
                _sincronizandoLista = True
                If EsMultiple Then
                    EditValue = If(SelectedItems.Count = 0, Nothing, New List(Of Object)(SelectedItems.Select(AddressOf ValorDe)))
                ElseIf _lista.SelectedItem IsNot Nothing Then
                    EditValue = ValorDe(_lista.SelectedItem)
                    Desplegable.IsOpen = False
                End If
                _sincronizandoLista = False
            End If
            RaiseEvent SelectedIndexChanged(Me, New RoutedEventArgs())
        End Sub
        ''' <summary>Picks in the list the items whose value EditValue holds, then shows them in the box.</summary>
        Friend Overrides Sub MostrarValor()
            If Not _sincronizandoLista Then
                Dim valores = If(TypeOf EditValue Is IEnumerable AndAlso Not TypeOf EditValue Is String, DirectCast(EditValue, IEnumerable).Cast(Of Object)(), {EditValue})
                Dim textos = valores.Where(Function(v) v IsNot Nothing).Select(Function(v) v.ToString()).ToList()
                Dim elegidos = _lista.Items.Cast(Of Object)().Where(Function(i) textos.Contains(If(ValorDe(i)?.ToString(), ""))).ToList()
                If Not elegidos.SequenceEqual(_lista.SelectedItems.Cast(Of Object)()) Then
                    _sincronizandoLista = True
                    _lista.SelectionMode = If(EsMultiple, SelectionMode.Multiple, SelectionMode.Single)
                    _lista.UnselectAll()
                    If EsMultiple Then
                        For Each item In elegidos
                            _lista.SelectedItems.Add(item)
                        Next
                    Else
                        _lista.SelectedItem = elegidos.FirstOrDefault()
                    End If
                    _sincronizandoLista = False
                End If
            End If
            MyBase.MostrarValor()
        End Sub
        Friend Overrides Function TextoMostrado() As String
            If EsMultiple Then Return String.Join(Separador, _lista.SelectedItems.Cast(Of Object)().Select(AddressOf TextoDe))
            Return If(_lista.SelectedItem Is Nothing, MyBase.TextoMostrado(), TextoDe(_lista.SelectedItem))
        End Function
        ''' <summary>Typed text gives the value of the item it names (with several checked, of each name between
        ''' separators); text that names no item stays the value of a single-pick editor.</summary>
        Friend Overrides Function ValorDeTexto(texto As String) As Object
            If EsMultiple Then
                Dim nombres = texto.Split({Separador.Trim()}, StringSplitOptions.RemoveEmptyEntries).Select(Function(n) n.Trim()).ToList()
                Dim valores = _lista.Items.Cast(Of Object)().Where(Function(i) nombres.Contains(TextoDe(i))).Select(AddressOf ValorDe).ToList()
                Return If(valores.Count = 0, Nothing, valores)
            End If
            Dim item = _lista.Items.Cast(Of Object)().FirstOrDefault(Function(i) TextoDe(i) = texto)
            Return If(item Is Nothing, texto, ValorDe(item))
        End Function
    End Class

    Public Class ComboBoxEdit
        Inherits LookUpEditBase
        Public Property StyleSettings As BaseComboBoxStyleSettings
        Public Property ShowCustomItems As Boolean
        Friend Overrides ReadOnly Property EsMultiple As Boolean
            Get
                Return TypeOf StyleSettings Is CheckedComboBoxStyleSettings
            End Get
        End Property
        ''' <summary>Checks every item of ItemsSource: EditValue becomes the list of their values.</summary>
        Public Sub SelectAllItems()
            EditValue = New List(Of Object)(_lista.Items.Cast(Of Object)().Select(AddressOf ValorDe))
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

    ''' <summary>Lists the system's font names; EditValue is the picked name and Font its family.</summary>
    Public Class FontEdit
        Inherits ComboBoxEdit
        Public Sub New()
            ItemsSource = Fonts.SystemFontFamilies.Select(Function(f) f.Source).OrderBy(Function(n) n).ToList()
        End Sub
        Public ReadOnly Property Font As FontFamily
            Get
                Return If(EditValue Is Nothing, Nothing, New FontFamily(EditValue.ToString()))
            End Get
        End Property
    End Class

    ''' <summary>DateTime is EditValue when it is a date, else the date (or time of today) its text gives, else
    ''' 01/01/0001; setting DateTime sets EditValue.</summary>
    Public Class DateEdit
        Inherits PopupBaseEdit
        Public Property DateTime As Date
            Get
                If TypeOf EditValue Is Date Then Return EditValue
                Dim fecha As Date
                Date.TryParse(If(EditValue?.ToString(), ""), fecha)
                Return fecha
            End Get
            Set(value As Date)
                EditValue = value
            End Set
        End Property
    End Class

    Public Class PopupColorEdit
        Inherits PopupBaseEdit
        Public Property Color As Color
    End Class

    Public Class ListBoxEdit
        Inherits BaseEdit
        Public Property ItemTemplate As DataTemplate
    End Class

    ''' <summary>Draws EditValue (bytes of a picture file, or an ImageSource) as an Image. Unless read-only, a
    ''' double click, or Cargar in its menu (when ShowMenu), loads a picture file into EditValue as its bytes (a file
    ''' that is not a picture is left out); Quitar clears it. Source is the picture shown; setting it sets EditValue.</summary>
    Public Class ImageEdit
        Inherits BaseEdit
        Private ReadOnly _imagen As New Image
        Public Sub New()
            Alojar(New Border With {.Child = _imagen, .Background = Brushes.Transparent})
            _imagen.SetBinding(Image.StretchProperty, New System.Windows.Data.Binding("Stretch") With {.Source = Me})
            Dim opcionCargar As New MenuItem With {.Header = "Cargar imagen..."}
            Dim opcionQuitar As New MenuItem With {.Header = "Quitar imagen"}
            AddHandler opcionCargar.Click, Sub() Cargar()
            AddHandler opcionQuitar.Click, Sub() EditValue = Nothing
            ContextMenu = New ContextMenu With {.ItemsSource = {opcionCargar, opcionQuitar}}
        End Sub
        Public Property Source As ImageSource
            Get
                Return _imagen.Source
            End Get
            Set(value As ImageSource)
                EditValue = value
            End Set
        End Property
        Public Property ShowMenu As Boolean = True
        Public Property Stretch As Stretch = Stretch.Uniform
        Public ReadOnly Property HasImage As Boolean
            Get
                Return EditValue IsNot Nothing
            End Get
        End Property
        Friend Overrides Sub MostrarValor()
            Dim bytes = TryCast(EditValue, Byte())
            If bytes Is Nothing OrElse bytes.Length = 0 Then
                _imagen.Source = TryCast(EditValue, ImageSource)
            Else
                Dim imagen As New Imaging.BitmapImage
                imagen.BeginInit()
                imagen.CacheOption = Imaging.BitmapCacheOption.OnLoad
                imagen.StreamSource = New IO.MemoryStream(bytes)
                imagen.EndInit()
                _imagen.Source = imagen
            End If
        End Sub
        Private Sub Cargar()
            Dim dialogo As New Microsoft.Win32.OpenFileDialog With {.Filter = "Imágenes|*.png;*.jpg;*.jpeg;*.bmp;*.gif|Todos|*.*"}
            If dialogo.ShowDialog() <> True Then Return
            Dim bytes = IO.File.ReadAllBytes(dialogo.FileName)
            Try
                Imaging.BitmapFrame.Create(New IO.MemoryStream(bytes), Imaging.BitmapCreateOptions.None, Imaging.BitmapCacheOption.OnLoad)
            Catch ex As Exception
                Return ' not a picture: the image stays as it was
            End Try
            EditValue = bytes
        End Sub
        Protected Overrides Sub OnMouseDoubleClick(e As MouseButtonEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If Not IsReadOnly Then Cargar()
        End Sub
        Protected Overrides Sub OnContextMenuOpening(e As ContextMenuEventArgs)
            MyBase.OnContextMenuOpening(e)
            If IsReadOnly OrElse Not ShowMenu Then e.Handled = True
        End Sub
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
        Public Event DefaultButtonClick As RoutedEventHandler
        ''' <summary>Raises DefaultButtonClick (the property grid's "..." button).</summary>
        Friend Sub PulsarBoton()
            RaiseEvent DefaultButtonClick(Me, New RoutedEventArgs())
        End Sub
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

    ''' <summary>Shows its Content in a popup at PlacementTarget (below it, or to its left for Placement Left,
    ''' moved by the offsets) only while IsOpen; nothing is drawn in place. Setting IsOpen False closes it and
    ''' raises Closed.</summary>
    Public Class FlyoutControl
        Inherits ContentControl
        Private ReadOnly _ventana As New Primitives.Popup With {.StaysOpen = True}
        Shared Sub New()
            DefaultStyleKeyProperty.OverrideMetadata(GetType(FlyoutControl), New FrameworkPropertyMetadata(GetType(FlyoutControl)))
        End Sub
        Public Sub New()
            Dim presentador As New ContentPresenter
            presentador.SetBinding(ContentPresenter.ContentProperty, New System.Windows.Data.Binding("Content") With {.Source = Me})
            Dim marco As New Border With {.Child = presentador, .Background = Brushes.White, .BorderBrush = Brushes.Gray, .BorderThickness = New Thickness(1)}
            marco.SetBinding(WidthProperty, New System.Windows.Data.Binding("Width") With {.Source = Me})
            _ventana.Child = marco
        End Sub
        Private _IsOpen As Boolean
        Public Property IsOpen As Boolean
            Get
                Return _IsOpen
            End Get
            Set(value As Boolean)
                Dim cierra = _IsOpen AndAlso Not value
                _IsOpen = value
                If value Then
                    _ventana.PlacementTarget = If(PlacementTarget, Me)
                    _ventana.Placement = If(Settings IsNot Nothing AndAlso Settings.Placement = FlyoutPlacement.Left, Primitives.PlacementMode.Left, Primitives.PlacementMode.Bottom)
                    _ventana.HorizontalOffset = HorizontalOffset
                    _ventana.VerticalOffset = VerticalOffset
                End If
                _ventana.IsOpen = value
                If cierra Then RaiseEvent Closed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Settings As FlyoutSettings
        Public Property PlacementTarget As UIElement
        Public Property HorizontalOffset As Double
        Public Property VerticalOffset As Double
        Public Event Closed As EventHandler
    End Class

End Namespace
