' Dialog that asks for a replacement date: on load it shows FechaActual and moves focus to the
' new-date picker, Continue closes the dialog and hands back the new date or warns when none is
' entered, and Cancel closes it with Nothing.
Imports System.Windows.Controls

Public Class frmCambioFecha
    Public Property FechaActual As DateTime = Nothing
    Private Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        ' FechaActual must be assigned before the control loads, otherwise the picker receives the
        ' DateTime default value.
        dtpFechaActual.ValordelControl = FechaActual
        dtpFechaNueva.Enfocar()
    End Sub

    Private Sub BtnContinuar_Click(sender As Object, e As Windows.RoutedEventArgs)
        If Not IsNothing(dtpFechaNueva.ValordelControl) Then
            PeldenixVentana.Cerrar(dtpFechaNueva.ValordelControl, Me)
        Else
            PeldenixMensaje.Mostrar("La fecha nueva es obligatoria.", "Error al Guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub DtpFechaNueva_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnContinuar)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
