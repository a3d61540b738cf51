' On load, this control assigns itself as FormularioPadre of frmDeterioroConfig and
' frmDeterioroInforme.
Imports DevExpress.Xpf.Core

Public Class frmDeterioroParams
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        frmDeterioroConfig.FormularioPadre = Me
        frmDeterioroInforme.FormularioPadre = Me
    End Sub
End Class
