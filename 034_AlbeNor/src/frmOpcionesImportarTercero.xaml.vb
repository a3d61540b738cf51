Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Each button passes its own choice, plus this panel, to PeldenixVentana.Cerrar.
''' </summary>
Public Class frmOpcionesImportarTercero
    Inherits UserControl
    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(TipoOpcionImportarTercero.Importar, Me)
    End Sub

    Private Sub BtnActualizarCampos_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(TipoOpcionImportarTercero.ActualizarCampos, Me)
    End Sub
End Class
