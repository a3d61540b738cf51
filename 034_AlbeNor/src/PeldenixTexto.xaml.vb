Imports System.Collections
Imports System.Globalization
Imports DevExpress.Xpf.Editors

''' <summary>
''' Input of a text, number, date, yes/no or list value with its title: the sibling of PeldenixBusq
''' for values that need no search. TipodeDatos picks the editor (Fecha a date picker, SiNo a check
''' box, the others a text box that formats numbers on leaving); a list (ModoComboBox) is shown as soon as
''' items are given through ItemsSource, OpcionesCombo or ValoresCombo. ValordelControl holds the typed value and can be bound.
''' </summary>
Public Class PeldenixTexto

    Public Shared ReadOnly ValordelControlProperty As DependencyProperty =
        DependencyProperty.Register("ValordelControl", GetType(Object), GetType(PeldenixTexto),
                                    New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                                                                  AddressOf ValordelControl_Cambiado, AddressOf ValordelControl_Ajustar))

    Public Shared ReadOnly ItemsSourceProperty As DependencyProperty =
        DependencyProperty.Register("ItemsSource", GetType(IEnumerable), GetType(PeldenixTexto),
                                    New PropertyMetadata(Nothing, AddressOf ItemsSource_Cambiado))

    ''' <summary>False makes the control read-only (SoloLectura); True leaves SoloLectura as it is.</summary>
    Public Shared ReadOnly EscribirProperty As DependencyProperty =
        DependencyProperty.Register("Escribir", GetType(Boolean), GetType(PeldenixTexto),
                                    New PropertyMetadata(True, Sub(d, e) If Not CBool(e.NewValue) Then DirectCast(d, PeldenixTexto).SoloLectura = True))
    Public Property Escribir As Boolean
        Get
            Return CBool(GetValue(EscribirProperty))
        End Get
        Set(value As Boolean)
            SetValue(EscribirProperty, value)
        End Set
    End Property

    ''' <summary>In a list, whether typing finds the item that starts with the typed text.</summary>
    Public Shared ReadOnly BuscarProperty As DependencyProperty =
        DependencyProperty.Register("Buscar", GetType(Boolean), GetType(PeldenixTexto),
                                    New PropertyMetadata(True, Sub(d, e) DirectCast(d, PeldenixTexto).cbxValor.IsTextSearchEnabled = CBool(e.NewValue)))
    Public Property Buscar As Boolean
        Get
            Return CBool(GetValue(BuscarProperty))
        End Get
        Set(value As Boolean)
            SetValue(BuscarProperty, value)
        End Set
    End Property

    Private _TipodeDatos As TipodeDato = TipodeDato.Cadena
    Private _ModoComboBox As Boolean
    Private _EsPassword As Boolean
    Private _SoloLectura As Boolean
    Private _EsObligatorio As Boolean
    Private _TieneError As Boolean
    Private _MensajedeAyuda As Object
    Private _OpcionesCombo As String
    Private _ValoresCombo As String
    Private _ValorRequerido As String
    Private _ValorOpcional As String
    Private _AlineacionTitulo As AlinearTexto
    Private _Titulo As String
    ' True while the editor itself writes ValordelControl, so the editor is not rewritten under the caret.
    Private _desdeEditor As Boolean
    ' True while a new type, list or empty form re-reads the value: the text did not change, so CambioTexto is not raised
    ' (from XAML it would reach the screen's handler before the screen's later elements exist).
    Private _ajustandoTipo As Boolean
    Private _valorAlEntrar As Object

    Public Event EntraControl(sender As Object, e As RoutedEventArgs)
    Public Event SaleControl(sender As Object, e As EventArgs)
    Public Event PresionaTecla(sender As Object, e As KeyEventArgs)
    Public Event ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
    Public Event CambioTexto(sender As Object, e As EditValueChangedEventArgs)

    ''' <summary>Control that gets the focus on Enter; without one the focus moves to the next control.</summary>
    Public Property ControlDestinoFoco As UIElement
    ''' <summary>.NET format of numbers; when empty the format follows TipodeDatos.</summary>
    Public Property FormatoNumero As String
    ''' <summary>Smallest number or date accepted on leaving (Nothing: no limit).</summary>
    Public Property ValorMinimo As Object
    ''' <summary>Largest number or date accepted on leaving (Nothing: no limit).</summary>
    Public Property ValorMaximo As Object
    ''' <summary>While True (a dialog opened from EntraControl is showing), the focus leaving and coming back raises no event.</summary>
    Public Property cancelaFocus As Boolean
    ''' <summary>True: the space key types nothing (names that may not hold spaces).</summary>
    Public Property TextoNoEspacio As Boolean
    ''' <summary>A pattern the text must match on leaving; otherwise the field is in error.</summary>
    Public Property ExpresionRegular As String
    ''' <summary>Text shown (as the tooltip) while the field is in error.</summary>
    Public Property MensajedeError As String
    ''' <summary>Title shown while the field is in error; the normal title comes back when it is not.</summary>
    Public Property TituloConError As String
    ''' <summary>What the field does when left empty: give Nothing (a number field too), or stand in error.</summary>
    Public Property FormaTextoVacio As FormaTextoVacio
        Get
            Return _FormaTextoVacio
        End Get
        Set(value As FormaTextoVacio)
            _FormaTextoVacio = value
            AjustarValor()
        End Set
    End Property
    Private _FormaTextoVacio As FormaTextoVacio
    ''' <summary>True: pasted text goes through the checks of typed text (digits only in numbers, upper case).</summary>
    Public Property ManejarPegado As Boolean
    ''' <summary>The value a number field takes when it is left empty.</summary>
    Public Property ValorAsignadoEnCero As Decimal
    ''' <summary>Fewest characters the text box takes on leaving (0: no limit); fewer puts the field in error.</summary>
    Public Property MinLength As Integer
    ''' <summary>True (the default): the whole text is selected when the text box takes the focus.</summary>
    Public Property AutoSeleccion As Boolean = True
    ''' <summary>"Dígito": only digits can be typed, while the value stays text.</summary>
    Public Property Teclas As String

    ''' <summary>Attached: True makes Enter in the element move the focus to the next control, as Tab does.</summary>
    Public Shared ReadOnly IsTabProperty As DependencyProperty =
        DependencyProperty.RegisterAttached("IsTab", GetType(Boolean), GetType(PeldenixTexto), New PropertyMetadata(False, AddressOf IsTab_Cambiado))
    Public Shared Function GetIsTab(elemento As DependencyObject) As Boolean
        Return CBool(elemento.GetValue(IsTabProperty))
    End Function
    Public Shared Sub SetIsTab(elemento As DependencyObject, valor As Boolean)
        elemento.SetValue(IsTabProperty, valor)
    End Sub
    Private Shared Sub IsTab_Cambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim elemento = TryCast(d, UIElement)
        If elemento Is Nothing Then Return
        RemoveHandler elemento.KeyDown, AddressOf EnterComoTab
        If CBool(e.NewValue) Then AddHandler elemento.KeyDown, AddressOf EnterComoTab
    End Sub
    ''' <summary>Enter that nothing inside handled moves the focus on.</summary>
    Private Shared Sub EnterComoTab(sender As Object, e As KeyEventArgs)
        If e.Key <> Key.Enter Then Return
        Dim enfocado = TryCast(Keyboard.FocusedElement, UIElement)
        If enfocado IsNot Nothing AndAlso enfocado.MoveFocus(New TraversalRequest(FocusNavigationDirection.Next)) Then e.Handled = True
    End Sub
    ''' <summary>True when the last visit to the control changed its value.</summary>
    Public ReadOnly Property ControlCambioValor As Boolean

    Public Sub New()
        InitializeComponent()
        DataObject.AddPastingHandler(txtValor, AddressOf TxtValor_Pegando)
        MostrarEditor()
        ' The empty value of the default type ("" for text) from the start.
        CoerceValue(ValordelControlProperty)
    End Sub

