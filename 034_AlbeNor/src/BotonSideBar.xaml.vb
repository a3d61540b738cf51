''' <summary>
''' Module button of the shell's side bar: shows the module icon, marks itself when clicked and
''' raises Seleccionado; the shell calls DesSeleccionar on the other buttons.
''' </summary>
Public Class BotonSideBar

    Public Event Seleccionado(sender As Object, e As EventArgs)

    Public Property IconoBoton As ImageSource
        Get
            Return imgIcono.Source
        End Get
        Set(value As ImageSource)
            imgIcono.Source = value
        End Set
    End Property

    Public Sub DesSeleccionar()
        brdSeleccion.Visibility = Visibility.Hidden
    End Sub

    Private Sub BtnModulo_Click(sender As Object, e As RoutedEventArgs)
        brdSeleccion.Visibility = Visibility.Visible
        RaiseEvent Seleccionado(Me, EventArgs.Empty)
    End Sub
End Class
