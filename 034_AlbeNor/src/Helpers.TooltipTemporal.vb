Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading

''' <summary>
''' The rest of Helpers: the temporary tooltip of the notifications button (WPF, so not in VelraRo.Helper).
''' </summary>
Partial Public Module Helpers

    ''' <summary>A tooltip can be shown while the main window is visible and not minimized.</summary>
    Public Function CanShowTooltip() As Boolean
        Dim ventana = If(Application.Current Is Nothing, Nothing, Application.Current.MainWindow)
        Return ventana IsNot Nothing AndAlso ventana.IsVisible AndAlso ventana.WindowState <> WindowState.Minimized
    End Function

    ''' <summary>
    ''' Shows a tooltip with a title and a message next to destino, and closes it after the given
    ''' milliseconds; control keeps the tooltip while it is open.
    ''' </summary>
    Public Sub MostrarTooltipTemporal(control As FrameworkElement, titulo As String, mensaje As String, destino As UIElement, milisegundos As Integer)
        Dim contenido As New StackPanel
        contenido.Children.Add(New TextBlock With {.Text = titulo, .FontWeight = FontWeights.Bold})
        contenido.Children.Add(New TextBlock With {.Text = mensaje, .TextWrapping = TextWrapping.Wrap, .MaxWidth = 300})
        Dim ayuda As New ToolTip With {.Content = contenido, .PlacementTarget = destino, .Placement = PlacementMode.Bottom}
        control.ToolTip = ayuda
        ayuda.IsOpen = True
        Dim reloj As New DispatcherTimer With {.Interval = TimeSpan.FromMilliseconds(milisegundos)}
        AddHandler reloj.Tick, Sub()
                                   reloj.Stop()
                                   ayuda.IsOpen = False
                                   control.ToolTip = Nothing
                               End Sub
        reloj.Start()
    End Sub
End Module
