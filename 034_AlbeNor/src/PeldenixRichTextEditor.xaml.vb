' Hosts a rich-text editor as dialog content, passing its value and read-only state straight to
' the inner editor; accepting closes the PeldenixVentana with the edited value, cancelling closes
' it with Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Core
Imports BelneLio

''' <summary>
''' Dialog content closed through PeldenixVentana; the text is returned only through Accept.
''' </summary>
Public Class PeldenixRichTextEditor : Inherits UserControl

    Public Property ValordelControl
        Get
            Return editorRich.ValordelControl
        End Get
        Set(value)
            editorRich.ValordelControl = value
        End Set
    End Property

    Public Property SoloLectura As Boolean
        Get
            Return editorRich.SoloLectura
        End Get
        Set(value As Boolean)
            editorRich.SoloLectura = value
            ' Hidden when read-only, so the dialog cannot hand back an edited value; cancel stays
            ' visible and closes with Nothing.
            btnAceptar.Visibility = If(value, Visibility.Collapsed, Visibility.Visible)
        End Set
    End Property

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(editorRich.ValordelControl, Me)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


End Class
