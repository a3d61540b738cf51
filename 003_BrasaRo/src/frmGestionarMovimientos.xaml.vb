' Code-behind for a WPF window whose constructor loads the XAML-defined layout, with five private
' handlers taking RoutedEventArgs click events.
Imports System.Windows

Public Class frmGestionarMovimientos

    ''' <summary>
    ''' InitializeComponent builds the XAML-declared controls, so code touching named elements must
    ''' follow it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnRefrescar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

    End Sub
End Class
