' Popup that shows the caller-set Titulo on load, checks on accept that a document number and an
' observation were entered, and closes with no result on cancel.
Imports System.Windows
Imports AlbeNor
Public Class FrmPopUpLiberacion
    ''' <summary>
    ''' Must be set before the control loads, because it is copied to lbTitulo only once, in
    ''' UserControl_Loaded.
    ''' </summary>
    Public Titulo As String
    Private Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        lbTitulo.Text = Titulo
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' The checks run in order, so only the first missing field is reported, and text of only
        ' whitespace counts as empty.
        If String.IsNullOrWhiteSpace(txtNumeroDocumento.ValordelControl) Then
            PeldenixMensaje.Mostrar("Debe ingresar el número del documento.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(txtObservacion.ValordelControl) Then
            PeldenixMensaje.Mostrar("Debe ingresar la observación.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
