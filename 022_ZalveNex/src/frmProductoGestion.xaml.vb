' Product management user control that only initializes its XAML components; its Loaded handler
' does nothing.
Option Explicit On
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class frmProductoGestion : Inherits UserControl

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

End Class
