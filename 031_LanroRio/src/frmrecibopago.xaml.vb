' On load, hands the embedded reciboPago control the menu read from this control's tag, and this
' control as its parent form.
Imports System.Windows
Imports AlbeNor

Public Class frmReciboPago

   Private MenuActual As PeldenixMenu
   Private CargoForm As Boolean = False

   Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
      If CargoForm = False Then
         MenuActual = DirectCast(Helpers.GetTagPeldenixMenu(Me), PeldenixMenu)
         reciboPago.MenuActual = MenuActual
         reciboPago.FormularioPadre = Me
      End If
   End Sub
End Class
