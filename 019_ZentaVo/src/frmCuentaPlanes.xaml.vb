' On load, registers this control as parent of its three embedded child forms and passes the
' import flag on.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Core
Imports AlbeNor

''' <summary>
''' Lógica de interacción para frmCuentaPlanes.xaml
''' </summary>

Partial Public Class frmCuentaPlanes
    Inherits UserControl

    <PermisoSistema(PermisosSistema.CuentasImportarExcel)> Dim PermiteImportar As Boolean = True

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        formCreaPlanes.FormPadre = Me
        ' Copied once at load, so later changes to the field do not reach the import form.
        formImportarPlanes.PermiteImportar = PermiteImportar
        formImportarPlanes.FormPadre = Me

        formVerCuentas.FormPadre = Me
    End Sub
End Class
