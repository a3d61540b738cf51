Imports System.Windows
Imports ElreNor

''' <summary>
''' Edits a Comprobante's account and its two change flags. On Loaded, CargarDatos copies the
''' current values and the account list into the controls. Aceptar copies the controls back and
''' closes through PeldenixVentana.Cerrar with that object, while Cancelar closes with Nothing.
''' </summary>
Public Class frmComprobanteDefinicionCuenta

#Region "ViewModel"
    ''' <summary>
    ''' Must be set before Loaded. Aceptar writes the changes into this same instance, and Cancelar
    ''' returns Nothing and writes nothing.
    ''' </summary>
    Public Property ComprobanteActual As Comprobante
    ''' <summary>
    ''' Read only by CargarDatos when the control loads, as the source list for txbCuentaContable.
    ''' </summary>
    Public Property ListaCuentasContables As New List(Of PlanDeCuentas)
#End Region

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarDatos()
    End Sub

    Private Sub CargarDatos()
        txbCuentaContable.ListaDatos = ListaCuentasContables
        ' ComprobanteActual is dereferenced with no Nothing check, so it must already be assigned
        ' here.
        txbCuentaContable.ValordelControl = ComprobanteActual.Cuenta
        cbxCambiarCuenta.IsChecked = ComprobanteActual.CambiaCuenta
        cbxCambiarTercero.IsChecked = ComprobanteActual.CambiaTercero
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        ComprobanteActual.Cuenta = txbCuentaContable.ValordelControl
        ComprobanteActual.CambiaCuenta = cbxCambiarCuenta.IsChecked.Value
        ComprobanteActual.CambiaTercero = cbxCambiarTercero.IsChecked.Value
        AlbeNor.PeldenixVentana.Cerrar(ComprobanteActual, Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
