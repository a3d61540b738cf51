' Shows a modal message box inside a PeldenixVentana and returns the MessageBoxResult of the
' button the user pressed. Every text overload of Mostrar ends in the four-argument Mostrar, which
' logs the message and then calls internalShow; MostrarGrid goes to internalShowGrid, which shows
' a DataTable in a grid instead of text. Both builders create a new instance, choose which content
' panels, icon and buttons are visible, pick an owner window and pass the instance to
' PeldenixVentana.Mostrar. The button handlers store their result in DialogResultMensaje and close
' through PeldenixVentana.Cerrar, and the shared method reads that field once the window call
' returns.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports MaterialDesignThemes.Wpf
Imports System.Windows.Documents
Imports System.Windows.Media.Effects
Imports System.Windows.Media.Animation
Imports System.Windows.Threading

''' <summary>
''' Message dialog shown inside a PeldenixVentana. The shared Mostrar overloads follow the
''' MessageBox.Show signatures and return the button the user chose.
''' </summary>
Public Class PeldenixMensaje
    ''' <summary>
    ''' Starts as None and is written only by the four button handlers and by Unloaded, so a caller
    ''' sees None only if it reads the field before either has run.
    ''' </summary>
    Public DialogResultMensaje As MessageBoxResult = MessageBoxResult.None
    ''' <summary>
    ''' Each handler stores its result before calling Cerrar, so the field already holds the answer
    ''' when Cerrar receives it and when the builder method reads it afterwards.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResultMensaje = MessageBoxResult.Cancel
        PeldenixVentana.Cerrar(Me.DialogResultMensaje, Me)
    End Sub
    Private Sub btnSi_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResultMensaje = MessageBoxResult.Yes
        PeldenixVentana.Cerrar(Me.DialogResultMensaje, Me)
    End Sub
    Private Sub btnNo_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResultMensaje = MessageBoxResult.No
        PeldenixVentana.Cerrar(Me.DialogResultMensaje, Me)
    End Sub
    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResultMensaje = MessageBoxResult.OK
        PeldenixVentana.Cerrar(Me.DialogResultMensaje, Me)
    End Sub

    ''' <summary>
    ''' Covers the dialog being removed without any button being pressed: the None result becomes
    ''' Cancel. A result already set by a button is kept.
    ''' </summary>
    Private Sub PeldenixMensaje_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        If Me.DialogResultMensaje = MessageBoxResult.None Then
            Me.DialogResultMensaje = MessageBoxResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Passes Nothing as the caption, so the logged text starts with ": " because VB concatenation
    ''' treats Nothing as an empty string.
    ''' </summary>
    Public Shared Function Mostrar(messageBoxText As String) As MessageBoxResult
        Return PeldenixMensaje.Mostrar(messageBoxText, Nothing, MessageBoxButton.OK, MessageBoxImage.None)
    End Function

    Public Shared Function Mostrar(messageBoxText As String, caption As String) As MessageBoxResult
        Return PeldenixMensaje.Mostrar(messageBoxText, caption, MessageBoxButton.OK, MessageBoxImage.None)
    End Function

    Public Shared Function Mostrar(messageBoxText As String, caption As String, button As MessageBoxButton) As MessageBoxResult
        Return PeldenixMensaje.Mostrar(messageBoxText, caption, button, MessageBoxImage.None)
    End Function

    ''' <summary>
    ''' An icon without a button shows OK alone.
    ''' </summary>
    Public Shared Function Mostrar(messageBoxText As String, caption As String, icon As MessageBoxImage) As MessageBoxResult
        Return PeldenixMensaje.Mostrar(messageBoxText, caption, MessageBoxButton.OK, icon)
    End Function

    ''' <summary>
    ''' The PeldenixMostrarMensajeBoton value is converted numerically to MessageBoxImage. A member
    ''' whose number matches no case in the icon Select leaves the icon as the markup defines it.
    ''' </summary>
    Public Shared Function Mostrar(messageBoxText As String, caption As String, icon As PeldenixMostrarMensajeBoton) As MessageBoxResult
        Return PeldenixMensaje.Mostrar(messageBoxText, caption, MessageBoxButton.OK, CType(icon, MessageBoxImage))
    End Function

    ''' <summary>
    ''' Logging comes before the dialog is built, so the message is recorded even if the user never
    ''' answers.
    ''' </summary>
    Public Shared Function Mostrar(messageBoxText As String, caption As String, button As MessageBoxButton, icon As MessageBoxImage) As MessageBoxResult
        RegistrarLogMensaje(messageBoxText, caption, icon)
        Return internalShow(messageBoxText, caption, button, icon)
    End Function

    ''' <summary>
    ''' Only three levels are logged. Error shares its value with Hand and Stop, Warning with
    ''' Exclamation, and Information with Asterisk, so those aliases log the same way. Question and
    ''' None write nothing. Example: caption "Guardar" with MessageBoxImage.Hand logs Error
    ''' "Guardar: &lt;text&gt;".
    ''' </summary>
    Private Shared Sub RegistrarLogMensaje(mensaje As String, caption As String, icon As MessageBoxImage)
        If VelraRo.AppLogger.IsEnabled() Then
            Dim PeldenixMensaje = caption & ": " & mensaje
            Select Case icon
                Case MessageBoxImage.Exclamation
                    VelraRo.AppLogger.Warn(PeldenixMensaje)
                Case MessageBoxImage.Error
                    VelraRo.AppLogger.Error(PeldenixMensaje)
                Case MessageBoxImage.Information
                    VelraRo.AppLogger.Info(PeldenixMensaje)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' A porcentaje of 0, the default, becomes 80 inside internalShowGrid.
    ''' </summary>
    Public Shared Function MostrarGrid(Tb As DataTable, caption As String, button As MessageBoxButton, icon As MessageBoxImage, Optional porcentaje As Integer = 0) As MessageBoxResult
        Return internalShowGrid(Tb, caption, button, icon, porcentaje)
    End Function

    Protected Shared Function internalShowGrid(Tb As DataTable, caption As String, button As MessageBoxButton, icon As MessageBoxImage, Optional porcentaje As Integer = 0) As MessageBoxResult
        Dim PeldenixMsg As New PeldenixMensaje
        Dim existeRegistro As Boolean
        Dim ventanap As Object = Nothing

        ' With no rows the grid stays hidden and a fixed text is shown at size 80. The method
        ' returns OK whatever buttons were requested. At this point ventanap is still Nothing,
        ' because the owner lookup comes later.
        existeRegistro = Tb.Rows.Count > 0

        ' Both text panels are collapsed first, so only the grid or the label ends up visible.
        PeldenixMsg.lbMensaje.Visibility = Visibility.Collapsed
        PeldenixMsg.pnlMensajeCopiar.Visibility = Visibility.Collapsed

        If existeRegistro = True Then
            PeldenixMsg.Gridmsg.Visibility = Visibility.Visible
            PeldenixMsg.pnlMensajeSimple.Visibility = Visibility.Visible
            PeldenixMsg.Gridmsg.Titulo = caption
            ' AddNew generates grid columns from the DataTable's columns, so the caller's table
            ' shape decides what is displayed.
            PeldenixMsg.Gridmsg.AutoGenerarColumnas = DevExpress.Xpf.Grid.AutoGenerateColumnsMode.AddNew
            PeldenixMsg.Gridmsg.MostrarTotalFilas = True
            PeldenixMsg.Gridmsg.AutoAncho = True
            PeldenixMsg.Gridmsg.Datos = Tb

        Else
            PeldenixMsg.lbMensaje.Visibility = Visibility.Visible
            PeldenixMsg.lbMensaje.Text = "No Existen registro para mostrar"
            PeldenixVentana.Mostrar(PeldenixMsg, caption, ventanap,,,,,,, 80)
            Return MessageBoxResult.OK
        End If

        'Asignación del porcentage 
        If porcentaje = 0 Then porcentaje = 80 'Default es del 80%

        ' The most recently opened PeldenixVentana becomes the owner, or the main screen when none
        ' is open. Any error leaves the owner as Nothing and the dialog still opens.
        Try
            If PeldenixVentana.Ventanas.Count > 0 Then
                ventanap = PeldenixVentana.Ventanas(PeldenixVentana.Ventanas.Count - 1)
            Else
                ventanap = Parametros.PantallaPrincipal
            End If
        Catch
        End Try
        ' Hand, Exclamation and Asterisk also match their aliases Error, Warning and Information.
        ' Any value with no case leaves the icon as the markup defines it.
        Select Case icon
            Case MessageBoxImage.None
                PeldenixMsg.iconMensaje.Visibility = Visibility.Collapsed
            Case MessageBoxImage.Question
                PeldenixMsg.iconMensaje.Kind = PackIconKind.HelpCircle
                PeldenixMsg.iconMensaje.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#2196F3"))
            Case MessageBoxImage.Hand
                PeldenixMsg.iconMensaje.Kind = PackIconKind.CloseCircle
                PeldenixMsg.iconMensaje.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#F44336"))
            Case MessageBoxImage.Exclamation
                PeldenixMsg.iconMensaje.Kind = PackIconKind.Alert
                PeldenixMsg.iconMensaje.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#FF9800"))
            Case MessageBoxImage.Asterisk
                PeldenixMsg.iconMensaje.Kind = PackIconKind.CheckCircle
                PeldenixMsg.iconMensaje.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#4CAF50"))
        End Select
        ' All four buttons are hidden first, and each case shows only its own set. Case Else falls
        ' back to a single OK for button values outside the four handled ones.
        PeldenixMsg.btnSi.Visibility = Visibility.Collapsed
        PeldenixMsg.btnNo.Visibility = Visibility.Collapsed
        PeldenixMsg.btnCancelar.Visibility = Visibility.Collapsed
        PeldenixMsg.btnAceptar.Visibility = Visibility.Collapsed
        Select Case button
            Case MessageBoxButton.OK
                PeldenixMsg.btnAceptar.Visibility = Visibility.Visible
                ' IsDefault lets Enter trigger this button, so the default answer matches what a
                ' standard MessageBox offers first.
                PeldenixMsg.btnAceptar.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnAceptar)
            Case MessageBoxButton.OKCancel
                PeldenixMsg.btnAceptar.Visibility = Visibility.Visible
                PeldenixMsg.btnCancelar.Visibility = Visibility.Visible
                PeldenixMsg.btnAceptar.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnAceptar)
            Case MessageBoxButton.YesNoCancel
                PeldenixMsg.btnSi.Visibility = Visibility.Visible
                PeldenixMsg.btnNo.Visibility = Visibility.Visible
                PeldenixMsg.btnCancelar.Visibility = Visibility.Visible
                PeldenixMsg.btnSi.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnSi)
            Case MessageBoxButton.YesNo
                PeldenixMsg.btnSi.Visibility = Visibility.Visible
                PeldenixMsg.btnNo.Visibility = Visibility.Visible
                PeldenixMsg.btnSi.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnSi)
            Case Else
                PeldenixMsg.btnAceptar.Visibility = Visibility.Visible
                PeldenixMsg.btnAceptar.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnAceptar)
        End Select
        'Asignación del porcentage para personalizar el tamaño de la Ventana
        PeldenixVentana.Mostrar(PeldenixMsg, caption, ventanap,,,,,,, porcentaje)
        ' The result is read right after PeldenixVentana.Mostrar, which relies on that call not
        ' returning until the dialog closes.
        Return PeldenixMsg.DialogResultMensaje
    End Function
    Protected Shared Function internalShow(messageBoxText As String, caption As String, button As MessageBoxButton, icon As MessageBoxImage) As MessageBoxResult
        Dim PeldenixMsg As New PeldenixMensaje
        Dim ventanap As Object = Nothing
        Dim existeMensajelargo As Boolean

        ' The 150-character threshold decides both the display and the window size. A
        ' 151-character text goes to the scrollable rich text box with the copy panel and opens
        ' with 40. A 150-character text uses the plain label and sizes the window to its height. A
        ' Nothing text fails here, on .Length.
        existeMensajelargo = messageBoxText.Length > 150

        ' Both text panels start collapsed, so exactly one of them becomes visible in the branch
        ' below.
        PeldenixMsg.lbMensaje.Visibility = Visibility.Collapsed
        PeldenixMsg.pnlMensajeCopiar.Visibility = Visibility.Collapsed

        If existeMensajelargo = True Then
            PeldenixMsg.pnlMensajeCopiar.Visibility = Visibility.Visible
            ' Setting Text on a range that spans the whole document replaces the document's
            ' content with the message.
            Dim textRange As New TextRange(PeldenixMsg.RchMensaje.Document.ContentStart, PeldenixMsg.RchMensaje.Document.ContentEnd)
            textRange.Text = messageBoxText
        Else
            PeldenixMsg.lbMensaje.Visibility = Visibility.Visible
            PeldenixMsg.lbMensaje.Text = messageBoxText
        End If

        ' The owner is chosen the same way as in internalShowGrid: the most recently opened
        ' PeldenixVentana, or the main screen. Errors are swallowed, so the owner can be Nothing.
        Try
            If PeldenixVentana.Ventanas.Count > 0 Then
                ventanap = PeldenixVentana.Ventanas(PeldenixVentana.Ventanas.Count - 1)
            Else
                ventanap = Parametros.PantallaPrincipal
            End If
        Catch
        End Try
        ' These icon cases are the same as in internalShowGrid, so a change to one should be
        ' mirrored in the other to keep both dialogs consistent.
        Select Case icon
            Case MessageBoxImage.None
                PeldenixMsg.iconMensaje.Visibility = Visibility.Collapsed
            Case MessageBoxImage.Question
                PeldenixMsg.iconMensaje.Kind = PackIconKind.HelpCircle
                PeldenixMsg.iconMensaje.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#2196F3"))
            Case MessageBoxImage.Hand
                PeldenixMsg.iconMensaje.Kind = PackIconKind.CloseCircle
                PeldenixMsg.iconMensaje.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#F44336"))
            Case MessageBoxImage.Exclamation
                PeldenixMsg.iconMensaje.Kind = PackIconKind.Alert
                PeldenixMsg.iconMensaje.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#FF9800"))
            Case MessageBoxImage.Asterisk
                PeldenixMsg.iconMensaje.Kind = PackIconKind.CheckCircle
                PeldenixMsg.iconMensaje.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#4CAF50"))
        End Select
        PeldenixMsg.btnSi.Visibility = Visibility.Collapsed
        PeldenixMsg.btnNo.Visibility = Visibility.Collapsed
        PeldenixMsg.btnCancelar.Visibility = Visibility.Collapsed
        PeldenixMsg.btnAceptar.Visibility = Visibility.Collapsed
        ' These button cases are the same as in internalShowGrid. The visible set here determines
        ' which handlers, and so which results, the caller can receive.
        Select Case button
            Case MessageBoxButton.OK
                PeldenixMsg.btnAceptar.Visibility = Visibility.Visible
                PeldenixMsg.btnAceptar.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnAceptar)
            Case MessageBoxButton.OKCancel
                PeldenixMsg.btnAceptar.Visibility = Visibility.Visible
                PeldenixMsg.btnCancelar.Visibility = Visibility.Visible
                PeldenixMsg.btnAceptar.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnAceptar)
            Case MessageBoxButton.YesNoCancel
                PeldenixMsg.btnSi.Visibility = Visibility.Visible
                PeldenixMsg.btnNo.Visibility = Visibility.Visible
                PeldenixMsg.btnCancelar.Visibility = Visibility.Visible
                PeldenixMsg.btnSi.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnSi)
            Case MessageBoxButton.YesNo
                PeldenixMsg.btnSi.Visibility = Visibility.Visible
                PeldenixMsg.btnNo.Visibility = Visibility.Visible
                PeldenixMsg.btnSi.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnSi)
            Case Else
                PeldenixMsg.btnAceptar.Visibility = Visibility.Visible
                PeldenixMsg.btnAceptar.IsDefault = True
                Helpers.EnfocarControlAsync(PeldenixMsg.btnAceptar)
        End Select
        'Aumenta el tamaño de la ventana Si el Mensaje es muy largo
        If existeMensajelargo = True Then
            ' The 40 goes in the tenth argument, the slot that the grid path fills with
            ' porcentaje. The short-message call below fills the ninth slot with
            ' SizeToContent.Height instead.
            PeldenixVentana.Mostrar(PeldenixMsg, caption, ventanap,,,,,,, 40)
        Else
            PeldenixVentana.Mostrar(PeldenixMsg, caption, ventanap,,,,,, SizeToContent.Height)
        End If

        ' As in the grid path, this value is the handler's result only because
        ' PeldenixVentana.Mostrar does not return until the dialog closes.
        Return PeldenixMsg.DialogResultMensaje
    End Function

    ''' <summary>
    ''' The copy button sits in pnlMensajeCopiar, which is visible only for long messages. The range
    ''' text of a FlowDocument ends with a paragraph break, so Trim removes it along with any
    ''' surrounding whitespace before the text goes to the clipboard.
    ''' </summary>
    Private Sub btnCopiar_Click(sender As Object, e As RoutedEventArgs)
        Dim textRange As New TextRange(Me.RchMensaje.Document.ContentStart, Me.RchMensaje.Document.ContentEnd)
        Clipboard.SetText(textRange.Text.Trim())
    End Sub

End Class
