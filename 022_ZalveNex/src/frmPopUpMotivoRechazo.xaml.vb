' Collects a rejection reason for a document, limited to 5 to 500 characters, and returns it by
' closing the host through PeldenixVentana.Cerrar. Each edit refreshes the counter and enables the
' reject button only once the trimmed text reaches the minimum.
Imports System.Windows
Imports System.Windows.Controls
Imports AlbeNor

Public Class frmPopUpMotivoRechazo

    Private Const LargoMaximoMotivo As Integer = 500
    Private Const LargoMinimoMotivo As Integer = 5

#Region "Propiedades"

    Public Property DescripcionDocumento As String

#End Region

#Region "Eventos"

    Private Sub UserControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
        lbDocumento.Text = If(String.IsNullOrWhiteSpace(DescripcionDocumento), "", DescripcionDocumento)
        ActualizarContador()
        txtMotivo.Focus()
    End Sub

    Private Sub txtMotivo_TextChanged(sender As Object, e As TextChangedEventArgs)
        ' A 510-character paste is cut to its first 500 and the caret is clamped inside the
        ' shorter text; setting Text raises this handler again, which then finds 500 and only
        ' refreshes the counter.
        If Not IsNothing(txtMotivo.Text) AndAlso txtMotivo.Text.Length > LargoMaximoMotivo Then
            Dim posicion As Integer = txtMotivo.CaretIndex
            txtMotivo.Text = txtMotivo.Text.Substring(0, LargoMaximoMotivo)
            txtMotivo.CaretIndex = Math.Min(posicion, LargoMaximoMotivo)
        End If
        ActualizarContador()
    End Sub

    Private Sub ActualizarContador()
        Dim texto As String = If(txtMotivo.Text, "")
        lbContador.Text = String.Format("{0} / {1}", texto.Length, LargoMaximoMotivo)
        ' The counter shows untrimmed length while enabling uses trimmed length, so "   ab  "
        ' shows 7 / 500 yet keeps the button disabled.
        btnRechazar.IsEnabled = texto.Trim.Length >= LargoMinimoMotivo
    End Sub

    Private Sub btnRechazar_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim motivo As String = If(txtMotivo.Text, "").Trim
        If motivo.Length < LargoMinimoMotivo Then
            PeldenixMensaje.Mostrar(String.Format("Escriba el motivo del rechazo, minimo {0} caracteres.", LargoMinimoMotivo),
                                 "Motivo Obligatorio",
                                 MessageBoxButton.OK, MessageBoxImage.Information)
            txtMotivo.Focus()
            Exit Sub
        End If

        ' The trimmed reason is the closing result, while cancel passes Nothing, so the two
        ' outcomes differ.
        PeldenixVentana.Cerrar(motivo, Me)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

End Class
