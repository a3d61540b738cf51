' Cycles ListaImagenes through imgSlider, fading each image in over one second and holding it
' until a Duracion-second storyboard completes. Completed calls Play again, so one Play call
' starts an endless loop, which Pausar and Reanudar suspend and continue.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation

Public Class PeldenixImagenSlider
    Public Property ListaImagenes As New List(Of ImageSource)
    Public Property Duracion As Double = 6
    Private Story As Storyboard
    Private mediaIndex As Integer
    Private Sub UserControl_Initialized(sender As Object, e As EventArgs)
        ' Duracion is read only here, so later changes do not alter the interval.
        Story = New Storyboard With {.Duration = TimeSpan.FromSeconds(Duracion)}
        Dim anim As New DoubleAnimation With {.From = 0, .To = 1, .Duration = TimeSpan.FromSeconds(1)}
        Storyboard.SetTarget(anim, imgSlider)
        Storyboard.SetTargetProperty(anim, New PropertyPath("Opacity"))
        Story.Children.Add(anim)
        AddHandler Story.Completed, AddressOf Storyboard_Completed
    End Sub

    Private Sub Storyboard_Completed(sender As Object, e As EventArgs)
        Play()
    End Sub
    Public Sub Play()
        If ListaImagenes.Count > 0 Then
            ' Wraps around, e.g. with 3 images the index runs 0,1,2,0.
            If mediaIndex >= ListaImagenes.Count Then
                mediaIndex = 0
            End If
            ' Stopping first restarts the fade from opacity 0 even mid-run.
            Story.Stop()
            imgSlider.Source = ListaImagenes.Item(mediaIndex)
            Story.Begin()
            mediaIndex += 1
        End If
    End Sub
    Public Sub Pausar()
        Story.Pause()
    End Sub
    Public Sub Reanudar()
        Story.Resume()
    End Sub

End Class