#Region "Apariencia"
    Public Property Titulo As String
        Get
            Return lbTitulo.Text
        End Get
        Set(value As String)
            lbTitulo.Text = value
            _Titulo = value
        End Set
    End Property

    ''' <summary>Grey hint shown inside the empty editor.</summary>
    Public Property TextoGuia As String
        Get
            Return lbGuia.Text
        End Get
        Set(value As String)
            lbGuia.Text = value
            MostrarGuia()
        End Set
    End Property

    Public Property AnchoLabel As GridLength
        Get
            Return GrpLabel.Width
        End Get
        Set(value As GridLength)
            GrpLabel.Width = value
            ' Without a title column there is no gap before the editor.
            GrpSeparador.Width = New GridLength(If(value.IsAbsolute AndAlso value.Value = 0, 0, 5))
        End Set
    End Property

    Public Property AnchoTxt As GridLength
        Get
            Return GrpTexto.Width
        End Get
        Set(value As GridLength)
            GrpTexto.Width = value
        End Set
    End Property

    Public Property AlineacionTitulo As AlinearTexto
        Get
            Return _AlineacionTitulo
        End Get
        Set(value As AlinearTexto)
            _AlineacionTitulo = value
            Select Case value
                Case AlinearTexto.Centro
                    lbTitulo.TextAlignment = TextAlignment.Center
                Case AlinearTexto.Derecha
                    lbTitulo.TextAlignment = TextAlignment.Right
                Case Else
                    lbTitulo.TextAlignment = TextAlignment.Left
            End Select
        End Set
    End Property

    Public Property MaxLength As Integer
        Get
            Return txtValor.MaxLength
        End Get
        Set(value As Integer)
            txtValor.MaxLength = value
            pwdValor.MaxLength = value
        End Set
    End Property

    ''' <summary>The text box takes several lines (Enter writes a new line).</summary>
    Public Property Multiline As Boolean
        Get
            Return txtValor.AcceptsReturn
        End Get
        Set(value As Boolean)
            txtValor.AcceptsReturn = value
            txtValor.TextWrapping = If(value, TextWrapping.Wrap, TextWrapping.NoWrap)
            txtValor.VerticalContentAlignment = If(value, VerticalAlignment.Top, VerticalAlignment.Center)
            lbTitulo.VerticalAlignment = If(value, VerticalAlignment.Top, VerticalAlignment.Center)
        End Set
    End Property

    Public Property ConversionTexto As CharacterCasing
        Get
            Return txtValor.CharacterCasing
        End Get
        Set(value As CharacterCasing)
            txtValor.CharacterCasing = value
        End Set
    End Property

    ''' <summary>Help shown as the tooltip of the control.</summary>
    Public Property MensajedeAyuda As Object
        Get
            Return _MensajedeAyuda
        End Get
        Set(value As Object)
            _MensajedeAyuda = value
            Me.ToolTip = value
        End Set
    End Property
#End Region

#Region "Tipo de control"
    Public Property TipodeDatos As TipodeDato
        Get
            Return _TipodeDatos
        End Get
        Set(value As TipodeDato)
            _TipodeDatos = value
            If value = TipodeDato.CadenaMayuscula Then txtValor.CharacterCasing = CharacterCasing.Upper
            MostrarEditor()
            AjustarValor()
        End Set
    End Property

    ''' <summary>Shows a drop-down list instead of the editor of TipodeDatos; set by itself when items are given.</summary>
    Public Property ModoComboBox As Boolean
        Get
            Return _ModoComboBox
        End Get
        Set(value As Boolean)
            _ModoComboBox = value
            MostrarEditor()
        End Set
    End Property

    ''' <summary>Hides the typed characters (a password box).</summary>
    Public Property EsPassword As Boolean
        Get
            Return _EsPassword
        End Get
        Set(value As Boolean)
            _EsPassword = value
            MostrarEditor()
        End Set
    End Property

    Private Sub MostrarEditor()
        Dim combo = _ModoComboBox
        Dim fecha = Not combo AndAlso _TipodeDatos = TipodeDato.Fecha
        Dim check = Not combo AndAlso _TipodeDatos = TipodeDato.SiNo
        Dim clave = Not combo AndAlso Not fecha AndAlso Not check AndAlso _EsPassword
        cbxValor.Visibility = If(combo, Visibility.Visible, Visibility.Collapsed)
        dtpValor.Visibility = If(fecha, Visibility.Visible, Visibility.Collapsed)
        chkValor.Visibility = If(check, Visibility.Visible, Visibility.Collapsed)
        pwdValor.Visibility = If(clave, Visibility.Visible, Visibility.Collapsed)
        txtValor.Visibility = If(combo OrElse fecha OrElse check OrElse clave, Visibility.Collapsed, Visibility.Visible)
        txtValor.HorizontalContentAlignment = If(EsNumero(), HorizontalAlignment.Right, HorizontalAlignment.Left)
        MostrarGuia()
    End Sub

    Private Function EditorActual() As Control
        If _ModoComboBox Then Return cbxValor
        If _TipodeDatos = TipodeDato.Fecha Then Return dtpValor
        If _TipodeDatos = TipodeDato.SiNo Then Return chkValor
        If _EsPassword Then Return pwdValor
        Return txtValor
    End Function

    Private Function EsNumero() As Boolean
        Select Case _TipodeDatos
            Case TipodeDato.Numeros, TipodeDato.NumerosConFormato, TipodeDato.NumerosCon_2_Decimales,
                 TipodeDato.NumerosCon_4_Decimales, TipodeDato.Moneda, TipodeDato.MonedaConDecimales
                Return True
        End Select
        Return False
    End Function

    Private Function FormatoActual() As String
        If Not String.IsNullOrWhiteSpace(FormatoNumero) Then Return FormatoNumero
        Select Case _TipodeDatos
            Case TipodeDato.NumerosConFormato : Return "N0"
            Case TipodeDato.NumerosCon_2_Decimales : Return "N2"
            Case TipodeDato.NumerosCon_4_Decimales : Return "N4"
            Case TipodeDato.Moneda : Return "C0"
            Case TipodeDato.MonedaConDecimales : Return "C2"
        End Select
        Return "0.####"
    End Function
#End Region

#Region "Lista"
    ''' <summary>Items of the list; giving items shows the list.</summary>
    Public Property ItemsSource As IEnumerable
        Get
            Return DirectCast(GetValue(ItemsSourceProperty), IEnumerable)
        End Get
        Set(value As IEnumerable)
            SetValue(ItemsSourceProperty, value)
        End Set
    End Property

    Private Shared Sub ItemsSource_Cambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim ctrl = DirectCast(d, PeldenixTexto)
        ctrl.cbxValor.ItemsSource = DirectCast(e.NewValue, IEnumerable)
        If e.NewValue IsNot Nothing AndAlso Not ctrl._ModoComboBox Then ctrl.ModoComboBox = True
        ' A value given before the items is selected now.
        If ctrl._ModoComboBox Then ctrl.MostrarValor()
    End Sub

    ''' <summary>Fixed list items written as text separated by commas ("Barras 2D,Barras 3D"): the value is the item's position.</summary>
    Public Property OpcionesCombo As String
        Get
            Return _OpcionesCombo
        End Get
        Set(value As String)
            _OpcionesCombo = value
            cbxValor.SelectedValuePath = "Key"
            cbxValor.DisplayMemberPath = "Value"
            SetCurrentValue(ItemsSourceProperty, If(value, "").Split(","c).Select(Function(t, i) New KeyValuePair(Of Integer, String)(i, t.Trim())).ToList())
        End Set
    End Property

    ''' <summary>
    ''' Fixed list items written as text separated by commas ("Ninguno,COTIZACION"): the value is the item's text;
    ''' or as value=text pairs separated by semicolons ("V=Vigente;A=Anulado"): the list shows the text, the value is the value.
    ''' </summary>
    Public Property ValoresCombo As String
        Get
            Return _ValoresCombo
        End Get
        Set(value As String)
            _ValoresCombo = value
            If If(value, "").Contains("="c) Then
                cbxValor.SelectedValuePath = "Key"
                cbxValor.DisplayMemberPath = "Value"
                SetCurrentValue(ItemsSourceProperty, value.Split(";"c).Select(Function(t) t.Split(New Char() {"="c}, 2)).
                                    Select(Function(p) New KeyValuePair(Of String, String)(String.Intern(p(0).Trim()), If(p.Length > 1, p(1).Trim(), p(0).Trim()))).ToList())
            Else
                cbxValor.SelectedValuePath = ""
                cbxValor.DisplayMemberPath = ""
                SetCurrentValue(ItemsSourceProperty, If(value, "").Split(","c).Select(Function(t) t.Trim()).ToList())
            End If
            AjustarValor()
        End Set
    End Property

    ''' <summary>A position of OpcionesCombo may come as a Boolean (False 0, True 1) or as a number of another type.</summary>
    ''' <remarks>
    ''' A value of ValoresCombo ("True=Si;False=No", "1,2,3") may come as a Boolean or a number: it is its text. The values are
    ''' interned, so code that compares the value with a literal by reference (Is "True") finds it.
    ''' </remarks>
    Private Function ValorDeLista(valor As Object) As Object
        If _ValoresCombo IsNot Nothing AndAlso valor IsNot Nothing AndAlso Not TypeOf valor Is String Then Return valor.ToString()
        If _OpcionesCombo IsNot Nothing AndAlso valor IsNot Nothing AndAlso (TypeOf valor Is Boolean OrElse IsNumeric(valor)) Then
            Return Convert.ToInt32(valor)
        End If
        Return valor
    End Function

    ''' <summary>
    ''' The value of a ValoresCombo list: blank ("" or Nothing) is Nothing, a value whose text is a key is that key's
    ''' (interned) text, and any other value is kept as it is (a code loaded that the list does not hold).
    ''' </summary>
    Private Function ClaveDeLista(valor As Object) As Object
        If valor Is Nothing OrElse String.IsNullOrWhiteSpace(valor.ToString()) Then Return Nothing
        Dim claves = If(_ValoresCombo.Contains("="c), _ValoresCombo.Split(";"c).Select(Function(t) t.Split("="c)(0).Trim()),
                        _ValoresCombo.Split(","c).Select(Function(t) t.Trim()))
        Return If(claves.Contains(valor.ToString()), String.Intern(valor.ToString()), valor)
    End Function

    ''' <summary>Property of the list items used as the value.</summary>
    Public Property PropiedadValor As String
        Get
            Return cbxValor.SelectedValuePath
        End Get
        Set(value As String)
            cbxValor.SelectedValuePath = value
        End Set
    End Property

    ''' <summary>Property of the list items shown in the list.</summary>
    Public Property PropiedadMostrar As String
        Get
            Return cbxValor.DisplayMemberPath
        End Get
        Set(value As String)
            cbxValor.DisplayMemberPath = value
        End Set
    End Property

    ' True after SelectedValue was given a value that no item holds: the value is kept and given back.
    Private _valorSinItem As Boolean

    Public Property SelectedValue As Object
        Get
            If _valorSinItem AndAlso cbxValor.SelectedItem Is Nothing Then Return ValordelControl
            Return cbxValor.SelectedValue
        End Get
        Set(value As Object)
            cbxValor.SelectedValue = ValorDeLista(value)
            ' A value that no item holds (or given to a control without a list) is kept as the value, and shown.
            _valorSinItem = cbxValor.SelectedItem Is Nothing
            If _valorSinItem Then ValordelControl = value
        End Set
    End Property

    Public Property SelectedItem As Object
        Get
            Return cbxValor.SelectedItem
        End Get
        Set(value As Object)
            cbxValor.SelectedItem = value
            If value Is Nothing Then QuitarValor()
        End Set
    End Property

    Public Property SelectedIndex As Integer
        Get
            Return cbxValor.SelectedIndex
        End Get
        Set(value As Integer)
            cbxValor.SelectedIndex = value
            If value < 0 Then QuitarValor()
        End Set
    End Property

    ''' <summary>A list cleared through SelectedItem or SelectedIndex also drops a value that no item holds (kept through SelectedValue or loaded).</summary>
    Private Sub QuitarValor()
        _valorSinItem = False
        SetCurrentValue(ValordelControlProperty, Nothing)
    End Sub
#End Region

#Region "Estado"
    Public Property SoloLectura As Boolean
        Get
            Return _SoloLectura
        End Get
        Set(value As Boolean)
            _SoloLectura = value
            txtValor.IsReadOnly = value
            pwdValor.IsEnabled = Not value
            dtpValor.IsEnabled = Not value
            cbxValor.IsEnabled = Not value
            chkValor.IsEnabled = Not value
        End Set
    End Property

    ''' <summary>Makes the value required; a type name (Cadena, Entero, Dinero, SiNo) also sets TipodeDatos.</summary>
    Public Property ValorRequerido As String
        Get
            Return _ValorRequerido
        End Get
        Set(value As String)
            _ValorRequerido = value
            EsObligatorio = Not String.IsNullOrEmpty(value)
            TipoDeValor(value)
        End Set
    End Property

    ''' <summary>Type of a value that is not required (Cadena, Entero, Dinero, SiNo): sets TipodeDatos only.</summary>
    Public Property ValorOpcional As String
        Get
            Return _ValorOpcional
        End Get
        Set(value As String)
            _ValorOpcional = value
            TipoDeValor(value)
        End Set
    End Property

    Private Sub TipoDeValor(nombre As String)
        Select Case nombre
            Case "Cadena" : TipodeDatos = TipodeDato.Cadena
            Case "Entero" : TipodeDatos = TipodeDato.Numeros
            Case "Dinero" : TipodeDatos = TipodeDato.Moneda
            Case "SiNo" : TipodeDatos = TipodeDato.SiNo
        End Select
    End Sub

    ''' <summary>Marks the title with a red asterisk; an empty value is an error on leaving.</summary>
    Public Property EsObligatorio As Boolean
        Get
            Return _EsObligatorio
        End Get
        Set(value As Boolean)
            _EsObligatorio = value
            lbObligatorio.Visibility = If(value, Visibility.Visible, Visibility.Hidden)
        End Set
    End Property

    ''' <summary>Shows the editor with a red border while True.</summary>
    Public Property TieneErrorControl As Boolean
        Get
            Return _TieneError
        End Get
        Set(value As Boolean)
            _TieneError = value
            If Not String.IsNullOrEmpty(TituloConError) Then lbTitulo.Text = If(value, TituloConError, _Titulo)
            Dim editor = EditorActual()
            If value Then
                editor.BorderBrush = Brushes.Red
                If Not String.IsNullOrEmpty(MensajedeError) Then Me.ToolTip = MensajedeError
            Else
                editor.ClearValue(Control.BorderBrushProperty)
                Me.ToolTip = _MensajedeAyuda
            End If
        End Set
    End Property

    Public Sub ErrorControl(texto As String)
        Me.ToolTip = texto
        TieneErrorControl = True
    End Sub

    Public Sub Enfocar()
        Helpers.EnfocarControlAsync(EditorActual())
    End Sub

    Public Function EstaEnfocado() As Boolean
        Return IsKeyboardFocusWithin
    End Function

    Public Sub SeleccionarTodoTexto()
        txtValor.SelectAll()
    End Sub

    ''' <summary>Read-only text box while the control stays enabled, so its keys still reach PresionaTecla.</summary>
    Public Property SololecturaTexto As Boolean
        Get
            Return txtValor.IsReadOnly
        End Get
        Set(value As Boolean)
            txtValor.IsReadOnly = value
        End Set
    End Property

    ''' <summary>Alignment of the typed text (as in PeldenixBusq).</summary>
    Public Property AlineacionTexto As AlinearTexto
        Get
            Select Case txtValor.HorizontalContentAlignment
                Case System.Windows.HorizontalAlignment.Center : Return AlinearTexto.Centro
                Case System.Windows.HorizontalAlignment.Right : Return AlinearTexto.Derecha
                Case Else : Return AlinearTexto.Izquierda
            End Select
        End Get
        Set(value As AlinearTexto)
            txtValor.HorizontalContentAlignment = If(value = AlinearTexto.Centro, System.Windows.HorizontalAlignment.Center,
                                                     If(value = AlinearTexto.Derecha, System.Windows.HorizontalAlignment.Right, System.Windows.HorizontalAlignment.Left))
        End Set
    End Property

    ''' <summary>Height of the control (as in PeldenixBusq); 0 until set.</summary>
    Public Property AltodelControl As Integer
        Get
            Return _AltodelControl
        End Get
        Set(value As Integer)
            _AltodelControl = value
            Me.Height = value
        End Set
    End Property
    Private _AltodelControl As Integer

    ''' <summary>When False, Enter still raises PresionaTecla but the control does not move the focus itself.</summary>
    Public Property DesencadenaPresionaTeclaConEnter As Boolean = True

    ''' <summary>Also checks the minimum and maximum on every text change, not only on leaving.</summary>
    Public Property RevisarInvalidoCambiaTexto As Boolean

    ''' <summary>Moves the focus to ControlDestinoFoco, or else to the next control (as in PeldenixBusq).</summary>
    Public Sub MoveToNextUIElement(e As KeyEventArgs)
        If ControlDestinoFoco IsNot Nothing Then
            e.Handled = True
            If TypeOf ControlDestinoFoco Is PeldenixTexto Then
                DirectCast(ControlDestinoFoco, PeldenixTexto).Enfocar()
            Else
                ControlDestinoFoco.Focus()
            End If
        Else
            Dim enfocado = TryCast(Keyboard.FocusedElement, UIElement)
            If enfocado IsNot Nothing AndAlso enfocado.MoveFocus(New TraversalRequest(FocusNavigationDirection.Next)) Then e.Handled = True
        End If
    End Sub

    ''' <summary>Moves the focus to the previous control.</summary>
    Public Sub MoveToPreviusUIElement(e As KeyEventArgs)
        Dim enfocado = TryCast(Keyboard.FocusedElement, UIElement)
        If enfocado IsNot Nothing AndAlso enfocado.MoveFocus(New TraversalRequest(FocusNavigationDirection.Previous)) Then e.Handled = True
    End Sub
