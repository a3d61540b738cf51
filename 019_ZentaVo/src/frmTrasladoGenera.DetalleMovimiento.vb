Imports ZentaVo.ApiContabilidad
Imports VelraRo
Imports AlbeNor.clases
Imports BelneLio
Imports IObserver = VelraRo.IObserver
Imports AlbeNor
Imports PrireNor

Partial Public Class frmTrasladoGenera
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

#Region "Setup"

    ''' <summary>
    ''' Runs each time the detail field gains focus, so the general description is the default
    ''' detail for every movement line.
    ''' </summary>
    Private Sub TxbDetalleMovimiento_EntraControl(sender As Object, e As RoutedEventArgs) Handles txbDetalleMovimiento.EntraControl

        Dim valor = txbDescripcion.ValordelControl

        ' A null, empty or whitespace-only description leaves the detail as it is. Any other
        ' description fills the detail only while the detail is empty, so text typed or loaded into
        ' the detail is kept when the field is entered again. For example, with description
        ' "Office transfer", a detail changed to "Rent" still shows "Rent" on the next entry.
        If Not String.IsNullOrWhiteSpace(valor) AndAlso String.IsNullOrWhiteSpace(txbDetalleMovimiento.ValordelControl) Then
            txbDetalleMovimiento.ValordelControl = valor
        End If

    End Sub

#End Region

End Class
