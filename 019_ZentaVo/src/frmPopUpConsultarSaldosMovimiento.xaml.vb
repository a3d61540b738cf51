' Shows a balance list for one movement in a popup. On load it fills three text fields from
' Movimiento, binds ListaSaldos to the grid, highlights flagged rows and focuses the accept
' button. Both properties must be set before the control loads.
Imports System.Windows
Imports ElreNor
Imports AlbeNor
Public Class frmPopUpConsultarSaldosMovimiento
    Public Property ListaSaldos As New DataTable
    Public Property Movimiento As Movimiento

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ColorGrilla()
        ' Without a Movimiento the three fields stay empty, but the grid still loads.
        If Not IsNothing(Movimiento) Then
            txbItem.ValordelControl = $"{Movimiento.Item} - {Movimiento.Detalle}"
            txbCuenta.ValordelControl = $"{Movimiento.Cuenta} - {Movimiento.CuentaNombre}"
            txbTercero.ValordelControl = $"{Movimiento.Tercero} - {Movimiento.TerceroNombreCompleto}"
        End If
        GridInformacion.Datos = ListaSaldos
        Helpers.EnfocarControlAsync(btnAceptar)
    End Sub

    Private Sub ColorGrilla()
        ' This only works if ListaSaldos has a boolean SaldoRojo column; rows where it is True get
        ' a light red background.
        GridInformacion.FormatoCondiciones.Add(New DevExpress.Xpf.Grid.FormatCondition With {.ApplyToRow = True, .Expression = "[SaldoRojo] = True", .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {.Background = New System.Windows.Media.BrushConverter().ConvertFrom("#ffd9d9")}})
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
