' Calls ToolTipImpuesto for the button only after the pointer has stayed over the enabled button
' for a short delay.
Imports System.Threading
Imports System.Windows.Threading
Imports System.Windows.Controls
Imports System.Windows.Input
Imports DevExpress.Xpf.Grid
Imports System.Windows.Controls.Primitives
Imports System.Drawing.Printing
Imports VelraRo
Imports BelneLio
Imports BelneLio.GeneralEnumeraciones
Imports BelneLio.GeneralComercial
Imports DradeNo
Imports DradeNo.POSPrincipal
Imports DradeNo.POSCliente
Imports ZalvaBex
Imports BrariNor
Imports ElreNor
Imports RenraVik
Imports BelveRo
Partial Public Class frmProductoCrear
    Inherits UserControl


    Private Async Sub btnVerPerfilImpuesto_MouseEnter(sender As Object, e As MouseEventArgs) Handles btnVerPerfilImpuesto.MouseEnter
        If btnVerPerfilImpuesto.IsEnabled Then
            ' The 300 ms sleep runs on a pool thread so the UI thread stays responsive, and the
            ' Await resumes on the UI thread, where IsMouseOver can be read.
            Await Task.Run(Sub()
                               Thread.Sleep(300)
                           End Sub)
            ' Checked again after the wait so a pointer that has already left triggers nothing.
            If btnVerPerfilImpuesto.IsMouseOver Then
                Call ToolTipImpuesto()
            End If
        End If
    End Sub
End Class
