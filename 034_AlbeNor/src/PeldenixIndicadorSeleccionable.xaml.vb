Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports MaterialDesignThemes.Wpf

''' <summary>
''' Cuadro de Texto con Color de Fondo
''' </summary>
Public Class PeldenixIndicadorSeleccionable

    ''' <summary>
    ''' Variable del Texto
    ''' </summary>
    ''' <returns></returns>
    Public Property Texto As String
        Get
            Return lbTexto.Text
        End Get
        Set(value As String)
            lbTexto.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Variable para Establece y Obtiene el Color del Fondo
    ''' </summary>
    ''' <returns></returns>
    Public Property ColorFondo As Brush
        Get
            Return card.Background
        End Get
        Set(value As Brush)
            card.Background = value
            Dim fondoSolido As SolidColorBrush = TryCast(value, SolidColorBrush)
            ' A solid white background gives the checkbox a black background instead. Any other
            ' brush, including gradients or a null brush, is copied to the checkbox unchanged.
            If fondoSolido IsNot Nothing AndAlso fondoSolido.Color = Brushes.White.Color Then
                check.Background = Brushes.Black
            Else
                check.Background = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Variable para Establece y Obtiene el Color del Texto
    ''' </summary>
    ''' <returns></returns>
    Public Property ColorTexto As Brush
        Get
            Return card.Foreground
        End Get
        Set(value As Brush)
            card.Foreground = value
        End Set
    End Property

    Public Property Seleccionado As Boolean
        Get
            ' The checkbox must stay two-state: a Nothing in IsChecked makes this getter throw.
            Return check.IsChecked.Value
        End Get
        Set(value As Boolean)
            check.IsChecked = value
        End Set
    End Property

    Public Event CambiaSeleccion(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Wired to both Checked and Unchecked, so every change raises CambiaSeleccion, including
    ''' changes made through Seleccionado or a click on the card.
    ''' </summary>
    Private Sub Check_Checked(sender As Object, e As RoutedEventArgs)
        RaiseEvent CambiaSeleccion(Me, e)
    End Sub

    Private Sub UserControl_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        ' A left click anywhere on the control toggles the checkbox, which in turn raises
        ' CambiaSeleccion.
        check.IsChecked = Not check.IsChecked
    End Sub
End Class
