' Keeps the current document's movement list in step with the grid and the selected account. After
' a row drag-drop or a grid data change, the handlers pause briefly. They then copy the grid's
' filtered rows, in shown order, into DocumentoActual.Movimientos, renumber them, and recompute
' the difference and item count. A new account clears the dependent fields before validating.
Imports DevExpress.XtraReports.UI
Imports ZentaVo.clases
Imports ElreNor
Imports VelraRo
Imports MelnoLia
Imports System.Threading

Partial Public Class frmComprobanteIngreso
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Concept, base, debit/credit and the concept list are reset even when the account is cleared,
    ''' but validation runs only when an account is selected.
    ''' </summary>
    Private Async Sub TxbCuenta_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        txbConcepto.ValordelControl = Nothing
        txbBase.ValordelControl = Nothing
        txbConcepto.ListaDatos = Nothing
        txbDC.ValordelControl = Nothing
        txbBase.TieneErrorControl = False
        If IsNothing(txbCuenta.ItemSeleccionado) = False Then
            Await ValidarCuentaMovimiento()
        End If
    End Sub

    Private Async Sub GridMovimientos_TerminaDeArrastrarFila(sender As Object, e As DevExpress.Xpf.Core.DropRecordEventArgs)
        Try
            ' The pause gives the grid time to settle the drop before its rows are read back.
            Await Task.Run(Sub() Thread.Sleep(100))

            Dim lstItemsOrdenada As List(Of Movimiento) = gridMovimientos.GetDatosFiltrados(Of Movimiento)()
            Me.DocumentoActual.Movimientos = lstItemsOrdenada
            RecalcularNumItemMovimientos(True)
            Await Task.Run(Sub() Thread.Sleep(100))
            gridMovimientos.SetItemEnfocado(e.TargetRowHandle, 0)
            CalcularDiferencia()
            CalcularNumeroItemMov()
        Catch ex As Exception
        End Try
    End Sub

    Private Async Sub GridMovimientos_CambioDatosGrid(sender As Object, e As EventArgs)
        Try
            Await Task.Run(Sub() Thread.Sleep(100))
            Dim lstItemsOrdenada As List(Of Movimiento) = gridMovimientos.GetDatosFiltrados(Of Movimiento)()
            DocumentoActual.Movimientos = lstItemsOrdenada
            RecalcularNumItemMovimientos(True)
            CalcularDiferencia()
            CalcularNumeroItemMov()
        Catch ex As Exception
        End Try
    End Sub

End Class
