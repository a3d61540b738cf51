Imports System.Data
Imports RalteDex
Imports AlbeNor

''' <summary>
''' Values of a custom concept on one liquidation, opened from frmAsignarConceptos. The table has
''' one row per value (Concepto, Valor), the shape of NominaConceptoPersonalizadoValor, and is
''' stored as the liquidation concept's ValorJson. Closes with the edited table, or Nothing.
''' </summary>
Public Class frmAsignarConceptoConfiguracion
    Public conceptoPersonalizado As NominaConceptoPersonalizado
    Public conceptoLiquidacion As NominaConceptoLiquidacion
    Public listaValores As DataTable

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        lblConcepto.Text = conceptoPersonalizado.Nombre
        ' A concept with no saved values starts with one row under its own name.
        If IsNothing(listaValores) OrElse listaValores.Columns.Count = 0 Then
            listaValores = New DataTable
            listaValores.Columns.Add("Concepto", GetType(String))
            listaValores.Columns.Add("Valor", GetType(Decimal))
            listaValores.Rows.Add(conceptoPersonalizado.Nombre, 0D)
        End If
        gridValores.ItemsSource = listaValores.DefaultView
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        gridValores.CommitEdit(DataGridEditingUnit.Row, True)
        PeldenixVentana.Cerrar(listaValores, Me)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
