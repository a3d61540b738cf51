' Shows a fingerprint image with a status badge. SetHuella sets the image and maps a status string
' to one of four modes. Each mode first calls Reiniciar to hide everything, then shows the badge
' with its own text, icon and colors, so no earlier mode leaves leftovers.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class frmHuellaPart
    Inherits UserControl

    Sub New()
        InitializeComponent()
        ' Hides all indicators so a new panel starts with no badge.
        Reiniciar()
    End Sub

    Public Sub SetHuella(image As Imaging.BitmapImage, estado As String)
        pbx.Source = image
        ' Matching is case-sensitive. Any other string, such as "ok", changes only the image and
        ' keeps the previous badge.
        Select Case estado
            Case "ESPERA"
                ModoEspera()
            Case "OK"
                ModoOk()
            Case "ERROR"
                ModoError()
            Case "INVALIDO"
                ModoInvalido()
        End Select
    End Sub

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

    Public Sub Reiniciar()
        indicador.Visibility = Visibility.Collapsed
        indicador.Content = ""
        progreso.Visibility = Visibility.Collapsed
        icon.Visibility = Visibility.Collapsed
    End Sub

    Public Sub ModoEspera()
        Reiniciar()
        indicador.Visibility = Visibility.Visible
        ' Waiting mode shows the progress indicator instead of the icon.
        progreso.Visibility = Visibility.Visible
        indicador.Content = "Espera..."
        indicador.IconForeground = Brushes.White
        indicador.IconBackground = Brushes.Gray
        indicador.Foreground = Brushes.Black
    End Sub

    Public Sub ModoOk()
        Reiniciar()
        indicador.Visibility = Visibility.Visible
        icon.Visibility = Visibility.Visible
        icon.Kind = MaterialDesignThemes.Wpf.PackIconKind.Check
        indicador.Content = "OK"
        indicador.IconForeground = Brushes.White
        indicador.IconBackground = Brushes.Green
        indicador.Foreground = Brushes.Green
    End Sub

    Public Sub ModoError()
        Reiniciar()
        indicador.Visibility = Visibility.Visible
        icon.Visibility = Visibility.Visible
        icon.Kind = MaterialDesignThemes.Wpf.PackIconKind.Close
        indicador.Content = "Error"
        indicador.IconForeground = Brushes.White
        indicador.IconBackground = Brushes.Red
        indicador.Foreground = Brushes.Red
    End Sub

    Public Sub ModoInvalido()
        Reiniciar()
        indicador.Visibility = Visibility.Visible
        icon.Visibility = Visibility.Visible
        icon.Kind = MaterialDesignThemes.Wpf.PackIconKind.Cancel
        indicador.Content = "Invalido"
        indicador.IconForeground = Brushes.White
        indicador.IconBackground = Brushes.OrangeRed
        indicador.Foreground = Brushes.OrangeRed
    End Sub

End Class
