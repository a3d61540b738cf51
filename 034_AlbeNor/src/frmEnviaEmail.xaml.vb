' Shows recipient, subject and body so the user can confirm or change them before a mail is sent.
' The caller presets the three properties and reads them back after an "OK" result.
Imports System.Windows
Imports System.Windows.Controls

Public Class frmEnviaEmail
    Inherits UserControl

    Public Property Correo As String
    Public Property Asunto As String
    Public Property Contenido As String

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        txbCorreo.ValordelControl = Correo
        txbAsunto.ValordelControl = Asunto
        txbContenido.ValordelControl = Contenido
        txbCorreo.Enfocar()
    End Sub

    Private Sub BtnEmail_Click(sender As Object, e As RoutedEventArgs)
        ' The properties are overwritten even when validation fails and the dialog stays open.
        Correo = txbCorreo.ValordelControl()
        Asunto = txbAsunto.ValordelControl()
        Contenido = txbContenido.ValordelControl()

        ' Recipient and subject are required, and the body may be empty. Only the first missing
        ' field is flagged.
        If Not String.IsNullOrWhiteSpace(Correo) Then
            If Not String.IsNullOrWhiteSpace(Asunto) Then
                PeldenixVentana.Cerrar("OK", Me)
            Else
                txbAsunto.TieneErrorControl = True
            End If
        Else
            txbCorreo.TieneErrorControl = True
        End If

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


End Class
