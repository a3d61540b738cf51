' Imports into the current bank reconciliation the bank items left unreconciled in the previous
' month for the same account. The click handler asks the reconciliation API for the earlier
' month's record and reads its stored JSON to get that month's pending bank list. It appends the
' selected rows to ConciliacionActual, rebinds the grid and recalculates the totals.
Imports System.Windows
Imports Newtonsoft.Json
Imports VelraRo
Imports PeldenixApiConciliacionBancaria
Imports AlbeNor


Partial Public Class frmCrearConciliacionBancaria
    Inherits System.Windows.Controls.UserControl

    Private Async Sub btnImportExtractsinconciliar_Click(sender As Object, e As RoutedEventArgs)
        ' Only months 2 through 12 pass, so January also ends up at the missing-month message.
        If cbxCodigoMes.ValordelControl > 1 AndAlso cbxCodigoMes.ValordelControl < 13 Then

            ' For example, month 5 looks up month 4.
            Dim pMes_Act As Integer = (cbxCodigoMes.ValordelControl - 1)
            If txbCodigoCuenta.ValordelControl <> "" Then
                Dim pCodigoCuenta As String = txbCodigoCuenta.ValordelControl

                ' Runs on a worker thread so the form stays responsive; only the first returned
                ' record is used.
                Dim result2 = Await Task.Run(Function() ApiConciliacion.GetConciliados(0, pCodigoCuenta, pMes_Act, True))

                If result2.Item1.Resultado = ApiEstado.OK Then
                    Dim ConcilMesAnterior As ConciliacionBancaria = result2.Item2.FirstOrDefault()
                    If ConcilMesAnterior IsNot Nothing AndAlso ConcilMesAnterior.DatosConciliacion IsNot Nothing Then
                        Dim datosConciliaciones = ConcilMesAnterior.DatosConciliacion
                        ' The earlier reconciliation is stored as JSON text and must be
                        ' deserialized to reach its pending list.
                        Dim conciliacionAnterior As ConciliacionBancaria = JsonConvert.DeserializeObject(Of ConciliacionBancaria)(datosConciliaciones.JsonConcilia)

                        ' Null entries and rows with OrdenGrupo 2 are left out.
                        Dim filasSinConciliar = conciliacionAnterior.ListaNoConciliaBancos.Where(Function(n) n IsNot Nothing AndAlso
                                                                                  n.OrdenGrupo <> 2).ToList()

                        Dim cantidadNoConciliados = filasSinConciliar.Count
                        If cantidadNoConciliados > 0 Then
                            ' Rows are added to the existing ones, so each click appends them
                            ' again.
                            ConciliacionActual.ListaNoConciliaBancos.AddRange(filasSinConciliar)
                            PeldenixMensaje.Mostrar($"Se Adicionaron {cantidadNoConciliados} Registro a los no conciliados", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                            ' The grid is refreshed so the added rows appear.
                            gridNoConciliadasBancos.Datos = ConciliacionActual.ListaNoConciliaBancos
                            gridNoConciliadasBancos.RefrescarDatos()
                        Else
                            PeldenixMensaje.Mostrar("NO se encontraron registros del mes anterior para adicionar al extracto", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                        End If

                    Else
                        PeldenixMensaje.Mostrar("NO se encontraron registros del mes anterior para adicionar.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                    End If
                    ' Runs whenever the API answered OK, even when no rows were added.
                    AgregarSumasTotalesNoCociliadas()
                End If
            End If
        Else
            PeldenixMensaje.Mostrar("Falta elegir el mes de Conciliación.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
        End If

    End Sub

End Class
