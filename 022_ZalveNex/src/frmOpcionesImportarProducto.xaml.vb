' Four click handlers each pass one TipoOpcionImportarProducto value and the control itself to
' PeldenixVentana.Cerrar, so the shared call receives the picked option.
Imports System.Windows.Controls
Imports AlbeNor

''' <summary>
''' Each member is passed by exactly one handler below, so a new member needs its own handler before
''' it can be sent.
''' </summary>
Public Enum TipoOpcionImportarProducto
  Productos
  Impuestos
  ListaPrecios
  ActualizarCampos
End Enum

Partial Public Class frmOpcionesImportarProducto
  Inherits UserControl
  ''' <summary>
  ''' The handler passes Me alongside the value, so the call gets this control instance as well as
  ''' the option.
  ''' </summary>
  Private Sub BtnProductos_Click(sender As Object, e As Windows.RoutedEventArgs)
    PeldenixVentana.Cerrar(TipoOpcionImportarProducto.Productos, Me)
  End Sub
  Private Sub BtnImpuestos_Click(sender As Object, e As Windows.RoutedEventArgs)
    PeldenixVentana.Cerrar(TipoOpcionImportarProducto.Impuestos, Me)
  End Sub
  Private Sub BtnListaPrecios_Click(sender As Object, e As Windows.RoutedEventArgs)
    PeldenixVentana.Cerrar(TipoOpcionImportarProducto.ListaPrecios, Me)
  End Sub
  Private Sub BtnActualizarCampos_Click(sender As Object, e As Windows.RoutedEventArgs)
    PeldenixVentana.Cerrar(TipoOpcionImportarProducto.ActualizarCampos, Me)
  End Sub

End Class