#End Region

#Region "Valor"
    ''' <summary>
    ''' The value: a String for text (never Nothing), a Decimal for numbers (0 when empty, Nothing with DevolverNull), a Date or
    ''' Nothing for dates, a Boolean for SiNo, and the selected value (or item) of a list.
    ''' </summary>
    Public Property ValordelControl As Object
        Get
            ' Read from a worker thread, the value is taken on the control's own thread.
            If Not CheckAccess() Then Return Dispatcher.Invoke(Function() GetValue(ValordelControlProperty))
            Return GetValue(ValordelControlProperty)
        End Get
        Set(value As Object)
            SetValue(ValordelControlProperty, value)
        End Set
    End Property

    Private Shared Function ValordelControl_Ajustar(d As DependencyObject, valor As Object) As Object
        Dim ctrl = DirectCast(d, PeldenixTexto)
        If ctrl._ValoresCombo IsNot Nothing Then Return ctrl.ClaveDeLista(valor)
        If ctrl._ModoComboBox Then Return valor
        If ctrl.FormaTextoVacio = FormaTextoVacio.DevolverNull AndAlso
           (valor Is Nothing OrElse (TypeOf valor Is String AndAlso String.IsNullOrWhiteSpace(CStr(valor)))) Then Return Nothing
        If ctrl.EsNumero() Then
            Dim numero As Decimal
            If TypeOf valor Is String Then
                Decimal.TryParse(CStr(valor), NumberStyles.Any, CultureInfo.CurrentCulture, numero)
            ElseIf valor IsNot Nothing AndAlso IsNumeric(valor) Then
                numero = Convert.ToDecimal(valor)
            End If
            Return numero
        End If
        Select Case ctrl._TipodeDatos
            Case TipodeDato.Fecha
                Dim fecha As Date
                If TypeOf valor Is Date Then Return valor
                If valor IsNot Nothing AndAlso Date.TryParse(valor.ToString(), fecha) Then Return fecha
                Return Nothing
            Case TipodeDato.SiNo
                Dim si As Boolean
                If TypeOf valor Is Boolean Then Return valor
                If valor IsNot Nothing AndAlso Boolean.TryParse(valor.ToString(), si) Then Return si
                Return valor IsNot Nothing AndAlso IsNumeric(valor) AndAlso Convert.ToDecimal(valor) <> 0
        End Select
        Return If(valor Is Nothing, "", valor.ToString())
    End Function

    Private Shared Sub ValordelControl_Cambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim ctrl = DirectCast(d, PeldenixTexto)
        If Not ctrl._desdeEditor Then ctrl.MostrarValor()
        ctrl.MostrarGuia()
        If Not ctrl._ajustandoTipo Then ctrl.AvisarCambio()
    End Sub

    Private Sub AjustarValor()
        _ajustandoTipo = True
        CoerceValue(ValordelControlProperty)
        _ajustandoTipo = False
    End Sub

    Private Sub AvisarCambio()
        RaiseEvent CambioTexto(Me, New EditValueChangedEventArgs())
    End Sub

    ''' <summary>Writes the value into the editor of the current type.</summary>
    Private Sub MostrarValor()
        _desdeEditor = True
        Try
            Dim valor = ValordelControl
            If _ModoComboBox Then
                If String.IsNullOrEmpty(cbxValor.SelectedValuePath) Then cbxValor.SelectedItem = ValorDeLista(valor) Else cbxValor.SelectedValue = ValorDeLista(valor)
                ' A value that no item holds (given through SelectedValue, or a code loaded as text) is shown over the empty list.
                lbSinItem.Text = If(cbxValor.SelectedItem Is Nothing AndAlso (_valorSinItem OrElse TypeOf valor Is String), CStr(valor), "")
            ElseIf _TipodeDatos = TipodeDato.Fecha Then
                dtpValor.SelectedDate = If(valor Is Nothing, CType(Nothing, Date?), CDate(valor))
            ElseIf _TipodeDatos = TipodeDato.SiNo Then
                chkValor.IsChecked = CBool(valor)
            ElseIf EsNumero() Then
                txtValor.Text = If(valor Is Nothing, "", CDec(valor).ToString(FormatoActual(), CultureInfo.CurrentCulture))
            ElseIf _EsPassword Then
                pwdValor.Password = CStr(valor)
            Else
                txtValor.Text = CStr(valor)
            End If
        Finally
            _desdeEditor = False
        End Try
    End Sub

    Private Sub ValorDesdeEditor(valor As Object)
        _desdeEditor = True
        Try
            SetCurrentValue(ValordelControlProperty, valor)
        Finally
            _desdeEditor = False
        End Try
    End Sub

    Private Sub MostrarGuia()
        Dim vacio = txtValor.Visibility = Visibility.Visible AndAlso txtValor.Text = "" OrElse
                    pwdValor.Visibility = Visibility.Visible AndAlso pwdValor.Password = ""
        lbGuia.Visibility = If(vacio AndAlso Not String.IsNullOrEmpty(lbGuia.Text), Visibility.Visible, Visibility.Collapsed)
    End Sub

    ''' <summary>
    ''' On leaving: an empty required value or a value outside ValorMinimo/ValorMaximo marks the error;
    ''' otherwise the error is cleared. Numbers are shown again in their format.
    ''' </summary>
    Private Sub ValidarAlSalir()
        Dim valor = ValordelControl
        Dim vacio = valor Is Nothing OrElse (TypeOf valor Is String AndAlso String.IsNullOrWhiteSpace(CStr(valor))) OrElse
                    (_ModoComboBox AndAlso cbxValor.SelectedItem Is Nothing)
        Dim fuera = False
        If Not vacio AndAlso (EsNumero() OrElse _TipodeDatos = TipodeDato.Fecha) AndAlso Not _ModoComboBox Then
            Dim comparable = DirectCast(valor, IComparable)
            If ValorMinimo IsNot Nothing AndAlso comparable.CompareTo(Convert.ChangeType(ValorMinimo, valor.GetType())) < 0 Then fuera = True
            If ValorMaximo IsNot Nothing AndAlso comparable.CompareTo(Convert.ChangeType(ValorMaximo, valor.GetType())) > 0 Then fuera = True
        End If
        If Not vacio AndAlso Not _ModoComboBox AndAlso Not String.IsNullOrEmpty(ExpresionRegular) AndAlso
           Not Text.RegularExpressions.Regex.IsMatch(valor.ToString(), ExpresionRegular) Then fuera = True
        If MinLength > 0 AndAlso EditorActual() Is txtValor AndAlso txtValor.Text.Trim().Length < MinLength Then fuera = True
        If EsNumero() AndAlso Not _ModoComboBox AndAlso txtValor.Text.Trim() = "" AndAlso FormaTextoVacio <> FormaTextoVacio.DevolverNull Then SetCurrentValue(ValordelControlProperty, ValorAsignadoEnCero)
        TieneErrorControl = (vacio AndAlso _EsObligatorio) OrElse fuera
        If EsNumero() AndAlso Not _ModoComboBox Then MostrarValor()
    End Sub
#End Region

#Region "Eventos de los editores"
    Private Sub TxtValor_TextChanged(sender As Object, e As TextChangedEventArgs)
        If Not _desdeEditor Then ValorDesdeEditor(txtValor.Text)
        MostrarGuia()
        If RevisarInvalidoCambiaTexto AndAlso Not _desdeEditor AndAlso EsNumero() AndAlso TypeOf ValordelControl Is IComparable Then
            Dim valor = DirectCast(ValordelControl, IComparable)
            TieneErrorControl = (ValorMinimo IsNot Nothing AndAlso valor.CompareTo(Convert.ChangeType(ValorMinimo, valor.GetType())) < 0) OrElse
                                (ValorMaximo IsNot Nothing AndAlso valor.CompareTo(Convert.ChangeType(ValorMaximo, valor.GetType())) > 0)
        End If
    End Sub

    Private Sub TxtValor_PreviewTextInput(sender As Object, e As TextCompositionEventArgs)
        ' Number types take digits, the culture's separators and a sign only.
        If EsNumero() Then
            Dim formato = CultureInfo.CurrentCulture.NumberFormat
            e.Handled = Not e.Text.All(Function(c) Char.IsDigit(c) OrElse formato.NumberDecimalSeparator.Contains(c) OrElse
                                                     formato.NumberGroupSeparator.Contains(c) OrElse c = "-"c)
        ElseIf Teclas = "Dígito" Then
            e.Handled = Not e.Text.All(AddressOf Char.IsDigit)
        End If
    End Sub

    ''' <summary>With ManejarPegado, a paste into a number field takes digits, separators and a sign only, and upper case fields paste in upper case.</summary>
    Private Sub TxtValor_Pegando(sender As Object, e As DataObjectPastingEventArgs)
        If Not ManejarPegado OrElse Not e.DataObject.GetDataPresent(DataFormats.UnicodeText) Then Return
        Dim texto = CStr(e.DataObject.GetData(DataFormats.UnicodeText))
        If EsNumero() Then
            Dim formato = CultureInfo.CurrentCulture.NumberFormat
            If Not texto.All(Function(c) Char.IsDigit(c) OrElse formato.NumberDecimalSeparator.Contains(c) OrElse
                                          formato.NumberGroupSeparator.Contains(c) OrElse c = "-"c) Then e.CancelCommand()
        ElseIf txtValor.CharacterCasing = CharacterCasing.Upper OrElse _TipodeDatos = TipodeDato.CadenaMayuscula Then
            e.DataObject = New DataObject(DataFormats.UnicodeText, texto.ToUpper())
        End If
    End Sub

    Private Sub PwdValor_PasswordChanged(sender As Object, e As RoutedEventArgs)
        ValorDesdeEditor(pwdValor.Password)
        MostrarGuia()
    End Sub

    Private Sub DtpValor_SelectedDateChanged(sender As Object, e As SelectionChangedEventArgs)
        If Not _desdeEditor Then ValorDesdeEditor(If(dtpValor.SelectedDate.HasValue, CType(dtpValor.SelectedDate.Value, Object), Nothing))
    End Sub

    Private Sub ChkValor_Changed(sender As Object, e As RoutedEventArgs)
        If Not _desdeEditor Then ValorDesdeEditor(chkValor.IsChecked = True)
        ' A yes/no box reports its change as the list does (callers wire ComboSelectionChanged on it).
        RaiseEvent ComboSelectionChanged(Me, New SelectionChangedEventArgs(Primitives.Selector.SelectionChangedEvent,
                                                                            New Object() {chkValor.IsChecked <> True}, New Object() {chkValor.IsChecked = True}))
    End Sub

    Private Sub CbxValor_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        lbSinItem.Text = ""
        If Not _desdeEditor Then
            ValorDesdeEditor(If(String.IsNullOrEmpty(cbxValor.SelectedValuePath), cbxValor.SelectedItem, cbxValor.SelectedValue))
        End If
        RaiseEvent ComboSelectionChanged(Me, e)
    End Sub

    Private Sub Editor_GotFocus(sender As Object, e As RoutedEventArgs)
        If cancelaFocus Then Return
        _valorAlEntrar = ValordelControl
        If sender Is txtValor AndAlso AutoSeleccion Then txtValor.SelectAll()
        RaiseEvent EntraControl(Me, e)
    End Sub

    Private Sub Editor_LostFocus(sender As Object, e As RoutedEventArgs)
        ' A date picker or list moves the focus inside itself; only leaving the whole control counts.
        If IsKeyboardFocusWithin OrElse cancelaFocus Then Return
        ValidarAlSalir()
        _ControlCambioValor = Not Object.Equals(_valorAlEntrar, ValordelControl)
        RaiseEvent SaleControl(Me, EventArgs.Empty)
    End Sub

    Private Sub Editor_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        RaiseEvent PresionaTecla(Me, e)
        If TextoNoEspacio AndAlso e.Key = Key.Space AndAlso sender Is txtValor Then e.Handled = True
        If e.Handled OrElse Not DesencadenaPresionaTeclaConEnter Then Return
        If e.Key = Key.Enter AndAlso Not (Multiline AndAlso sender Is txtValor) Then
            If ControlDestinoFoco IsNot Nothing Then
                e.Handled = True
                If TypeOf ControlDestinoFoco Is PeldenixTexto Then
                    DirectCast(ControlDestinoFoco, PeldenixTexto).Enfocar()
                Else
                    ControlDestinoFoco.Focus()
                End If
            Else
                Dim enfocado = TryCast(Keyboard.FocusedElement, UIElement)
                If enfocado IsNot Nothing AndAlso enfocado.MoveFocus(New TraversalRequest(FocusNavigationDirection.Next)) Then e.Handled = True
            End If
        End If
    End Sub

    Private Sub UserControl_IsEnabledChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        lbTitulo.Opacity = If(IsEnabled, 1.0, 0.6)
    End Sub
#End Region

End Class
