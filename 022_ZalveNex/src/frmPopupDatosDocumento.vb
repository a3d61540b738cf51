' Handlers on a document popup for two kinds of extra lines: other charges and discounts or
' deductions. When the user leaves the other-charges concept lookup, the handler fetches the
' concept's ledger account and then the withholding accounts for the document date, one after the
' other, each on a background task. If the account is a withholding account, it loads the
' retention concepts and fills defaults. Picking a discount row in the grid takes that row out of
' ListaOtrosDescuentos, recalculates the amount still owed, and loads the row back into the
' editing controls. Both paths read the shared DocumentoActual and the account lookup below.
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Printing
Imports VelraRo
Imports ElreNor
Imports ElreNor.ApiContabilidad
Imports ZalvaBex
Imports ZalvaBex.ApiFacturacion
Imports BelneLio
Imports BelneLio.ApiGeneral
Imports AlbeNor

Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl



    Private Async Sub TxbOtrosCargos_SaleControl(sender As Object, e As EventArgs) Handles txbOtrosCargos.SaleControl
        Dim otrosdoc As CargoDeduccionesConcepto = DirectCast(txbOtrosCargos.ItemSeleccionado, CargoDeduccionesConcepto)
        If IsNothing(otrosdoc) = False Then
            If otrosdoc.Codigo > 0 Then
                'bucar la cuenta del asiento

                Dim resplan As (respuesta As ApiResponse, cuenta As PlanDeCuentas) = Await _
                    Task.Run(Function() FuncionPlanCuentas(otrosdoc.Cuenta))

                ' Fetched even when the account turns out not to be a withholding one. Its result
                ' is only used inside the "R" branch.
                Dim respuestaRet As (respuesta As ApiResponse, cuentaDeRetenciones As List(Of CuentaRetencion)) = Await _
                    Task.Run(Function() FuncionTraerRetencionesIVARenta(99, Nothing, DocumentoActual.FechaDocumento))

                ' Starts as a fresh instance so that after a failed lookup the type check below
                ' reads an object rather than Nothing.
                Dim cuentaRta As New PlanDeCuentas
                If resplan.Item1.Resultado = ApiEstado.OK Then
                    cuentaRta = resplan.Item2
                Else
                    AlbeNor.PeldenixMensaje.Mostrar(resplan.Item1.DetalleTexto(), "Error Consultando la Cuenta")
                End If
                If cuentaRta.TerCuenta = "R" Then 'retencion
                    'cargo las retenciones que apliquen
                    txbTipoImp.ListaDatos = ListaRetencionConceptos.Where(Function(x) x.IndSwRta = 0 AndAlso x.TipoDoc = 8).ToList
                    ' The retention base defaults to the whole document value.
                    txbBaseImp.ValordelControl = DocumentoActual.Valor
                    'habilito destonactivo
                    HabilitarControlesTabOtrosCargos(cuentaRta)
                    ' The first returned withholding account decides the default concept. An empty
                    ' result or a failed call leaves the selector blank.
                    If respuestaRet.Item1.Resultado = ApiEstado.OK Then
                        If respuestaRet.Item2.Count > 0 Then
                            txbTipoImp.ValordelControl = respuestaRet.Item2(0).Concepto
                        Else
                            txbTipoImp.ValordelControl = Nothing
                        End If
                    Else
                        txbTipoImp.ValordelControl = Nothing
                    End If


                End If


            Else 'deshabilito
                ' A concept code of zero or less clears the retention concepts.
                txbTipoImp.ListaDatos = Nothing
            End If


        End If
    End Sub


    Private Async Sub GridOtrosDesctos_SeleccionaItem(sender As Object, e As EventArgs) Handles gridOtrosDesctos.SeleccionaItem
        Dim descuentoSeleccionado As DocumentoOtros = DirectCast(gridOtrosDesctos.ItemSeleccionado, DocumentoOtros)
        If IsNothing(descuentoSeleccionado) = False Then
            Dim pos As Integer = ListaOtrosDescuentos.IndexOf(descuentoSeleccionado)
            ListaOtrosDescuentos.RemoveAt(pos)
            ' Clearing first makes the grid see a change, even though the same list object is
            ' assigned again.
            gridOtrosDesctos.Datos = Nothing
            gridOtrosDesctos.Datos = ListaOtrosDescuentos

            'Actualizo los Valores
            CalcularFaltanteFormasPago()
            MostarFaltante()

            ' Setting the code makes the lookup select the matching concept, which is then read
            ' back through ItemSeleccionado.
            txbConceptoDescuento.ValordelControl = descuentoSeleccionado.Codigo
            Dim otrosdoc As CargoDeduccionesConcepto = DirectCast(txbConceptoDescuento.ItemSeleccionado, CargoDeduccionesConcepto)
            If IsNothing(otrosdoc) = False Then
                If otrosdoc.Codigo > 0 Then
                    'bucar la cuenta del asiento
                    Dim resplan As (respuesta As ApiResponse, cuenta As PlanDeCuentas) = Await _
                        Task.Run(Function() FuncionPlanCuentas(otrosdoc.Cuenta))
                    ' If the account lookup fails, the error is shown and the discount controls
                    ' are left as they are.
                    Dim cuentaRta As New PlanDeCuentas
                    If resplan.Item1.Resultado = ApiEstado.OK Then
                        cuentaRta = resplan.Item2
                        'habilito destonactivo
                        HabilitarControlesTabDescuentos(cuentaRta)
                    Else
                        AlbeNor.PeldenixMensaje.Mostrar(resplan.Item1.DetalleTexto(), "Error Consultando la Cuenta")
                    End If

                End If
            End If

            ' The removed row's remaining fields are copied into the editor, and focus ends on the
            ' amount.
            txbNombreTerceroDesctos.SetValorConAuxiliar(descuentoSeleccionado.tercero, descuentoSeleccionado.TerEstab)
            txbConceptoRetencion.ValordelControl = descuentoSeleccionado.SecuencialRetencion
            txbBaseRetencion.ValordelControl = descuentoSeleccionado.Base
            dtpFechaVenceDescto.ValordelControl = descuentoSeleccionado.FechaVence
            txbValorDescto.ValordelControl = descuentoSeleccionado.Valor
            txbValorDescto.Enfocar()

        End If
    End Sub


    ''' <summary>
    ''' The ledger account of a charge or deduction concept, by its code.
    ''' </summary>
    Private Function FuncionPlanCuentas(cuenta As String) As (ApiResponse, PlanDeCuentas)
        ' Runs synchronously and returns the API status with the account, which is why callers
        ' wrap it in Task.Run.
        Return ApiContabilidad.GetCuentaPorCodigo(cuenta)
    End Function

End Class
