' Shows the chart-of-accounts entries that failed a check and lets the user repair them or close.
' Repair runs on a background thread, then the check runs again, keeps only rows flagged
' TieneError and rebinds the grid. The popup closes itself with False once no flagged row remains.
' The exit button reports True whenever the grid still holds data.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports ElreNor

Public Class frmPopUpCierreRevisaCuentas
    Inherits System.Windows.Controls.UserControl
    Public Property ListadoCuentas As New System.Data.DataTable

    Public Property ValidaPropiedades As Boolean = False
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' With ValidaPropiedades set, the popup only lists the accounts and offers no repair.
        If ValidaPropiedades Then
            btnReparar.Visibility = Visibility.Collapsed
        End If
        gridCuentasError.Datos = ListadoCuentas


    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        Dim Reparar As Boolean = False
        ' Only Nothing is tested, so a table with zero rows still yields True.
        If Not IsNothing(gridCuentasError.Datos) Then
            Reparar = True
        End If
        PeldenixVentana.Cerrar(Reparar, Me)
    End Sub

    Private Async Sub btnReparar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Reparando Cuentas...")
        Dim status As ApiResponse = Await Task.Run(Function()
                                                       Return ApiContabilidad.RepararPlanDeCuentas()
                                                   End Function)
        PeldenixCargando.RemoveCargando(Me)
        If status.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar($"Cuentas Reparadas: {status.ObjetoRes}", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Checking again after a successful repair either shows the accounts still in error or
            ' closes the popup.
            Await RevisarCuentas()
        Else
            PeldenixMensaje.Mostrar(status.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
    End Sub

    Private Async Function RevisarCuentas() As Task(Of Boolean)
        Dim status As (ApiResponse, DataTable) = Await Task.Run(Function()
                                                                    Dim ObjRes As (ApiResponse, DataTable) = ApiContabilidad.RevisarPlandeCuentas()
                                                                    Return ObjRes
                                                                End Function)
        If status.Item1.Resultado = ApiEstado.OK Then
            If status.Item2.Rows.Count > 0 Then
                Dim dt As DataTable = status.Item2
                ' For example, 5 returned rows with 2 flagged give a 2-row copy; Clone copies the
                ' columns but no rows, so the grid holds only flagged accounts.
                Dim filas() = dt.Select("TieneError = True")
                If filas.Length > 0 Then
                    Dim dtFiltrado As DataTable = dt.Clone()
                    For Each fila In filas
                        dtFiltrado.Rows.Add(fila.ItemArray)
                    Next

                    gridCuentasError.Datos = Nothing
                    gridCuentasError.Datos = dtFiltrado
                Else
                    PeldenixVentana.Cerrar(False, Me)
                End If
            Else
                ' This branch runs when the check succeeds but returns an empty table; a non-OK
                ' check result shows nothing and leaves the grid unchanged.
                PeldenixMensaje.Mostrar(status.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        End If


        ' True is returned on every path, so callers learn nothing from the value.
        Return True
    End Function
End Class
