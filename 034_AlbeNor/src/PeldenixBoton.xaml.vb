' Wraps an inner Button (BotonRaiz) with two labels, an icon, an optional border brush, a keyboard
' shortcut and a delayed help flyout. Three inputs all end in the ClickBoton event: the inner
' button's click, Enter or Space on the control, and the shortcut pressed anywhere in the host
' window. On Loaded, the control hooks the window's KeyDown for the shortcut, reapplies the border
' and underlines the shortcut letter in a label; Unloaded unhooks the window again. Hovering
' starts a 200 ms timer whose tick opens the flyout, and leaving cancels it.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading
Imports DevExpress.Xpf.Editors.Flyout

Public Class PeldenixBoton
    Inherits UserControl

    ''' <summary>
    ''' Created on the first hover and reused after that; its Tag carries the element the mouse
    ''' entered so the tick knows where to place the flyout.
    ''' </summary>
    Private tooltipTimer As DispatcherTimer
    ''' <summary>
    ''' The window whose KeyDown currently has ManejarAtajo attached, kept so Unloaded detaches from
    ''' that same window.
    ''' </summary>
    Private ventanaAtajo As Window

    Public Shared ReadOnly Texto1Property As DependencyProperty =
        DependencyProperty.Register("Texto1", GetType(String), GetType(PeldenixBoton))

    Public Shared ReadOnly Texto2Property As DependencyProperty =
        DependencyProperty.Register("Texto2", GetType(String), GetType(PeldenixBoton))

    Public Shared ReadOnly IconoProperty As DependencyProperty =
        DependencyProperty.Register("Icono", GetType(ImageSource), GetType(PeldenixBoton))

    ''' <summary>
    ''' The change callback pushes later changes to the inner button; changes made before BotonRaiz
    ''' exists are skipped there and applied again in OnControlLoaded.
    ''' </summary>
    Public Shared ReadOnly BordeProperty As DependencyProperty =
    DependencyProperty.Register(
        NameOf(Borde),
        GetType(Brush),
        GetType(PeldenixBoton),
        New PropertyMetadata(Nothing, AddressOf OnBordeChanged))

    Private Shared Sub OnBordeChanged(
    d As DependencyObject,
    e As DependencyPropertyChangedEventArgs)

        Dim boton = TryCast(d, PeldenixBoton)
        If boton Is Nothing OrElse boton.BotonRaiz Is Nothing Then Exit Sub

        Dim nuevoBorde = TryCast(e.NewValue, Brush)

        ' Nothing clears the local value, so the inner button falls back to its styled brush
        ' instead of losing its border.
        If nuevoBorde Is Nothing Then
            boton.BotonRaiz.ClearValue(Control.BorderBrushProperty)
        Else
            boton.BotonRaiz.BorderBrush = nuevoBorde
        End If
    End Sub

    Public Shared ReadOnly TamanoTextoProperty As DependencyProperty =
    DependencyProperty.Register(
        NameOf(TamanoTexto),
        GetType(Double),
        GetType(PeldenixBoton),
        New PropertyMetadata(12.0R)) ' Valor por defecto

    ''' <summary>True: Esc in the window clicks the button (the inner Button's IsCancel).</summary>
    Public Property EsCancelar As Boolean
        Get
            ' A plain property that forwards to the inner button, so it cannot be the target of a
            ' binding or a style setter.
            Return BotonRaiz.IsCancel
        End Get
        Set(value As Boolean)
            BotonRaiz.IsCancel = value
        End Set
    End Property

    Public Property Texto1 As String
        Get
            Return CType(GetValue(Texto1Property), String)
        End Get
        Set(value As String)
            SetValue(Texto1Property, value)
        End Set
    End Property

    Public Property Texto2 As String
        Get
            Return CType(GetValue(Texto2Property), String)
        End Get
        Set(value As String)
            SetValue(Texto2Property, value)
        End Set
    End Property

    Public Property Icono As ImageSource
        Get
            Return CType(GetValue(IconoProperty), ImageSource)
        End Get
        Set(value As ImageSource)
            SetValue(IconoProperty, value)
        End Set
    End Property

    Public Property Borde As Brush
        Get
            Return CType(GetValue(BordeProperty), Brush)
        End Get
        Set(value As Brush)
            SetValue(BordeProperty, value)
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Tamano de letra de las etiquetas del boton")>
    Public Property TamanoTexto As Double
        Get
            Return CType(GetValue(TamanoTextoProperty), Double)
        End Get
        Set(value As Double)
            SetValue(TamanoTextoProperty, value)
        End Set
    End Property

    Public Event ClickBoton As RoutedEventHandler

    ''' <summary>
    ''' Forwards the inner button's click, passing the inner button as sender.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        RaiseEvent ClickBoton(sender, e)
    End Sub

    Public Property AtajoTeclado As String
        Get
            Return CType(GetValue(AtajoTecladoProperty), String)
        End Get
        Set(value As String)
            SetValue(AtajoTecladoProperty, value)
        End Set
    End Property

    Public Shared ReadOnly AtajoTecladoProperty As DependencyProperty =
    DependencyProperty.Register("AtajoTeclado", GetType(String), GetType(PeldenixBoton))

    Public Sub New()
        InitializeComponent() 'SI O SI COMO PRIMERA LINEA

        AddHandler Me.Loaded, AddressOf OnControlLoaded
        AddHandler Me.KeyDown, AddressOf OnControlKeyDown
    End Sub

    ''' <summary>
    ''' Enter and Space bubbling up from the focused child click the control; Handled stops them
    ''' from going further up.
    ''' </summary>
    Private Sub OnControlKeyDown(sender As Object, e As KeyEventArgs)
        If Not Me.IsEnabled Then Return
        If e.Key = Key.Enter OrElse e.Key = Key.Space Then
            EjecutarClick()
            e.Handled = True
        End If
    End Sub

    Private Sub OnControlLoaded(sender As Object, e As RoutedEventArgs)
        Dim ventana = Window.GetWindow(Me)
        ' The shortcut is hooked only if AtajoTeclado is set when the control loads. Removing
        ' before adding keeps a control that loads again from firing twice per key press.
        If Not String.IsNullOrEmpty(AtajoTeclado) AndAlso ventana IsNot Nothing Then
            RemoveHandler ventana.KeyDown, AddressOf ManejarAtajo
            AddHandler ventana.KeyDown, AddressOf ManejarAtajo
            RemoveHandler Me.Unloaded, AddressOf OnControlUnloaded
            AddHandler Me.Unloaded, AddressOf OnControlUnloaded
            ventanaAtajo = ventana
        End If

        ' Aplicar borde definido por el usuario (si existe)
        If Borde IsNot Nothing AndAlso BotonRaiz IsNot Nothing Then
            BotonRaiz.BorderBrush = Borde
        End If

        AplicarSubrayado()
    End Sub

    Private Sub OnControlUnloaded(sender As Object, e As RoutedEventArgs)
        Dim ventana = ventanaAtajo
        If ventana IsNot Nothing Then
            RemoveHandler ventana.KeyDown, AddressOf ManejarAtajo
            ventanaAtajo = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Fires only when the key and the held modifiers both match. For "Ctrl+Shift+S", the parts are
    ''' CTRL, SHIFT and S, so S is the key and Ctrl and Shift must both be down.
    ''' </summary>
    Private Sub ManejarAtajo(sender As Object, e As KeyEventArgs)

        If Not Me.IsEnabled OrElse Not Me.IsVisible Then Return
        If String.IsNullOrEmpty(AtajoTeclado) Then Return

        Dim partes = AtajoTeclado.ToUpper().Split("+"c)

        Dim usarCtrl = partes.Contains("CTRL")
        Dim usarAlt = partes.Contains("ALT")
        Dim usarShift = partes.Contains("SHIFT")
        ' The last part is always the key, and modifier names count wherever they appear before
        ' it. "F5" gives no modifiers and the key F5.
        Dim teclaStr = partes.Last()

        ' Ctrl, Alt and Shift must be held exactly as the shortcut lists them, so
        ' "CTRL+SHIFT+S" does not fire on Ctrl+S alone. A shortcut with no modifiers fires only when
        ' none are held.
        Dim modOk = (
            (((Keyboard.Modifiers And ModifierKeys.Control) <> 0) = usarCtrl) AndAlso
        (((Keyboard.Modifiers And ModifierKeys.Alt) <> 0) = usarAlt) AndAlso
        (((Keyboard.Modifiers And ModifierKeys.Shift) <> 0) = usarShift)
    )

        If Not modOk Then Return

        ' While Alt is held, WPF reports Key.System in Key and puts the real key in SystemKey.
        Dim teclaPresionada = If(usarAlt, e.SystemKey, e.Key)

        Dim teclaDefinida As Key
        ' The key part must name a Key member ignoring case, such as "S", "F5" or "Enter"; an
        ' unknown name never fires.
        If [Enum].TryParse(Of Key)(teclaStr, True, teclaDefinida) Then
            If teclaPresionada = teclaDefinida Then EjecutarClick()
        End If
    End Sub

    ''' <summary>
    ''' Underlines the first case-insensitive occurrence of the shortcut's key text in Texto1. If
    ''' that fails, it shows Texto1 plainly and tries Texto2. Example: Texto1 "Guardar" with
    ''' "Ctrl+G" underlines the leading G.
    ''' </summary>
    Private Sub AplicarSubrayado()
        If TxtTexto1 Is Nothing Then Exit Sub
        ' Clearing first keeps a repeated Loaded from appending a second copy of the runs.
        TxtTexto1.Inlines.Clear()
        If String.IsNullOrEmpty(Texto1) Then
            Exit Sub
        End If
        If String.IsNullOrEmpty(AtajoTeclado) Then
            TxtTexto1.Text = Texto1
            Return
        End If
        Dim partes = AtajoTeclado.ToUpper().Split("+"c)
        Dim tecla = partes.Last()
        Dim subrayado As Boolean = Subrayar(TxtTexto1, Texto1, tecla)
        If subrayado Then Exit Sub
        TxtTexto1.Text = Texto1
        If TxtTexto2 IsNot Nothing AndAlso Not String.IsNullOrEmpty(Texto2) Then
            ' Removes any binding on the second label's Text so the runs written here stay. From
            ' then on, the label does not follow Texto2 through that binding.
            BindingOperations.ClearBinding(TxtTexto2, TextBlock.TextProperty)
            subrayado = Subrayar(TxtTexto2, Texto2, tecla)
            If subrayado Then Exit Sub
            TxtTexto2.Text = Texto2
        End If
    End Sub

    Private Function Subrayar(destino As TextBlock, texto As String, tecla As String) As Boolean
        ' Example: "Archivo" with key R gives index 1 and the runs "A", underlined "r", "chivo". A
        ' multi-letter key such as "F5" is searched as a whole, but only its first character is
        ' underlined.
        Dim index = texto.ToUpper().IndexOf(tecla)
        If index < 0 Then Return False
        destino.Inlines.Clear()
        destino.Inlines.Add(New Documents.Run(texto.Substring(0, index)))
        destino.Inlines.Add(New Documents.Underline(New Documents.Run(texto.Substring(index, 1))))
        destino.Inlines.Add(New Documents.Run(texto.Substring(index + 1)))
        Return True
    End Function

    <Category("PeldenixPropiedades")>
    <Description("Es el Mensaje de ayuda del tooltip a mostrar en el control")>
    Public Property MensajedeAyuda As String
        Get
            Return CType(GetValue(MensajedeAyudaProperty), String)
        End Get
        Set(value As String)
            SetValue(MensajedeAyudaProperty, value)
        End Set
    End Property

    Public Shared ReadOnly MensajedeAyudaProperty As DependencyProperty =
      DependencyProperty.Register("MensajedeAyuda", GetType(String), GetType(PeldenixBoton))

    ''' <summary>
    ''' Whitespace-only help counts as no help, so no flyout opens for it.
    ''' </summary>
    Private Function TextoAyuda() As String
        If String.IsNullOrWhiteSpace(MensajedeAyuda) Then
            Return String.Empty
        End If

        Return MensajedeAyuda.Trim()
    End Function

    Private Sub Boton_MouseEnter(sender As Object, e As MouseEventArgs)
        ' A global setting switches all help flyouts off before any timer starts.
        If Not VelraRo.RegistroWindows.Inicio.MostrarAyudas Then Exit Sub
        If String.IsNullOrEmpty(TextoAyuda) Then Exit Sub
        If tooltipTimer Is Nothing Then
            tooltipTimer = New DispatcherTimer()
            tooltipTimer.Interval = TimeSpan.FromMilliseconds(200)
            AddHandler tooltipTimer.Tick, AddressOf MostrarTooltip
        End If

        ' Usar Tag para pasar el botón de forma segura (sin cerrar sobre la variable)
        tooltipTimer.Tag = sender
        ' If the mouse leaves within 200 ms, MouseLeave stops the timer and the flyout never
        ' opens.
        tooltipTimer.Start()
    End Sub

    Private Sub Boton_MouseLeave(sender As Object, e As MouseEventArgs)
        If tooltipTimer IsNot Nothing Then tooltipTimer.Stop()
        TooltipGeneral.IsOpen = False
    End Sub

    Private Sub MostrarTooltip(sender As Object, e As EventArgs)
        ' Detener el timer para evitar múltiples activaciones
        tooltipTimer.Stop()

        ' Obtener el texto de ayuda
        Dim texto = TextoAyuda()
        ' The text is read again at tick time, so a message cleared during the delay shows
        ' nothing.
        If String.IsNullOrEmpty(texto) Then Return
        AyudaTooltip.Pintar(TextoTooltip, texto)
        ' Opens to the left of the target with a pointer indicator, pulled 4 pixels further out by
        ' the negative horizontal offset.
        TooltipGeneral.Settings = New FlyoutSettings() With {
                .ShowIndicator = True,
                .Placement = FlyoutPlacement.Left
                    }
        TooltipGeneral.HorizontalOffset = -4
        TooltipGeneral.VerticalOffset = 0
        ' The target is the element that raised MouseEnter, taken from the timer's Tag.
        TooltipGeneral.PlacementTarget = CType(tooltipTimer.Tag, UIElement)
        TooltipGeneral.IsOpen = True
    End Sub

    Private Sub EjecutarClick()
        ' Keyboard clicks pass the control itself as sender, while mouse clicks pass the inner
        ' button, so ClickBoton handlers should not rely on the sender's type.
        RaiseEvent ClickBoton(Me, New RoutedEventArgs())
    End Sub

End Class
