' Shows rich text either in an embedded rich editor (inline mode) or as a plain-text preview in
' txtPlano with an edit button that opens a modal editor (modal mode). ValordelControl is the
' shared value. In inline mode its getter reads back from the editor. In modal mode it returns the
' stored field, which a modal result replaces. RefrescarVista switches the grids and then pushes
' the label and the preview to txtPlano; it runs on load and whenever the mode or read-only flag
' changes. Each helper returns early while the named elements are still Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class PeldenixRichTextBox
    Private _ValordelControl As Object
    Private _EdicionEnModal As Boolean = False
    Private _SoloLectura As Boolean = False
    Private _TituloModal As String = "Detalle"
    Private _TextoLabel As String = ""
    Private _AnchoLabel As Double = 0
    Private _TieneErrorControl As Boolean = False

    Private Sub UserControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
        RefrescarVista()
    End Sub

    <System.ComponentModel.Category("PeldenixPropiedades")>
    <System.ComponentModel.Description("Establece y Devuelve el Valor del RichEditControl Digitado (RTF)")>
    Public Property ValordelControl() As Object
        Get
            ' In modal mode the inline editor is not kept in sync, so the stored field is the
            ' value; Nothing reads as "".
            If _EdicionEnModal Then
                Return If(_ValordelControl, "")
            End If
            ' Whitespace-only content yields "" rather than the RTF of an empty document, so a
            ' blank editor reads as empty.
            If Not String.IsNullOrWhiteSpace(RichEditControl1.Document.Text) Then
                _ValordelControl = RichEditControl1.Document.RtfText
            Else
                _ValordelControl = ""
            End If
            Return _ValordelControl
        End Get
        Set(ByVal value As Object)
            _ValordelControl = value
            ' In modal mode only the field and preview change. A load failure is swallowed, which
            ' leaves the field set but the editor unchanged.
            If Not _EdicionEnModal Then
                Try
                    Dim texto As String = If(_ValordelControl, "").ToString()
                    ' For example, "{\rtf1..." is loaded as RTF, while "hola" is loaded as plain
                    ' text.
                    If EsRtf(texto) Then
                        RichEditControl1.Document.RtfText = texto
                    Else
                        RichEditControl1.Document.Text = texto
                    End If
                    RichEditControl1.Refresh()
                Catch ex As Exception
                End Try
            End If
            ' The preview is built from the value as assigned, not from what the editor reads
            ' back.
            ActualizarPreview()
        End Set
    End Property

    <System.ComponentModel.Category("PeldenixPropiedades")>
    <System.ComponentModel.Description("Edita el texto enriquecido en una modal y muestra el texto plano en línea")>
    Public Property EdicionEnModal() As Boolean
        Get
            Return _EdicionEnModal
        End Get
        Set(ByVal value As Boolean)
            _EdicionEnModal = value
            RefrescarVista()
        End Set
    End Property

    <System.ComponentModel.Category("PeldenixPropiedades")>
    <System.ComponentModel.Description("Título de la ventana modal de edición")>
    Public Property TituloModal() As String
        Get
            Return _TituloModal
        End Get
        Set(ByVal value As String)
            _TituloModal = value
        End Set
    End Property

    <System.ComponentModel.Category("PeldenixPropiedades")>
    <System.ComponentModel.Description("Etiqueta que se muestra a la izquierda en la vista compacta")>
    Public Property TextoLabel() As String
        Get
            Return _TextoLabel
        End Get
        Set(ByVal value As String)
            _TextoLabel = If(value, "")
            AplicarLabel()
        End Set
    End Property

    <System.ComponentModel.Category("PeldenixPropiedades")>
    <System.ComponentModel.Description("Ancho de la etiqueta en la vista compacta (0 = sin etiqueta)")>
    Public Property AnchoLabel() As Double
        Get
            Return _AnchoLabel
        End Get
        Set(ByVal value As Double)
            _AnchoLabel = value
            AplicarLabel()
        End Set
    End Property

    <System.ComponentModel.Category("PeldenixPropiedades")>
    <System.ComponentModel.Description("Deshabilita la edición; solo muestra el contenido")>
    Public Property SoloLectura() As Boolean
        Get
            Return _SoloLectura
        End Get
        Set(ByVal value As Boolean)
            _SoloLectura = value
            Try
                ' The editor itself becomes read-only, and in modal mode RefrescarVista hides the
                ' edit button.
                RichEditControl1.ReadOnly = value
            Catch ex As Exception
            End Try
            RefrescarVista()
        End Set
    End Property

    Public Property TieneErrorControl() As Boolean
        Get
            Return _TieneErrorControl
        End Get
        Set(value As Boolean)
            _TieneErrorControl = value
            ' Forwards the flag so the visible plain-text box can show the error state.
            If txtPlano IsNot Nothing Then txtPlano.TieneErrorControl = value
        End Set
    End Property

    Private Sub RefrescarVista()
        ' Guards against calls made before the XAML elements exist, for example from setters run
        ' during initialization.
        If gridInline Is Nothing OrElse gridCompacto Is Nothing Then Return
        If _EdicionEnModal Then
            gridInline.Visibility = Windows.Visibility.Collapsed
            gridCompacto.Visibility = Windows.Visibility.Visible
            ' In modal mode the edit button is the only way into the editor besides double-click,
            ' so it is hidden when read-only.
            btnEditar.Visibility = If(_SoloLectura, Windows.Visibility.Collapsed, Windows.Visibility.Visible)
        Else
            gridInline.Visibility = Windows.Visibility.Visible
            gridCompacto.Visibility = Windows.Visibility.Collapsed
        End If
        AplicarLabel()
        ActualizarPreview()
    End Sub

    Private Sub AplicarLabel()
        If txtPlano Is Nothing Then Return
        txtPlano.Titulo = _TextoLabel
        ' With AnchoLabel 0 the label column has zero width, so no label shows.
        txtPlano.AnchoLabel = New GridLength(_AnchoLabel)
    End Sub

    Private Sub ActualizarPreview()
        If txtPlano Is Nothing Then Return
        ' Converts the stored value, RTF or plain, to plain text through Helpers.RtfATextoPlano
        ' for the compact display.
        txtPlano.ValordelControl = Helpers.RtfATextoPlano(If(_ValordelControl, "").ToString())
    End Sub

    Private Shared Function EsRtf(ByVal valor As Object) As Boolean
        ' TrimStart lets leading whitespace or line breaks precede the RTF header and still count
        ' as RTF.
        Return If(valor, "").ToString().TrimStart().StartsWith("{\rtf")
    End Function

    Private Sub btnEditar_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        AbrirModalEdicion()
    End Sub

    Private Sub txtPlano_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        ' Double-click is ignored when read-only, matching the hidden edit button.
        If _SoloLectura Then Return
        AbrirModalEdicion()
    End Sub

    Private Sub AbrirModalEdicion()
        Try
            Dim editor As New PeldenixRichTextEditor() With {
                .SoloLectura = _SoloLectura,
                .ValordelControl = If(_ValordelControl, "")
            }
            ' A Nothing result leaves the value untouched. Otherwise, unless read-only, the result
            ' goes through the public setter so the preview refreshes, and any error flag is
            ' cleared.
            Dim resultado = PeldenixVentana.Mostrar(editor, _TituloModal, Me, 500, 800, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
            If resultado IsNot Nothing AndAlso Not _SoloLectura Then
                Me.ValordelControl = resultado
                Me.TieneErrorControl = False
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
