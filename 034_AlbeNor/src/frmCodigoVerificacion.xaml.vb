' Asks for a numeric verification code and closes, returning that code, only when it equals
' CodigoVerificacionValida, which the caller sets beforehand.
Imports System.Windows
Imports System.Text.RegularExpressions
Imports DevExpress.Xpf.Editors

Public Class frmCodigoVerificacion
    Property CodigoVerificacionValida As Integer

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnVerifica_Click(sender As Object, e As RoutedEventArgs)

        Dim codigoVerificador As Integer = 0
        ' Text that does not parse leaves codigoVerificador at 0, so it is rejected unless the
        ' expected code is 0.
        Integer.TryParse(txbCodigoVerificacion.EditValue, codigoVerificador)
        If codigoVerificador <> CodigoVerificacionValida Then
            PeldenixMensaje.Mostrar("El codigo de verificacion es incorrecto, revise nuevamente", "Validacion")
            Return
        End If

        ' The accepted code becomes the result handed back through PeldenixVentana.Cerrar.
        PeldenixVentana.Cerrar(codigoVerificador, Me)
    End Sub

    Private Function SoloNumeros(texto As String) As Boolean

        ' Anchors require the whole text to be one or more ASCII digits.
        Return Regex.IsMatch(texto, "^[0-9]+$")

    End Function

End Class
