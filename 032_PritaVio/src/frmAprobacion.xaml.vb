' Code-behind for a window with exit and save button click handlers whose bodies are empty, so
' clicking either button runs no code.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives

''' <summary>
''' Interaction logic for frmAprobacion.xaml
''' </summary>
Public Class frmAprobacion
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

    End Sub
End Class
