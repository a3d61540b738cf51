' Renders one step of a vertical stepper from its model: a filled circle with a check icon when
' the step is done, a hollow circle otherwise, and a progress bar joining it to its neighbours.
' Data, Position and NextIsChecked must be set before the control loads, because SetupView reads
' them only once, on Loaded.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports MaterialDesignThemes.Wpf

Public Class StepperItem
    Public Property Data As StepperItemModel
    Public Property Position As StepperPosition
    Public Property NextIsChecked As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetupView()
    End Sub

    Private Sub SetupView()
        If Data.IsChecked Then
            icon.Visibility = Visibility.Visible
            circulo.Fill = Brushes.DodgerBlue
            circulo.StrokeThickness = 0
        Else
            icon.Visibility = Visibility.Collapsed
            circulo.Fill = Brushes.WhiteSmoke
            circulo.StrokeThickness = 1
        End If

        Select Case Me.Position
            Case StepperPosition.First
                Grid.SetRow(pbPorcentaje, 1) : Grid.SetRowSpan(pbPorcentaje, 1)
                pbPorcentaje.Value = IIf(Me.NextIsChecked, 100, 0)
            Case StepperPosition.Middle
                Grid.SetRow(pbPorcentaje, 0) : Grid.SetRowSpan(pbPorcentaje, 2)
                ' A middle step that is checked while the next one is not shows 50, a half-filled
                ' connector; a checked next step always gives 100.
                pbPorcentaje.Value = IIf(Me.NextIsChecked, 100, IIf(Data.IsChecked, 50, 0))
            Case StepperPosition.Last
                Grid.SetRow(pbPorcentaje, 0) : Grid.SetRowSpan(pbPorcentaje, 1)
                pbPorcentaje.Value = IIf(Data.IsChecked, 100, 0)
        End Select

        content.Content = Data.Contenido
    End Sub


End Class
