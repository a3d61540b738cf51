Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging

Public Class LogoPeldenix

    Private Sub UserControl_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Pack URI; the PNG must be built as a Resource in the AlbeNor assembly.
        logo.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/LogoPeldenixFlat_70x70.png", UriKind.Relative))
    End Sub
End Class
