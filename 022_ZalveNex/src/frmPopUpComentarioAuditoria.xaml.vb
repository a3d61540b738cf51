' Collects the comment text for one audit action and hands it back to whoever opened the pop up.
' On load it fills the document label, styles the header for TipoAccion, sets the counter and
' focuses the text box. Every edit caps the text at the maximum length and re-evaluates whether
' saving is allowed. Save returns the trimmed text through PeldenixVentana.Cerrar, and cancel
' returns Nothing, so the caller can tell a cancellation from an empty optional comment.
' TipoAccion should be set before the control loads, because the styling reads it only once.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports BelneLio
Imports AlbeNor

''' <summary>
''' PopUp que pide el texto de una accion de comentario de auditoria. Se reutiliza
''' para las cuatro acciones de la conversacion (Observar, Responder, Cerrar,
''' Marcar conforme); lo que cambia es el titulo, la explicacion y si el
''' comentario es obligatorio. El documento NO se modifica desde aqui.
''' </summary>
Partial Public Class frmPopUpComentarioAuditoria
    Inherits UserControl

    ''' <summary>
    ''' Read only when the control loads; a null or whitespace value leaves the document label
    ''' empty.
    ''' </summary>
    Public Property DescripcionDocumento As String

    ''' <summary>Accion que va a ejecutar el comentario que se escriba aqui.</summary>
    Public Property TipoAccion As RevisionComentario.TipoComentario = RevisionComentario.TipoComentario.Observacion

    ''' <summary>
    ''' Enforced by truncating the text on each change, not by a limit on the text box itself.
    ''' </summary>
    Private Const LargoMaximo As Integer = 1000
    ''' <summary>
    ''' Counted after trimming, so "  ab  " counts as 2 characters and is rejected.
    ''' </summary>
    Private Const LargoMinimo As Integer = 5

    ''' <summary>
    ''' Only MarcaConforme makes the comment optional; every other action requires at least
    ''' LargoMinimo trimmed characters.
    ''' </summary>
    Private ReadOnly Property ComentarioObligatorio As Boolean
        Get
            Return TipoAccion <> RevisionComentario.TipoComentario.MarcaConforme
        End Get
    End Property

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        lbDocumento.Text = If(String.IsNullOrWhiteSpace(DescripcionDocumento), "", DescripcionDocumento)
        AplicarEstiloAccion()
        ' Run once before any typing so the save button starts enabled or disabled correctly for
        ' the chosen action.
        ActualizarContador()
        txtComentario.Focus()
    End Sub

    ''' <summary>
    ''' Pone el titulo, la explicacion, el boton y el color del pop up segun la
    ''' accion que se va a ejecutar, asi a quien comenta le queda claro que hace.
    ''' </summary>
    Private Sub AplicarEstiloAccion()
        ' A value not listed here leaves the titles, icons and colors as the XAML defines them.
        Select Case TipoAccion
            Case RevisionComentario.TipoComentario.MarcaConforme
                lbTitulo.Text = "Marcar documento conforme"
                lbExplicacion.Text = "El documento queda revisado y sin novedades. El comentario es opcional."
                lbBotonGuardar.Text = "Marcar Conforme"
                icnAccion.Kind = MaterialDesignThemes.Wpf.PackIconKind.CheckCircle
                icnGuardar.Kind = MaterialDesignThemes.Wpf.PackIconKind.CheckCircle
                ' The first color is the header background; the second is shared by the header
                ' border, icon, texts and save button.
                PintarEncabezado("#E8F5E9", "#1B5E20")

            Case RevisionComentario.TipoComentario.Observacion
                lbTitulo.Text = "Observar documento"
                lbExplicacion.Text = "Describa el hallazgo. La observacion queda abierta hasta que alguien responda y usted la cierre. No modifica el documento."
                lbBotonGuardar.Text = "Guardar Observacion"
                icnAccion.Kind = MaterialDesignThemes.Wpf.PackIconKind.AlertCircle
                icnGuardar.Kind = MaterialDesignThemes.Wpf.PackIconKind.AlertCircle
                PintarEncabezado("#FDE0E0", "#8A1B1B")

            Case RevisionComentario.TipoComentario.Respuesta
                lbTitulo.Text = "Responder observacion"
                lbExplicacion.Text = "Explique que se hizo o por que el documento esta correcto. La observacion sigue abierta hasta que el auditor la cierre."
                lbBotonGuardar.Text = "Responder"
                icnAccion.Kind = MaterialDesignThemes.Wpf.PackIconKind.ReplyCircle
                icnGuardar.Kind = MaterialDesignThemes.Wpf.PackIconKind.ReplyCircle
                PintarEncabezado("#E3EDFB", "#0D47A1")

            Case RevisionComentario.TipoComentario.Cierre
                lbTitulo.Text = "Cerrar observacion"
                lbExplicacion.Text = "Deje constancia de como quedo atendida la observacion. El documento pasa a Observacion Resuelta."
                lbBotonGuardar.Text = "Cerrar Observacion"
                icnAccion.Kind = MaterialDesignThemes.Wpf.PackIconKind.CheckCircleOutline
                icnGuardar.Kind = MaterialDesignThemes.Wpf.PackIconKind.CheckCircleOutline
                PintarEncabezado("#E3EDFB", "#0D47A1")
        End Select
    End Sub

    Private Sub PintarEncabezado(fondo As String, texto As String)
        ' BrushConverter parses the hex color strings into brushes.
        Dim brushFondo As SolidColorBrush = New BrushConverter().ConvertFromString(fondo)
        Dim brushTexto As SolidColorBrush = New BrushConverter().ConvertFromString(texto)
        brdEncabezado.Background = brushFondo
        brdEncabezado.BorderBrush = brushTexto
        icnAccion.Foreground = brushTexto
        lbTitulo.Foreground = brushTexto
        lbDocumento.Foreground = brushTexto
        btnGuardar.Background = brushTexto
        btnGuardar.BorderBrush = brushTexto
    End Sub

    Private Sub txtComentario_TextChanged(sender As Object, e As TextChangedEventArgs)
        If Not IsNothing(txtComentario.Text) Then
            If txtComentario.Text.Length > LargoMaximo Then
                ' Pasting 1200 characters with the caret at 1200 cuts the text to 1000 and moves
                ' the caret to 1000. Setting Text raises this handler again, which then finds the
                ' length within bounds and only refreshes the counter.
                Dim posicion As Integer = txtComentario.CaretIndex
                txtComentario.Text = txtComentario.Text.Substring(0, LargoMaximo)
                txtComentario.CaretIndex = Math.Min(posicion, LargoMaximo)
            End If
        End If
        ActualizarContador()
    End Sub

    Private Sub ActualizarContador()
        ' Guards against a null Text before measuring it.
        Dim texto As String = If(txtComentario.Text, "")
        lbContador.Text = $"{texto.Length} / {LargoMaximo}"
        If ComentarioObligatorio Then
            ' The counter shows the raw length but the rule uses the trimmed one, so "   abc"
            ' shows 6 / 1000 while saving stays disabled (3 < 5).
            btnGuardar.IsEnabled = texto.Trim().Length >= LargoMinimo
        Else
            btnGuardar.IsEnabled = True
        End If
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim texto As String = If(txtComentario.Text, "").Trim()
        ' The same rule that drives the button state is checked again here before anything is
        ' returned.
        If ComentarioObligatorio AndAlso texto.Length < LargoMinimo Then
            PeldenixMensaje.Mostrar($"Escriba el comentario, minimo {LargoMinimo} caracteres.",
                                 "Comentario Obligatorio",
                                 MessageBoxButton.OK,
                                 MessageBoxImage.Information)
            txtComentario.Focus()
            Exit Sub
        End If

        ' The returned text is trimmed and may be empty when the action is MarcaConforme.
        PeldenixVentana.Cerrar(texto, Me)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing signals cancellation to the caller, unlike the empty string an optional comment
        ' can produce.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
