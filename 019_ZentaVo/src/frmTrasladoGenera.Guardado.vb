' Saves an accounting transfer between two offices from the form's current document. First it
' appends a balancing movement so debits equal credits. It then builds a mirror document for the
' other office with every debit and credit swapped. After the user confirms, both documents go to
' the API in one request. On success the form is cleared, the transfer is printed and the voucher
' list is reloaded; otherwise the balancing movement is removed from both documents so a later
' save starts again.
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Xpo.DB.Exceptions
Imports AlbeNor.SamitFunciones
Imports Newtonsoft.Json
Imports System.ComponentModel.DataAnnotations
Imports PrireNor
Imports Material.Controls
Imports MelnoLia
Imports System.Windows

Partial Public Class frmTrasladoGenera
    Inherits System.Windows.Controls.UserControl
    Implements VelraRo.IObserver

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        If ValidarDocumento() Then

            Dim oficinaOrigen = CType(txbOficinaOrigen.ItemSeleccionado, VelraRo.Oficina)
            Dim oficinaDestino = CType(txbOficinaDestino.ItemSeleccionado, VelraRo.Oficina)

            ' Offices are compared by Codigo rather than by object, so two different Oficina
            ' instances for the same office are still rejected.
            If oficinaOrigen.Codigo = oficinaDestino.Codigo Then
                AlbeNor.PeldenixMensaje.Mostrar("La oficina de destino debe ser diferente a la oficina origen.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If

            If Not IsNothing(DocumentoActual) Then
                ' The balancing movement goes at the end with the next item number, so it is
                ' always the last movement; the rollback branches depend on that when they remove
                ' Last.
                Dim movDiferencia As New Movimiento
                movDiferencia.Item = CShort(DocumentoActual.Movimientos.Count + 1)
                movDiferencia.Cuenta = txbCuenta.ValordelControl
                movDiferencia.Tercero = Parametros.EmpresaIngreso.Nit
                movDiferencia.Detalle = TrasladoTipoActual.Descripcion & " Of Origen = " & txbOficinaOrigen.ValordelControl & "==> Of Destino = " & txbOficinaDestino.ValordelControl

                Dim totalDebitos = (From m In DocumentoActual.Movimientos Where m.NaturalezaDC = "D" Select m.Valor).Sum()
                Dim totalCreditos = (From m In DocumentoActual.Movimientos Where m.NaturalezaDC = "C" Select m.Valor).Sum()
                ' For debits 500 and credits 300 the difference is 200, credits are not greater,
                ' so a credit of 200 is added and both sides reach 500. With equal totals a
                ' zero-value credit is still appended.
                Dim valorDiferencia = totalDebitos - totalCreditos

                If valorDiferencia < 0 Then
                    valorDiferencia = valorDiferencia * -1
                End If

                ' The new movement takes the side of the smaller total, which is why the
                ' difference is made positive above.
                If totalCreditos > totalDebitos Then
                    movDiferencia.NaturalezaDC = "D"
                Else
                    movDiferencia.NaturalezaDC = "C"
                End If

                movDiferencia.Valor = valorDiferencia

                DocumentoActual.Movimientos.Add(movDiferencia)
                ' Clearing Datos before assigning the same list instance again makes the grid take
                ' it as new data, so the added movement shows.
                gridMovimientos.Datos = Nothing
                gridMovimientos.Datos = DocumentoActual.Movimientos

                ' The JSON round trip produces new Movimiento objects, so swapping D and C below
                ' leaves DocumentoActual's own movements unchanged.
                Dim listamov As List(Of Movimiento) = JsonConvert.DeserializeObject(Of List(Of Movimiento))(JsonConvert.SerializeObject(DocumentoActual.Movimientos))

                For Each mov In listamov
                    If mov.NaturalezaDC = "C" Then
                        mov.NaturalezaDC = "D"
                    ElseIf mov.NaturalezaDC = "D" Then
                        mov.NaturalezaDC = "C"
                    End If
                Next

                DocumentoActualOtro.Movimientos = listamov

            End If

            ' The timer stays stopped through confirmation and saving and is started again at the
            ' end whatever the outcome.
            TimerActualizaConsecutivoSiguiente.Stop()

            If ValidarDocumento() Then
                If AlbeNor.PeldenixMensaje.Mostrar("¿Desea guardar el traslado contable?", "Confirmacion", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then

                    Dim trasladoTemp As Traslados
                    Dim responseTraslado As ApiResponse

                    Dim todosBien = False

                    Dim documentos As New List(Of ElreNor.Documento)
                    documentos.Add(Me.DocumentoActual)
                    documentos.Add(Me.DocumentoActualOtro)

                    Dim requestDocumentos = RequestDocumento.CreateListRequestDocumentos(documentos, False)
                    Dim requestMultiDocumento As New RequestMultiDocumento With {.Documentos = requestDocumentos}

                    trasladoTemp = New Traslados
                    trasladoTemp.Tipo = TrasladoTipoActual.Tipo
                    trasladoTemp.FechaTraslado = CDate(dtpFechaDocumento.ValordelControl)
                    trasladoTemp.OficinaOrigen = CByte(txbOficinaOrigen.ValordelControl)
                    trasladoTemp.UsuarioOrigen = Parametros.UsuarioIngreso.Login
                    trasladoTemp.FechaSistema = Date.Now
                    trasladoTemp.OficinaDestino = CByte(txbOficinaDestino.ValordelControl)

                    ' Transfer types that need confirmation are saved with state "E"; the others
                    ' are saved as "A".
                    If TrasladoTipoActual.Confirma = True Then
                        trasladoTemp.Estado = "E"
                    Else
                        trasladoTemp.Estado = "A"
                    End If

                    PeldenixCargando.SetCargando(Me, "Guardando Documento...")
                    ' The save runs on a worker thread under a loading overlay. The result is a
                    ' pair: Item1 holds the API status and Item2 holds the saved transfer with its
                    ' CodigoTraslado.
                    Dim responseGuardarTraslado = Await Task.Run(Function() ApiContabilidad.GuardarTrasladoConDocumentos(trasladoTemp, requestMultiDocumento, TrasladoTipoActual))
                    PeldenixCargando.RemoveCargando(Me)

                    If responseGuardarTraslado.Item1.Resultado = ApiEstado.OK Then

                        ' The selected offices are read before LimpiarFormulario because the
                        ' report below needs them after the form is cleared.
                        Dim oficinaOrigenSeleccionada = CType(txbOficinaOrigen.ItemSeleccionado, Oficina)
                        Dim oficinaDestinoSeleccionada = CType(txbOficinaDestino.ItemSeleccionado, Oficina)

                        LimpiarFormulario()

                        If Not IsNothing(responseGuardarTraslado.Item2) Then
                            Dim responseConsultarTraslados = Await Task.Run(Function() ApiContabilidad.GetImprimeTraslado(responseGuardarTraslado.Item2.CodigoTraslado, False))

                            ' The report is built only when the print query returns rows;
                            ' otherwise nothing is previewed.
                            If responseConsultarTraslados.Item2.Count > 0 Then

                                PeldenixCargando.SetCargando(Me, $"Preparando La Impresión del Documento...")
                                Dim reporte = Await Task.Run(Function() ReportControllerContabilidad.GetRptTraslados(CType(Parametros.GetReportSesion(), ReportSesionInfo), oficinaOrigenSeleccionada, oficinaDestinoSeleccionada, responseConsultarTraslados.Item2))
                                PeldenixCargando.RemoveCargando(Me)

                                AlbeNor.PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)

                            End If

                            ' Replacing the cached voucher list before CargarComprobantes makes
                            ' the reload start from an empty list.
                            ApiContabilidad.ListaComprobantes = New List(Of Comprobante)
                            Await CargarComprobantes()

                        End If

                    Else
                        AlbeNor.PeldenixMensaje.Mostrar(responseGuardarTraslado.Item1.DetalleTexto(), "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
                        ' The last movement is the balancing one appended above, so it is removed
                        ' and the remaining items renumbered. The mirror document loses its
                        ' swapped copy too, so a retry adds exactly one new balancing movement.
                        Dim indMovDiferencia = DocumentoActual.Movimientos.IndexOf(DocumentoActual.Movimientos.Last)
                        DocumentoActual.Movimientos.Remove(Me.DocumentoActual.Movimientos.Last)
                        RecalcularNumItemMovimientos(True)
                        CalcularNumeroItemMov()

                        DocumentoActualOtro.Movimientos.Remove(DocumentoActualOtro.Movimientos.Last)
                    End If

                Else
                    ' Cancelling the confirmation undoes the balancing movement in the same way as
                    ' a failed save.
                    Dim indMovDiferencia = DocumentoActual.Movimientos.IndexOf(DocumentoActual.Movimientos.Last)
                    DocumentoActual.Movimientos.Remove(Me.DocumentoActual.Movimientos.Last)
                    RecalcularNumItemMovimientos(True)
                    CalcularNumeroItemMov()

                    DocumentoActualOtro.Movimientos.Remove(DocumentoActualOtro.Movimientos.Last)
                End If
            Else
                dtpFechaDocumento.Enfocar()
            End If

            TimerActualizaConsecutivoSiguiente.Start()
        End If

    End Sub

End Class
