Imports System.Windows
Imports AlbeNor

Public Class frmReciboPago

   Private MenuActual As PeldenixMenu
   Private CargoForm As Boolean = False

   Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
      If CargoForm = False Then
         ' The embedded receipt screen reads its menu from its own tag, so this control's menu is
         ' passed on there.
         MenuActual = DirectCast(Helpers.GetTagPeldenixMenu(Me), PeldenixMenu)
         reciboPago.Tag = MenuActual
      End If
   End Sub
End Class
