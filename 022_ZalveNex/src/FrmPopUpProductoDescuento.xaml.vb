' Computes a discounted unit price from a price box and a percentage box, and returns it when the
' popup closes. Leaving either input box (its SaleControl event) recalculates the result box.
' Accept parses that result box and passes the decimal to PeldenixVentana.Cerrar, while Cancel
' passes Nothing.
Imports System.Windows.Controls
Imports AlbeNor

Public Class frmPopUpProductoDescuento

    Private Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        txbPrecioUnitario.Enfocar()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Call PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim decPrecio As Decimal = 0

        ' If the result box does not parse, the caller receives 0.
        Decimal.TryParse(txbResultado.ValordelControl, decPrecio)

        Call PeldenixVentana.Cerrar(decPrecio, Me)
    End Sub

    Private Sub TxbPrecioUnitario_SaleControl(sender As Object, e As EventArgs)
        Call CalcularResultado()
    End Sub

    Private Sub TxbPorceDesc_SaleControl(sender As Object, e As EventArgs)
        Call CalcularResultado()
    End Sub

#Region "Calculos"
    Private Sub CalcularResultado()
        Dim decPrecio As Decimal = 0
        Dim decDescuento As Decimal = 0
        Dim decPrecioFinal As Decimal = 0

        Decimal.TryParse(txbPrecioUnitario.ValordelControl, decPrecio)
        Decimal.TryParse(txbPorceDesc.ValordelControl, decDescuento)

        ' An empty, non-numeric or zero price shows 0.
        If decPrecio = 0 Then
            txbResultado.ValordelControl = 0
            Exit Sub
        End If

        ' The discount is a percentage, so price 200 with 15 gives 200 * (1 - 0.15) = 170. A blank
        ' discount parses as 0 and leaves the price unchanged.
        decPrecioFinal = decPrecio * (1 - (decDescuento / 100))

        txbResultado.ValordelControl = Math.Round(decPrecioFinal, 2)
    End Sub
#End Region

End Class
