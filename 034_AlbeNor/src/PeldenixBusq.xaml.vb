' A lookup field for WPF. It has a code editor (Texto), a description, an optional auxiliary text
' and a search button. A code that is typed, bound or picked is matched by reflection against the
' rows in ListaDatos, using the property names given in PropiedadValor, PropiedadMostrar and
' PropiedadAuxiliar. A match sets ItemSeleccionado and the description; a miss shows "No
' Encontrado". The search window (PeldenixBusqueda shown through PeldenixVentana) opens from the
' button, from F5 or Right, or from Enter on a required field that is empty or invalid, and its
' choice is written back through ValordelControl. ValordelControl stays in step with a two-way
' dependency property through the _escribiendoValor guard, and the _PresionoF5 flag makes the
' focus and validation handlers skip their work while a keyboard-opened search runs.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading
Imports DevExpress.Xpf.Editors
Imports VelraRo

Public Class PeldenixBusq

    Private _AnchoTxt As Integer
    Private _AnchoLbl As Integer
    Private _TextoLabel As String
    Private _ValorInicia As String
    Private _MaximoAncho As Integer
    Private _TextodelControl As String
    Private _ValordelControl As String
    Private _FormatoNumero As String
    Private _CondicionValida As String = ""
    Private _TipodeDatos As TipodeDato
    Private _SoloNumeros As Boolean
    Private _ValorMinimo As Decimal
    Private _ValorMaximo As Decimal
    Private _MaxAncholabel As Long
    Private _ConsultaSQL As String
    Private _TipoBusqueda As TipoBusqueda
    Private _AlineacionTitulo As AlinearTexto
    Private _AutoCargarDatos As Boolean
    Private _DatosCargados As Boolean
    Private _ValorPredeterminado As String
    Private _TieneError As Boolean = False
    Private _EsObligatorio As Boolean
    Private _DatoInvalido As Boolean
    Private _EstaVacio As Boolean
    Private _TerminoCargaDeDatos As Boolean = False
    Private _PendienteAbrirBusqueda As Boolean
    Private _Mensajecargando As String
    Private _PendienteRevisarInvalido As Boolean
    Private _HayUnsoloRegistro As Boolean = False
    ''' <summary>
    ''' Set to True by the key handler only while AbrirBusqueda runs from F5 or Right. While it is
    ''' True, GotFocus, LostFocus and Validate skip their styling, defaulting and checks, and
    ''' TieneErrorControl draws no red border.
    ''' </summary>
    Private _PresionoF5 As Boolean = False
    Private _ConexPELDENIX As ConexionPELDENIX
    Private _MensajedeAyuda As Object
    Private _SoloLectura As Boolean
    Private _AltodelControl As Integer = 26
    Private _ColordeFondo As Brush
    Private _IndiceTab As Integer
    Private _ConversionTexto As CharacterCasing
    Private _ListaDatos As Object
    Private _PropiedadMostrar As String
    Private _PropiedadValor As String
    Private _PermitirValoresInvalidos As Boolean
    Private _ItemSeleccionado As Object
    ''' <summary>
    ''' Starts as an empty column list and is handed as-is to the search window as its Columnas.
    ''' </summary>
    Private _ColumnasBusqueda As New ListaColumnaGrilla
    Private _BusquedaSobreValores As Boolean = False
    ''' <summary>
    ''' When set, Enter sends focus straight to this element (see MoveToNextUIElement) instead of
    ''' the next tab stop.
    ''' </summary>
    Public Property ControlDestinoFoco As UIElement

    ''' <summary>
    ''' ListaDatos, TextoLabel and TextodelControl as bindable properties: a
    ''' value from a binding goes through the property as code setting it does.
    ''' </summary>
    Public Shared ReadOnly ListaDatosProperty As DependencyProperty =
        DependencyProperty.Register("ListaDatos", GetType(Object), GetType(PeldenixBusq), New PropertyMetadata(Nothing, Sub(d, e) DirectCast(d, PeldenixBusq).ListaDatos = e.NewValue))
    Public Shared ReadOnly TextoLabelProperty As DependencyProperty =
        DependencyProperty.Register("TextoLabel", GetType(String), GetType(PeldenixBusq), New PropertyMetadata(Nothing, Sub(d, e) DirectCast(d, PeldenixBusq).TextoLabel = CStr(e.NewValue)))
    Public Shared ReadOnly TextodelControlProperty As DependencyProperty =
        DependencyProperty.Register("TextodelControl", GetType(String), GetType(PeldenixBusq), New PropertyMetadata(Nothing, Sub(d, e) DirectCast(d, PeldenixBusq).TextodelControl = CStr(e.NewValue)))

    ''' <summary>Most characters the code box takes (0: no limit).</summary>
    Public Property MaxLength As Integer
        Get
            ' MaximoAncho writes the same Texto.MaxLength, so whichever of the two is set last
            ' decides the limit, and MaximoAncho's stored field can then differ from what this
            ' returns.
            Return Texto.MaxLength
        End Get
        Set(value As Integer)
            Texto.MaxLength = value
        End Set
    End Property

    ''' <summary>"CODIGO": a typed entry is searched among the rows' values (PropiedadValor), as BusquedaSobreValores.</summary>
    Public Property BusquedaBy As String
        Get
            ' Round trip: setting "codigo" or "CODIGO" turns BusquedaSobreValores on and reads
            ' back "CODIGO"; any other text, Nothing included, turns it off and reads back
            ' Nothing.
            Return If(BusquedaSobreValores, "CODIGO", Nothing)
        End Get
        Set(value As String)
            BusquedaSobreValores = String.Equals(value, "CODIGO", StringComparison.OrdinalIgnoreCase)
        End Set
    End Property

    Public Property ListaDatos As Object
        Get
            Return _ListaDatos
        End Get
        Set(ByVal value As Object)
            ' The rows are stored before anything else, because the reselection below and every
            ' later lookup read _ListaDatos. Setting Nothing clears the code through
            ' ValordelControl, so no code stays on screen with no rows behind it.
            _ListaDatos = value
            'Si se asigna que no existan registros por defecto se deja vacio el control
            If IsNothing(_ListaDatos) Then
                ValordelControl = Nothing
                Exit Property
            End If
            ' validar si tiene auxiliar y asignar el string correspondiente
            Dim aux As String = Nothing
            ' The auxiliary text only takes part when PropiedadAuxiliar is set, so a code and
            ' auxiliary pair is matched again as a pair against the new rows; otherwise the match
            ' uses the code alone.
            If Not IsNothing(_PropiedadAuxiliar) And Not IsNothing(TextoAux) And Not IsNothing(TextoAux.Text) Then
                aux = TextoAux.Text
            End If
            'Se seleccionar el Item asignado
            ' Rows set before their PropiedadValor (019 frmTrasladoGenera) lack the previous name: as the
            ' key and edit handlers do, the lookup's error is swallowed; the next pick uses the names set after.
            Try
                ' The current code is matched again against the new rows, so the description,
                ' TextoAux and ItemSeleccionado follow the new list, and _DatoInvalido is set from
                ' the result.
                SeleccionarItemPorValor(ValordelControl, aux)
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public ReadOnly Property ItemSeleccionado As Object
        Get
            Return _ItemSeleccionado
        End Get
    End Property

    <Category("PeldenixPropiedades")>
    Public Property BusquedaSobreValores As Boolean
        Get
            Return _BusquedaSobreValores
        End Get
        Set(ByVal value As Boolean)
            _BusquedaSobreValores = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Listado de columnas a mostrar en el popup de busqueda")>
    Public Property ColumnasBusqueda As ListaColumnaGrilla
        Get
            Return _ColumnasBusqueda
        End Get
        Set(ByVal value As ListaColumnaGrilla)
            _ColumnasBusqueda = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Listado de columnas a mostrar en el popup de busqueda")>
    Public Property ModoBusqueda As Byte

    <Category("PeldenixPropiedades")>
    <Description("Nombre de la propiedad a mostrar en la descripcion cuando se selecciona un elemento")>
    Public Property PropiedadMostrar As String
        Get
            Return _PropiedadMostrar
        End Get
        Set(ByVal value As String)
            ' Name of a public property on the rows' runtime type. It is read by reflection on
            ' each item, and a name the type lacks makes GetProperty return Nothing, so the lookup
            ' throws.
            _PropiedadMostrar = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Nombre de la propiedad seleccionada como valor cuando se selecciona un elemento")>
    Public Property PropiedadValor As String
        Get
            Return _PropiedadValor
        End Get
        Set(ByVal value As String)
            _PropiedadValor = value
        End Set
    End Property

    Private _PropiedadAuxiliar As String
    <Category("PeldenixPropiedades")>
    <Description("Nombre de la propiedad auxiliar")>
    Public Property PropiedadAuxiliar As String
        Get
            Return _PropiedadAuxiliar
        End Get
        Set(ByVal value As String)
            _PropiedadAuxiliar = value
            ' A non-blank name widens the auxiliary column to 30 pixels; a blank name collapses it
            ' to 0.
            ValidarMostrarAuxiliar()
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Es el Mensaje de ayuda del tooltiptext a mostrar en el control")>
    Public Property MensajedeAyuda() As Object
        Get
            Return _MensajedeAyuda
        End Get
        Set(ByVal value As Object)
            _MensajedeAyuda = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Altura del Control")>
    Public Property AltodelControl() As Integer
        Get
            Return _AltodelControl
        End Get
        Set(ByVal value As Integer)
            _AltodelControl = value
            Me.Height = _AltodelControl
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property PermitirValoresInvalidos As Boolean
        Get
            Return _PermitirValoresInvalidos
        End Get
        Set(ByVal value As Boolean)
            ' Read on LostFocus. When True, a code that matched no row is kept instead of being
            ' cleared.
            _PermitirValoresInvalidos = value
        End Set
    End Property

    Private _SoloIngresaNumeros As Boolean = False
    <Category("PeldenixPropiedades")>
    Public Property PermitirSoloNumeros As Boolean
        Get
            Return _SoloIngresaNumeros
        End Get
        Set(ByVal value As Boolean)
            ' This is the flag read by Texto_PreviewTextInput. SoloNumeros is a separate property
            ' and is only stored.
            _SoloIngresaNumeros = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property AnchoDescripcion As System.Windows.GridLength
        Get
            Return colDescripcion.Width
        End Get
        Set(ByVal value As System.Windows.GridLength)
            colDescripcion.Width = value
            ' Only an absolute width of 0 hides the description panel. For example, "0" collapses
            ' it, while "Auto" or "0*" (star widths are not absolute) leave it visible.
            If colDescripcion.Width.IsAbsolute And colDescripcion.Width.Value = 0 Then
                pnlDescripcion.Visibility = Windows.Visibility.Collapsed
            Else
                pnlDescripcion.Visibility = Windows.Visibility.Visible
            End If
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Coloca el Control en Modo SoloLectura o ReadOnly (No Permite Cambios)")>
    Public Property SoloLectura As Boolean
        Get
            Return _SoloLectura
        End Get
        Set(ByVal value As Boolean)
            _SoloLectura = value
            Texto.IsReadOnly = _SoloLectura

            ' The button column is zeroed first and given back 40 pixels only in the editable
            ' branch. Focusable is set to True only there, so going read-only leaves Focusable as
            ' it was.
            colBoton.Width = New GridLength(0)
            If _SoloLectura Then
                Texto.Background = New SolidColorBrush(Parametros.ColorControlSoloLectura)
            Else
                Texto.Focusable = True
                Texto.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFFFFF"))
                colBoton.Width = New GridLength(40)
            End If
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Devuelve y Establece el Borde en ROJO si tiene Error el Control")>
    Public Property TieneErrorControl() As Boolean
        Get
            Return _TieneError
        End Get
        Set(ByVal value As Boolean)
            _TieneError = value
            ' The red border is drawn only when no F5 search is running. Otherwise the border
            ' follows focus, and the tooltip is cleared, including one set by ErrorControl.
            If _TieneError And _PresionoF5 = False Then
                Texto.BorderThickness = New Thickness(2)
                Texto.BorderBrush = Brushes.Red

            Else
                If EstaEnfocado() Then
                    ' FindResource throws when the key is not reachable from this control, so the
                    ' MaterialDesign brush resource must be present in the app.
                    Texto.BorderBrush = CType(FindResource("MaterialDesign.Brush.Primary"), Brush)
                    Texto.BorderThickness = New Thickness(2)

                Else
                    Texto.BorderBrush = Brushes.Gray
                    Texto.BorderThickness = New Thickness(1)
                End If
                Me.ToolTip = Nothing
            End If

        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Esta Propiedad NO HACE NADA Por el Momento")>
    Public Property CondicionValida() As String
        Get
            Return _CondicionValida
        End Get
        Set(ByVal value As String)
            _CondicionValida = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property EsObligatorio() As Boolean
        Get
            Return _EsObligatorio
        End Get
        Set(ByVal value As Boolean)
            _EsObligatorio = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Establece y Devuelve la consulta que ejecutara el formulario de Busqueda, Debe Tener solo 2 Campos: 'Codigo' y 'Descripcion'")>
    Public Property ConsultaSQL() As String
        Get
            Return _ConsultaSQL
        End Get
        Set(ByVal value As String)
            _ConsultaSQL = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property TipoBusqueda() As TipoBusqueda
        Get
            Return _TipoBusqueda
        End Get
        Set(ByVal value As TipoBusqueda)
            _TipoBusqueda = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Establece y Devuelve el Valor Mínimo cuando tipo de dato es Númerico")>
    Public Property ValorMinimo As Decimal
        Get
            Return _ValorMinimo
        End Get
        Set(ByVal value As Decimal)
            _ValorMinimo = value
            ' Assigning TipodeDatos again reruns its setter, which reapplies the mask for the
            ' current data type.
            Me.TipodeDatos = _TipodeDatos
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Establece y Devuelve el Valor Máximo cuando tipo de dato es Númerico")>
    Public Property ValorMaximo As Decimal
        Get
            Return _ValorMaximo
        End Get
        Set(ByVal value As Decimal)
            _ValorMaximo = value
            Me.TipodeDatos = _TipodeDatos
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Establece y Devuelve la Conexion a Utilizar")>
    Public Property Conexion() As ConexionPELDENIX
        Get
            Return _ConexPELDENIX
        End Get
        Set(ByVal value As ConexionPELDENIX)
            _ConexPELDENIX = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property TipodeDatos() As TipodeDato
        Get
            Return _TipodeDatos
        End Get
        Set(ByVal value As TipodeDato)
            _TipodeDatos = value

            ' MaskType is set only in the MonedaConDecimales, Cadena and CadenaMayuscula branches;
            ' every other branch keeps whatever MaskType the editor already has.
            If _TipodeDatos = TipodeDato.NumerosConFormato Then
                Texto.Mask = "#,###,###,###,###"
            ElseIf _TipodeDatos = TipodeDato.Numeros Then
                Texto.Mask = "##################################"
                Texto.MaskUseAsDisplayFormat = False
            ElseIf _TipodeDatos = TipodeDato.NumerosCon_2_Decimales Then
                Texto.Mask = "n2"

            ElseIf _TipodeDatos = TipodeDato.NumerosCon_4_Decimales Then
                Texto.Mask = "n4"

            ElseIf _TipodeDatos = TipodeDato.Moneda Then
                Texto.Mask = "c0"

            ElseIf _TipodeDatos = TipodeDato.MonedaConDecimales Then
                Texto.Mask = "c2"
                Texto.MaskType = DevExpress.Xpf.Editors.MaskType.Numeric

            ElseIf _TipodeDatos = TipodeDato.Cadena Then
                ' Allows letters, digits, ñ/Ñ, apostrophe, space, underscore and #. For example,
                ' "Año 2_#" passes. CadenaMayuscula below drops lowercase letters, so "abc" is
                ' refused there.
                Texto.Mask = "[a-zA-Z0-9\ñ\Ñ' '_#]*"
                Texto.MaskType = MaskType.RegEx

            ElseIf _TipodeDatos = TipodeDato.CadenaMayuscula Then
                Texto.Mask = "[A-Z0-9\Ñ' '_#]*"
                Texto.MaskType = MaskType.RegEx
            End If

            ' Runs after every branch, so the mask is used as the display format for all types,
            ' Numeros included.
            Texto.MaskUseAsDisplayFormat = True

        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property SoloNumeros() As Boolean
        Get
            Return _SoloNumeros
        End Get
        Set(ByVal value As Boolean)
            _SoloNumeros = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property FormatoNumero() As String
        Get
            Return _FormatoNumero
        End Get
        Set(ByVal value As String)
            _FormatoNumero = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property AlineacionTexto() As AlinearTexto
        Get
            Dim alinea As AlinearTexto
            ' Reads the editor back, so both Left and Stretch alignment report Izquierda.
            If Texto.HorizontalContentAlignment = HorizontalAlignment.Center Then
                alinea = AlinearTexto.Centro
            ElseIf Texto.HorizontalContentAlignment = HorizontalAlignment.Right Then
                alinea = AlinearTexto.Derecha
            Else
                alinea = AlinearTexto.Izquierda
            End If

            Return alinea
        End Get
        Set(ByVal value As AlinearTexto)
            Select Case value

                Case AlinearTexto.Izquierda
                    Texto.HorizontalContentAlignment = HorizontalAlignment.Left
                Case AlinearTexto.Centro
                    Texto.HorizontalContentAlignment = HorizontalAlignment.Center
                Case AlinearTexto.Derecha
                    Texto.HorizontalContentAlignment = HorizontalAlignment.Right
            End Select

        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property AlineacionTitulo() As AlinearTexto
        Get
            Return _AlineacionTitulo
        End Get
        Set(ByVal value As AlinearTexto)
            _AlineacionTitulo = value
            Select Case _AlineacionTitulo

                Case AlinearTexto.Izquierda
                    Titulo.TextAlignment = TextAlignment.Left
                Case AlinearTexto.Centro
                    Titulo.TextAlignment = TextAlignment.Center
                Case AlinearTexto.Derecha
                    Titulo.TextAlignment = TextAlignment.Right
            End Select

        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Establece y Devuelve el Valor del Texto Digitado")>
    Public Property TextodelControl() As String
        Get
            ' Reads the live editor text each time; the field only caches the last value read or
            ' written.
            _TextodelControl = Texto.Text
            Return _TextodelControl
        End Get
        Set(ByVal value As String)
            _TextodelControl = value
            Texto.Text = _TextodelControl
        End Set
    End Property

    ''' <summary>False makes the control read-only (SoloLectura); True leaves SoloLectura as it is.</summary>
    Public Shared ReadOnly EscribirProperty As DependencyProperty =
        DependencyProperty.Register("Escribir", GetType(Boolean), GetType(PeldenixBusq),
                                    New PropertyMetadata(True, Sub(d, e) If Not CBool(e.NewValue) Then DirectCast(d, PeldenixBusq).SoloLectura = True))
    Public Property Escribir As Boolean
        Get
            Return CBool(GetValue(EscribirProperty))
        End Get
        Set(value As Boolean)
            SetValue(EscribirProperty, value)
        End Set
    End Property

    ''' <summary>False keeps the search window from opening (AbriendoBusqueda starts cancelled).</summary>
    Public Shared ReadOnly BuscarProperty As DependencyProperty =
        DependencyProperty.Register("Buscar", GetType(Boolean), GetType(PeldenixBusq), New PropertyMetadata(True))
    Public Property Buscar As Boolean
        Get
            Return CBool(GetValue(BuscarProperty))
        End Get
        Set(value As Boolean)
            SetValue(BuscarProperty, value)
        End Set
    End Property

    ''' <summary>False hides the search button, so the list is not opened by a click.</summary>
    Public Property BusquedaVisible As Boolean
        Get
            Return Boton.Visibility = Visibility.Visible
        End Get
        Set(value As Boolean)
            Boton.Visibility = If(value, Visibility.Visible, Visibility.Collapsed)
        End Set
    End Property

    ''' <summary>True: the control takes the focus when it is loaded.</summary>
    Public Property EnfocarOnLoad As Boolean

    ''' <summary>ValordelControl as a bindable property; it follows the editor's value.</summary>
    Public Shared ReadOnly ValordelControlProperty As DependencyProperty =
        DependencyProperty.Register("ValordelControl", GetType(String), GetType(PeldenixBusq),
                                    New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf ValordelControl_Cambiado))
    ' True while the setter writes the editor, so its passing values are not sent to a binding.
    Private _escribiendoValor As Boolean

    ''' <summary>A value from a binding (or XAML) goes into the editor as the setter does.</summary>
    Private Shared Sub ValordelControl_Cambiado(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim ctrl = DirectCast(d, PeldenixBusq)
        ' Skips the setter when the editor already holds the new value. That is the case when the
        ' change came from SincronizarValor, so no loop forms. For example, the editor holds "A1":
        ' a binding pushing "A1" does nothing, while "B2" rewrites the editor.
        If Not Object.Equals(CType(ctrl.Texto.EditValue, String), e.NewValue) Then ctrl.ValordelControl = CStr(e.NewValue)
    End Sub

    Private Sub SincronizarValor()
        ' SetCurrentValue updates the property without replacing a binding on it. During the
        ' setter's own writes the guard holds the push back, so only the final value reaches the
        ' binding.
        If Not _escribiendoValor Then SetCurrentValue(ValordelControlProperty, CType(Texto.EditValue, String))
    End Sub

    <Category("PeldenixPropiedades")>
    <Description("Establece y Devuelve el Valor del Texto Digitado")>
    Public Property ValordelControl() As String
        Get
            ' From another thread, the getter reruns itself on the UI thread through
            ' Dispatcher.Invoke, because the editor can only be read there.
            If Not CheckAccess() Then Return Dispatcher.Invoke(Function() ValordelControl)
            _ValordelControl = CType(Texto.EditValue, String)
            Return _ValordelControl
        End Get
        Set(ByVal value As String)
            ' The previous flag is saved and restored rather than set to False, so a nested setter
            ' call does not end the outer call's guard. The emptying of Texto.Text and the new
            ' EditValue happen under the guard; SincronizarValor then sends the final value once.
            Dim escribiendo = _escribiendoValor
            _escribiendoValor = True
            Try
                Texto.Text = ""
                _ValordelControl = value

                Texto.EditValue = _ValordelControl
            Finally
                _escribiendoValor = escribiendo
            End Try
            SincronizarValor()
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Devuelve la Descipción de la Busqueda")>
    Public ReadOnly Property DescripciondelControl() As String
        Get
            Return Descripcion.Text
        End Get
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Ancho Maximo Texto a Ingresar")>
    Public Property MaximoAncho() As Integer
        Get
            Return _MaximoAncho
        End Get
        Set(ByVal value As Integer)
            _MaximoAncho = value
            Texto.MaxLength = _MaximoAncho
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    <Description("Color del fondo del TextEdit")>
    Public Property ColorFondo() As Brush
        Get
            Return _ColordeFondo
        End Get
        Set(ByVal value As Brush)
            _ColordeFondo = value
            ' The focus handlers set their own backgrounds, so this brush lasts only until the
            ' editor next gains or loses focus.
            Texto.Background = _ColordeFondo
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property AnchoTxt() As GridLength
        Get
            Return GrpTexto.Width
        End Get
        Set(ByVal value As GridLength)
            GrpTexto.Width = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property AnchoLabel() As GridLength
        Get
            Return GrpLabel.Width
        End Get
        Set(ByVal value As GridLength)
            GrpLabel.Width = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property TextoLabel() As String
        Get
            _TextoLabel = Titulo.Text
            Return _TextoLabel
        End Get
        Set(ByVal value As String)
            _TextoLabel = value
            Titulo.Text = _TextoLabel

        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property AutoCargarDatos() As Boolean
        Get
            Return _AutoCargarDatos
        End Get
        Set(ByVal value As Boolean)
            _AutoCargarDatos = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property ValorPredeterminado() As String
        Get
            Return _ValorPredeterminado
        End Get
        Set(ByVal value As String)
            ' Written as text on Loaded when not empty, and written again on LostFocus whenever
            ' the code is left empty.
            _ValorPredeterminado = value
        End Set
    End Property

    <Category("PeldenixPropiedades")>
    Public Property ConversionTexto() As CharacterCasing
        Get
            Return _ConversionTexto
        End Get
        Set(ByVal value As CharacterCasing)
            _ConversionTexto = value
            Texto.CharacterCasing = value
        End Set
    End Property

    Private _SeleccionaPrimerItemPorDefecto As Boolean = False
    <Category("PeldenixPropiedades")>
    Public Property SeleccionaPrimerItemPorDefecto() As Boolean
        Get
            Return _SeleccionaPrimerItemPorDefecto
        End Get
        Set(ByVal value As Boolean)
            ' Read on LostFocus: an empty code then takes the PropiedadValor of the first row.
            _SeleccionaPrimerItemPorDefecto = value
        End Set
    End Property

    Public Event MyKeyDownEvent(sender As Object, e As KeyEventArgs)

    Public Event EntraControl(sender As Object, e As System.EventArgs)

    Public Event SaleControl(sender As Object, e As System.EventArgs)

    ''' <summary>
    ''' Raised from Texto's PreviewKeyDown before the control's own key handling. A subscriber that
    ''' sets Handled stops F5, Enter, Escape and the key filtering.
    ''' </summary>
    Public Event PresionaTecla(sender As Object, e As KeyEventArgs)

    Public Event MouseEntraControl(sender As Object, e As MouseEventArgs)

    Public Event MouseSaleControl(sender As Object, e As MouseEventArgs)

    ''' <summary>
    ''' Subscribers may set Cancel to stop the window. Cancel starts as True for read-only controls
    ''' or when Buscar is False, and subscribers may change it.
    ''' </summary>
    Public Event AbriendoBusqueda(sender As Object, e As CancelEventArgs)

    ''' <summary>
    ''' Raised with the same arguments after the window closes, whether or not a value was chosen.
    ''' It is not raised when there is no list or when the search fails.
    ''' </summary>
    Public Event CerrandoBusqueda(sender As Object, e As CancelEventArgs)

    ''' <summary>
    ''' Raised after every editor value change, once the code has been matched again and the
    ''' description updated.
    ''' </summary>
    Public Event CambioValor(sender As Object, e As EditValueChangedEventArgs)

    Public Sub ErrorControl(texto As String)
        ' The tooltip is set before TieneErrorControl, because that setter clears Me.ToolTip in
        ' its non-error branch (also when an F5 search is running).
        Me.ToolTip = texto
        Me.TieneErrorControl = True

    End Sub

    Public Sub SeleccionarTodoTexto()
        Texto.SelectAll()
    End Sub

    Public Sub ValidarPeldenixTxt()

    End Sub

    Public Sub RefrescarDatos()
        ProcesCargarDatos()
    End Sub

    Public Sub New()

        InitializeComponent()
        ' Applied after InitializeComponent, so the XAML content exists. The default height is 26
        ' until AltodelControl is set.
        Me.Height = _AltodelControl
    End Sub

    Private Sub ValidarMostrarAuxiliar()
        If Not String.IsNullOrWhiteSpace(_PropiedadAuxiliar) Then
            colTextoAux.Width = New System.Windows.GridLength(30, GridUnitType.Pixel)
        Else
            colTextoAux.Width = New System.Windows.GridLength(0, GridUnitType.Pixel)
        End If
    End Sub

    Private Sub ProcesCargarDatos()
        Dim consulta As String = _ConsultaSQL

    End Sub

    ''' <summary>
    ''' Holds a Boolean set by GotFocus and LostFocus. EstaEnfocado returns it through an implicit
    ''' conversion.
    ''' </summary>
    Private _estaEnfocado As Object = False

    Private tooltipTimer As DispatcherTimer

    Private numeroAleatorio As New Random
    Private Sub AbrirBusqueda()
        Dim eventArgs As New CancelEventArgs
        eventArgs.Cancel = False

        ' Read-only controls start with Cancel already True. AbriendoBusqueda subscribers see that
        ' and may still change it.
        ' Controls with Buscar False start with Cancel True as well.
        If _SoloLectura Then eventArgs.Cancel = True
        If Not Buscar Then eventArgs.Cancel = True

        RaiseEvent AbriendoBusqueda(Me, eventArgs)
        If Not eventArgs.Cancel Then

            Try
                Dim valorActual As String
                If Not IsNothing(ValordelControl) Then
                    valorActual = Me.ValordelControl
                End If

                ' With no rows, a message is shown and the method returns before CerrandoBusqueda
                ' is raised.
                If IsNothing(_ListaDatos) Then
                    PeldenixMensaje.Mostrar("No Existen Registros para Mostrar", "Sin Registros", MessageBoxButton.OK, MessageBoxImage.Information)
                    Exit Sub
                End If
                If _PresionoF5 Then
                    RefrescarDatos()
                End If

                Dim TituloVentana As String = "Busqueda"
                ' For example, TextoLabel "Cliente:" gives the title "Busqueda (Cliente)". Trim
                ' removes colons at both ends of the label.
                If Not String.IsNullOrWhiteSpace(_TextoLabel) Then
                    TituloVentana += " (" & _TextoLabel.Trim(":"c) & ")"
                End If

                Dim busqObject As New PeldenixBusqueda
                busqObject.Columnas = _ColumnasBusqueda
                busqObject.Datos = _ListaDatos
                ' The window gets the current code as its Filtro, so it opens narrowed to what is
                ' typed.
                busqObject.Filtro = ValordelControl
                busqObject.ColumnaValor = _PropiedadValor
                busqObject.BusquedaSobreValores = _BusquedaSobreValores
                busqObject.ModoBusqueda = _ModoBusqueda

                ' A Nothing result leaves the current code and description as they were.
                Dim valor As Object = PeldenixVentana.Mostrar(busqObject, TituloVentana, Me, 0, 0, False, False, 0, SizeToContent.Manual, 60, 0, 0)
                'Establecemos La descripcion
                If Not IsNothing(valor) Then
                    ' Assigning the code triggers EditValueChanged, which matches by code alone.
                    ' The auxiliary step below then picks the row whose code and auxiliary both
                    ' match. For example, two rows share code "10" with auxiliaries "A" and "B",
                    ' and the one chosen in the window wins.
                    ValordelControl = valor

                    'validar si existe campo auxiliar
                    If Not String.IsNullOrWhiteSpace(_PropiedadAuxiliar) Then
                        Dim aux As Object = busqObject.ItemSeleccionado
                        Dim auxValor As Object = aux.GetType().GetProperty(_PropiedadAuxiliar).GetValue(aux)

                        SetValorConAuxiliar(valor, auxValor)
                    End If

                End If
                RaiseEvent CerrandoBusqueda(Me, eventArgs)

            Catch ex As Exception
                PeldenixMensaje.Mostrar("ERROR: AbrirBusqueda, " & ex.Message)

            End Try
        End If
    End Sub

    Private Sub PeldenixBusq_Load(sender As Object, e As System.EventArgs) Handles MyBase.Loaded
        ' The error flag is reset without the TieneErrorControl setter, so the border is left
        ' alone. A default of Nothing or "" is not written.
        _TieneError = False

        If Not IsNothing(_ValorPredeterminado) Then
            If _ValorPredeterminado <> "" Then
                TextodelControl = _ValorPredeterminado
            End If
        End If
        If EnfocarOnLoad Then Enfocar()

    End Sub

    Public Sub Enfocar()
        Helpers.EnfocarControlAsync(Texto)
    End Sub
    Public Function EstaEnfocado() As Boolean
        Return _estaEnfocado
    End Function

    Private Sub Control_MouseEnter(sender As Object, e As MouseEventArgs) Handles Texto.MouseEnter
        ' The timer is created once and its Tick handler is added once. Each entry restarts the
        ' 500 ms delay and stores the sender in Tag, so the flyout can be anchored to it.
        If RegistroWindows.Inicio.MostrarAyudas Then

            If tooltipTimer Is Nothing Then
                tooltipTimer = New DispatcherTimer With {
                    .Interval = TimeSpan.FromMilliseconds(500)
                }
                AddHandler tooltipTimer.Tick, AddressOf MostrarTooltip
            End If

            ' Guarda el control asociado para mostrar luego
            tooltipTimer.Tag = sender
            tooltipTimer.Start()
        End If

    End Sub

    Private Sub Control_MouseLeave(sender As Object, e As MouseEventArgs) Handles Texto.MouseLeave
        ' Si el mouse sale antes del delay, cancela
        If tooltipTimer IsNot Nothing Then tooltipTimer.Stop()
        TooltipGeneral.IsOpen = False
    End Sub

    Private Sub MostrarTooltip(sender As Object, e As EventArgs)
        ' Stopped on the first tick, so the flyout opens once per hover.
        tooltipTimer.Stop()

        Dim ctrl = tooltipTimer.Tag

        If _MensajedeAyuda IsNot Nothing Then

            Dim mensajeRaw As String = _MensajedeAyuda.ToString().Trim()

            ' A message that is blank after trimming opens no flyout.
            If Not String.IsNullOrEmpty(mensajeRaw) Then
                AyudaTooltip.Pintar(TextoTooltip, mensajeRaw)
                TooltipGeneral.Settings = New DevExpress.Xpf.Editors.Flyout.FlyoutSettings() With {
                    .ShowIndicator = True,
                        .Placement = DevExpress.Xpf.Editors.Flyout.FlyoutPlacement.Bottom
                    }
                TooltipGeneral.VerticalOffset = 1
                TooltipGeneral.HorizontalOffset = 4
                TooltipGeneral.PlacementTarget = ctrl

                TooltipGeneral.IsOpen = True

                ' Evitar que el ToolTip nativo de WPF aparezca también
                If TypeOf ctrl Is Control Then
                    DirectCast(ctrl, Control).ToolTip = Nothing
                End If
            End If
        End If
    End Sub

    Public tickEntraControl As Date
    Private Sub PeldenixTxt_EntraControl(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texto.GotFocus
        ' Stored so LostFocus can skip SaleControl when focus leaves within 10 ms of arriving.
        tickEntraControl = DateTime.Now
        RaiseEvent EntraControl(Me, e)
    End Sub

    Private Sub PeldenixTxt_PresionaTecla(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texto.KeyDown

        RaiseEvent PresionaTecla(Me, e)
    End Sub

    Private Sub Boton_Click(sender As Object, e As EventArgs) Handles Boton.Click
        ' The editor takes focus first, so its GotFocus work (styling, loading, help text) runs
        ' before the window opens.
        Texto.Focus()

        AbrirBusqueda()
    End Sub

    Public Sub AbrirBusquedaBoton()
        Boton_Click(Nothing, Nothing)
    End Sub

    Private Sub Texto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texto.GotFocus
        _estaEnfocado = True
        ' With On Error Resume Next, a failing step, such as a missing brush resource, is skipped
        ' and the rest of the handler still runs.
        On Error Resume Next
        ' When focus arrives while an F5 search runs, the flag is cleared here and all styling and
        ' loading is skipped for this entry.
        If _PresionoF5 Then
            _PresionoF5 = False
            Exit Sub
        End If
        pnlObligatorio.Visibility = Windows.Visibility.Collapsed
        SeleccionarTodoTexto()
        If _SoloLectura Then
            Texto.Background = New SolidColorBrush(Parametros.ColorControlSoloLectura)
        Else
            Texto.Background = New SolidColorBrush(Parametros.ColorControlEnfocado)
        End If

        Titulo.FontWeight = FontWeights.Bold
        Texto.FontWeight = FontWeights.Bold
        Texto.BorderBrush = TryCast(FindResource("MaterialDesign.Brush.Primary"), Brush)
        Boton.BorderBrush = TryCast(FindResource("MaterialDesign.Brush.Primary"), Brush)
        Texto.BorderThickness = New System.Windows.Thickness(2)


        If Not _DatosCargados Then
            ProcesCargarDatos()
        End If
        SiObligatoriohayUnSoloRegistro()


        ' Clears the error flag directly, so the primary-colour border set above is not replaced
        ' by the setter's styling.
        _TieneError = False

        'Barra de Estado con Ayuda
        Parametros.EstablecerTextoBarraEstado(_MensajedeAyuda)
        SeleccionarTodoTexto()
    End Sub

    Private Sub Texto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texto.LostFocus
        _estaEnfocado = False

        If tooltipTimer IsNot Nothing Then tooltipTimer.Stop()

        If TooltipGeneral.IsOpen Then
            TooltipGeneral.IsOpen = False
        End If

        ' While an F5 search runs, only the tooltip is closed. This keeps the code from being
        ' validated, defaulted or cleared as focus moves to the search window.
        If _PresionoF5 Then
            Exit Sub
        End If

        If _SoloLectura Then
            Texto.Background = New SolidColorBrush(Parametros.ColorControlSoloLectura)
        ElseIf _TieneError Then
            Texto.Background = Brushes.Red
        Else
            Texto.Background = Brushes.White
        End If

        Titulo.FontWeight = FontWeights.Normal
        Texto.FontWeight = FontWeights.Normal
        Texto.BorderBrush = Brushes.Gray
        Boton.BorderBrush = Brushes.Gray
        Texto.BorderThickness = New System.Windows.Thickness(1)

        SiObligatoriohayUnSoloRegistro()
        RevisarInvalido()

        ' In VB, Nothing = "" is True, so a ValorPredeterminado of Nothing skips this. For
        ' example, a default of "01" with the field left empty gives "01".
        If Not _ValorPredeterminado = "" Then
            If ValordelControl = "" Then
                ValordelControl = _ValorPredeterminado
            End If
        End If

        ' _DatoInvalido comes from the last SeleccionarItemPorValor. For example, a typed "XYZ"
        ' that matched no row is cleared here unless PermitirValoresInvalidos is set.
        If _DatoInvalido Then
            If Not _PermitirValoresInvalidos Then
                ValordelControl = ""
            End If
        End If
        Parametros.EstablecerTextoBarraEstado("") 'Limpio la barra de estado


        ' Seleccionar El primer elemento
        If SeleccionaPrimerItemPorDefecto Then
            If String.IsNullOrWhiteSpace(ValordelControl) Then
                ' ListaDatos is an Object, so Count and the indexer are resolved at run time. For
                ' example, with rows whose PropiedadValor reads "A" then "B", an empty field gets
                ' "A".
                If Not (ListaDatos Is Nothing OrElse ListaDatos.Count <= 0) Then

                    Dim aux As Object = ListaDatos(0)
                    Dim auxValor As Object = aux.GetType().GetProperty(PropiedadValor).GetValue(aux)

                    ValordelControl = auxValor
                    SeleccionarItemPorValor(ValordelControl)
                End If
            End If
        End If
        ' SaleControl is raised only when at least 10 ms have passed since focus arrived, so a
        ' focus that only passes through does not report leaving.
        If (DateTime.Now - tickEntraControl).TotalMilliseconds > 10 Then
            RaiseEvent SaleControl(Me, e)

        End If

    End Sub

    Private Sub RevisarInvalido()
        ' Does nothing until _DatosCargados is True.
        If _DatosCargados Then

            _TieneError = False
            ' A code that matched no row is cleared and its description blanked. Otherwise the
            ' error styling is reset through the setter.
            If _DatoInvalido Then
                ValordelControl = Nothing
                Descripcion.Text = Nothing
            Else
                TieneErrorControl = False
            End If

            If ValordelControl = "" And IsNothing(_ItemSeleccionado) Then
                _EstaVacio = True
            Else
                _EstaVacio = False
            End If

            If ValordelControl = "" Then
                _EstaVacio = True
            Else
                _EstaVacio = False
            End If

            ' The later test decides _EstaVacio: the field is empty when ValordelControl = ""
            ' (Nothing counts too). A required empty field gets the red border.
            If _EsObligatorio And _EstaVacio Then
                TieneErrorControl = True
            Else
                TieneErrorControl = False
            End If
        End If


    End Sub

    Private Sub Texto_Validate(sender As Object, e As ValidationEventArgs)
        On Error Resume Next
        If _PresionoF5 Then Exit Sub

        ' The range is checked only when at least one bound is nonzero and the minimum does not
        ' exceed the maximum. For example, min 0/max 0 or min 10/max 5 skips the check, while min
        ' 1/max 100 checks it.
        If (Not _ValorMinimo = 0 Or Not _ValorMaximo = 0) And _ValorMinimo <= _ValorMaximo Then
            If (_TipodeDatos = TipodeDato.Cadena Or _TipodeDatos = TipodeDato.CadenaMayuscula) Then
                Exit Sub 'Solo se validan los Campos Númericos
            End If

            ' Non-numeric text passes. For example, "150" with a range of 1 to 100 sends focus
            ' back to the editor and puts the range message on Texto's tooltip.
            If IsNumeric(ValordelControl) AndAlso (CDbl(ValordelControl) < CDbl(_ValorMinimo) Or CDbl(ValordelControl) > CDbl(_ValorMaximo)) Then
                Texto.Focus()
                Me.Texto.ToolTip = "Debe digitar Valores entre " & Format(_ValorMinimo, "n2") & " Y " & Format(_ValorMaximo, "n2")
            End If
        End If
    End Sub

    Private Sub Texto_KeyDown(sender As Object, e As KeyEventArgs) Handles Texto.PreviewKeyDown
        RaiseEvent PresionaTecla(Me, e)
        If e.Handled Then Exit Sub


        Select Case e.Key

            ' Right opens the search like F5. The flag is set only for the call, so the focus
            ' handlers that fire while the window opens and closes skip their work.
            Case Key.F5, Key.Right
                _PresionoF5 = True
                AbrirBusqueda()
                _PresionoF5 = False
                Exit Sub

            Case Key.Escape
                MoveToPreviusUIElement(e)
                Exit Sub

            Case Key.Enter

                Dim PermitirSalir As Boolean = True
                If _EsObligatorio Then
                    ' On a required field, Enter with an empty or unmatched code opens the search
                    ' instead of moving on.
                    If (IsNothing(ValordelControl)) Or String.IsNullOrWhiteSpace(ValordelControl) Or _DatoInvalido Then
                        PermitirSalir = False
                        AbrirBusqueda()
                    End If
                End If

                If PermitirSalir Then
                    MoveToNextUIElement(e)
                End If

                Exit Sub


        End Select

        Dim buscarporTextodelControl As Boolean = False

        ' For numeric types only top-row digits, keypad digits and Backspace get through. Every
        ' other key not handled above, Tab, Delete and the Left/Up/Down arrows included, is marked
        ' Handled and does not reach the editor.
        If _TipodeDatos = TipodeDato.Numeros Or _TipodeDatos = TipodeDato.NumerosConFormato Or
            _TipodeDatos = TipodeDato.NumerosCon_2_Decimales Or _TipodeDatos = TipodeDato.NumerosCon_4_Decimales Then
            '{10,9,8,7,6,5,4,3,2,1,0,BackSpace}
            If (e.Key >= Key.D0 And e.Key <= Key.D9) Or (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or (e.Key = Key.Back) Then
                buscarporTextodelControl = True
            End If
        Else
            buscarporTextodelControl = True
        End If

        If buscarporTextodelControl Then
            Try
                ' This runs in PreviewKeyDown, before the key changes the text, so it matches the
                ' code as it was before the keystroke; EditValueChanged matches again once the
                ' text has changed.
                SeleccionarItemPorValor(ValordelControl)
            Catch ex As Exception

            End Try
        Else
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Retorna el Valor Mostrar para un valor determinado
    ''' </summary>
    ''' <param name="valor">Valor a consultar</param>
    ''' <returns>Retorna la propiedad a Mostral del Item o Nothing si no existe el Item</returns>
    ''' <remarks></remarks>
    Public Function GetMostrarPorValor(valor As String) As String
        '' Usar reflexion para obtenerla de la lista de Datos
        Dim lista As IList = _ListaDatos

        For Each item As Object In lista
            Dim tipo As Type = item.GetType
            If tipo.GetProperty(Me.PropiedadValor).GetValue(item) = valor Then
                Return tipo.GetProperty(Me.PropiedadMostrar).GetValue(item).ToString
            End If
        Next

        Return Nothing
    End Function

    Public Sub SetValorConAuxiliar(valor As String, aux As String)
        ' The code is set first, which matches by code alone through EditValueChanged. The call
        ' below then narrows the match to the row with the given auxiliary too.
        ValordelControl = valor
        SeleccionarItemPorValor(valor, aux)
    End Sub

    Public Function SeleccionarItemPorValor(valor As String, Optional aux As String = Nothing) As Boolean

        If Not IsNothing(_ListaDatos) Then
            '' Usar reflexion para obtenerla de la lista de Datos
            Dim lista As IList = _ListaDatos

            ' With a list but a Nothing valor, the loop is skipped and the value is marked invalid
            ' while the description goes blank. With no list, _DatoInvalido keeps its previous
            ' value.
            If Not IsNothing(valor) Then
                For Each item As Object In lista
                    Dim tipo As Type = item.GetType
                    Dim itemValor As Object = tipo.GetProperty(Me.PropiedadValor).GetValue(item)
                    If String.IsNullOrWhiteSpace(aux) Then
                        ' Case-insensitive through ToLower, so "abc" selects a row whose value is
                        ' "ABC". Each row's value must be non-Nothing, since ToString is called on
                        ' it.
                        If itemValor.ToString().ToLower() = valor.ToString().ToLower() Then
                            _ItemSeleccionado = item

                            Dim itemMostrar As Object = tipo.GetProperty(_PropiedadMostrar).GetValue(item)

                            If (String.IsNullOrWhiteSpace(_PropiedadAuxiliar) = False) Then
                                Dim itemAuxiliar As Object = tipo.GetProperty(_PropiedadAuxiliar).GetValue(item)
                                TextoAux.Text = itemAuxiliar
                            End If

                            Descripcion.Text = itemMostrar
                            _DatoInvalido = False
                            Return True
                        End If
                    ElseIf (String.IsNullOrWhiteSpace(_PropiedadAuxiliar) = False) Then
                        Dim itemAuxiliar As Object = tipo.GetProperty(_PropiedadAuxiliar).GetValue(item)

                        If itemValor.ToString().ToLower() = valor.ToString.ToLower And itemAuxiliar.ToString().ToLower() = aux.ToString.ToLower Then
                            _ItemSeleccionado = item

                            Dim itemMostrar As Object = tipo.GetProperty(_PropiedadMostrar).GetValue(item)

                            TextoAux.Text = itemAuxiliar
                            Descripcion.Text = itemMostrar
                            _DatoInvalido = False
                            Return True
                        End If
                    End If
                Next
            End If
            _DatoInvalido = True
        End If

        If String.IsNullOrWhiteSpace(valor) Then
            Descripcion.Text = ""
        Else
            ' A nonzero TipoBusqueda appends its enum name. For example, a missing code gives "No
            ' Encontrado (Name)" when TipoBusqueda is a member called Name.
            Descripcion.Text = "No Encontrado" & IIf(Me.TipoBusqueda <> 0, " (" & Me.TipoBusqueda.ToString & ")", "")
        End If

        _ItemSeleccionado = Nothing
        Return False

    End Function

    Private Sub Texto_EditValueChanged(sender As Object, e As EditValueChangedEventArgs) Handles Texto.EditValueChanged
        ' The new value goes to the binding first. The description is then cleared and rebuilt by
        ' the match, so an unmatched code is never left showing an old description.
        SincronizarValor()

        Dim v As Boolean
        v = True

        _TieneError = False
        Descripcion.Text = ""

        ' Matching errors, such as a wrong property name, are swallowed, which leaves the
        ' description blank and CambioValor still raised.
        Try
            If Not _DatosCargados Then
                ProcesCargarDatos()
            End If

            SeleccionarItemPorValor(ValordelControl)

        Catch ex As Exception

        End Try

        If Not _PermitirValoresInvalidos Then
            If Not v Then
                ValordelControl = ""
                _TieneError = True
            End If
        End If
        RaiseEvent CambioValor(Me, e)
    End Sub

    Private Function SiObligatoriohayUnSoloRegistro() As Boolean
        On Error GoTo fin
        ' Any error reading the flag jumps to fin and returns False.
        Return _HayUnsoloRegistro
fin:
        Return False
    End Function

    Public Sub ValidarControl()
        ' Matches the current code again without catching errors, unlike the key and edit
        ' handlers, so a wrong property name reaches the caller.
        SeleccionarItemPorValor(ValordelControl)

    End Sub

    Public Sub MoveToNextUIElement(e As KeyEventArgs)
        ' Only the exact types PeldenixBusq and PeldenixTexto get their own focus call, and those
        ' branches leave the key unhandled. Subclasses fall through to the generic Focus branch.
        If Not IsNothing(ControlDestinoFoco) Then

            If ControlDestinoFoco.GetType Is GetType(PeldenixBusq) Then
                Dim txBusq As PeldenixBusq = ControlDestinoFoco
                txBusq.Texto.Focus()
            ElseIf ControlDestinoFoco.GetType Is GetType(PeldenixTexto) Then
                Dim txText As PeldenixTexto = ControlDestinoFoco
                txText.Enfocar()
            Else


                e.Handled = True
                ControlDestinoFoco.Focus()
            End If
        Else
            ' Creating a FocusNavigationDirection object and setting it to a 
            ' local field that contains the direction selected.
            Dim focusDirection = FocusNavigationDirection.Next
            ' MoveFocus takes a TraveralReqest as its argument.
            Dim request = New TraversalRequest(focusDirection)

            ' Gets the element with keyboard focus.
            Dim elementWithFocus = TryCast(Keyboard.FocusedElement, UIElement)

            ' Change keyboard focus.
            If (elementWithFocus IsNot Nothing) Then


                ' Handled is set only when focus actually moved, so an Enter that cannot move
                ' focus still reaches other handlers.
                If elementWithFocus.MoveFocus(request) Then
                    e.Handled = True
                End If
            End If
        End If

    End Sub

    Public Sub MoveToPreviusUIElement(e As KeyEventArgs)
        ' Creating a FocusNavigationDirection object and setting it to a 
        ' local field that contains the direction selected.
        Dim focusDirection = FocusNavigationDirection.Previous
        ' MoveFocus takes a TraveralReqest as its argument.
        Dim request = New TraversalRequest(focusDirection)

        ' Gets the element with keyboard focus.
        Dim elementWithFocus = TryCast(Keyboard.FocusedElement, UIElement)

        ' Change keyboard focus.
        If (elementWithFocus IsNot Nothing) Then


            If elementWithFocus.MoveFocus(request) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub UserControl_IsEnabledChanged(sender As Object, e As System.Windows.DependencyPropertyChangedEventArgs)


    End Sub

    Private Sub Texto_PreviewTextInput(sender As Object, e As TextCompositionEventArgs)
        If _SoloIngresaNumeros Then
            Dim reg As New System.Text.RegularExpressions.Regex("^[.][0-9]+$|^[0-9]*[.]{0,1}[0-9]*$")
            ' The test text is the current text with the input inserted at the caret; any selected
            ' text is not removed first. "12.5", ".5", "12." and "" pass; "1.2.3", "-1" and "1,5"
            ' are refused.
            e.Handled = Not reg.IsMatch(TryCast(sender, TextEdit).Text.Insert(TryCast(sender, TextEdit).SelectionStart, e.Text))
        End If
    End Sub

    Private Sub Texto_Spin(sender As Object, e As SpinEventArgs)
        ' Marks every spin as handled, so spin gestures on the editor never change the code.
        e.Handled = True
    End Sub

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Reapplies the auxiliary column width on load, for a PropiedadAuxiliar that was set
        ' before the layout existed.
        ValidarMostrarAuxiliar()
    End Sub
End Class

''' <summary>
''' Connection a PeldenixBusq can be given through its Conexion property; the lookup itself reads
''' its rows from ListaDatos, so no member of the connection is used.
''' </summary>
Public Class ConexionPELDENIX
End Class
