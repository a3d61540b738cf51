Imports System.Windows
Imports AlbeNor

''' <summary>
''' Pop-up of frmDespachoGenerar asking how much of one invoiced item to dispatch:
''' PeldenixVentana.Mostrar returns the quantity typed (Decimal), or Nothing when cancelled.
''' </summary>
Public Class frmDespachoCantidad
    Public Property Producto As String
    Public Property CantidadPendiente As Decimal
    Public Property CantidadDigitada As Double

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        lbProducto.Text = Producto
        lbPendiente.Text = "Pendiente: " & CantidadPendiente.ToString("#,##0.00")
        If CantidadDigitada > 0 Then txbCantidad.Text = CantidadDigitada.ToString()
        txbCantidad.SelectAll()
        txbCantidad.Focus()
    End Sub

    ''' <summary>
    ''' The quantity must be above zero and not above what is still pending.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim cantidad As Decimal
        If Not Decimal.TryParse(txbCantidad.Text, cantidad) OrElse cantidad <= 0 OrElse cantidad > CantidadPendiente Then
            PeldenixMensaje.Mostrar($"Digite una cantidad mayor a cero y no mayor a {CantidadPendiente:#,##0.00}.", "Cantidad Invalida", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbCantidad.Focus()
            Return
        End If
        PeldenixVentana.Cerrar(cantidad, Me)
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
