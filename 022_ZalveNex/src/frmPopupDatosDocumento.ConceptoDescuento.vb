' When the discount concept field loses focus, this looks up the selected concept's ledger account
' through ApiContabilidad. If that account is a retention account ("R"), it fills and enables the
' retention controls. The concept's tercero flag then decides whether the third-party name can be
' edited.
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports ElreNor
Imports System.Threading.Tasks
Imports DradeNo
Imports System.Data
Imports AlbeNor

Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl

#Region "Eventos de Controles de Pie"

    Private Async Sub TxbConceptoDescuento_SaleControl(sender As Object, e As EventArgs)

        Dim Concepto As New CargoDeduccionesConcepto
        ' The new instance is replaced by this cast, so a Nothing selection skips all of the logic
        ' below.
        Concepto = CType(txbConceptoDescuento.ItemSeleccionado, CargoDeduccionesConcepto)
        If Not IsNothing(Concepto) Then

            If Concepto.Codigo > 0 Then

                ' Both lookups run off the UI thread and are awaited one after the other. The
                ' retention lookup runs even when the account turns out not to be a retention
                ' account.
                Dim CuentaResp = Await Task.Run(Function() ApiContabilidad.GetCuentaPorCodigo(Concepto.Cuenta))
                Dim CuentaRespRetencion = Await Task.Run(Function() ApiContabilidad.GetCuentaRetencion(Concepto.Cuenta, True, 0))

                Dim cta As New PlanDeCuentas

                If CuentaResp.Item1.Resultado = ApiEstado.OK Then
                    cta = CuentaResp.Item2
                Else

                    ' On failure cta stays the freshly created PlanDeCuentas.
                    PeldenixMensaje.Mostrar(CuentaResp.Item1.DetalleTexto, "Error Consultando la Cuenta")

                End If

                If cta.TerCuenta = "R" Then

                    ' Types "CO" and "DC" map to 0 and every other type maps to 1, so only
                    ' retention concepts for that account and Aplica value are offered.
                    Dim codigoAplica As Integer = If(DocumentoActual.TipoDocumento = "CO" OrElse DocumentoActual.TipoDocumento = "DC", 0, 1)
                    txbConceptoRetencion.ListaDatos = ListaRetencionConceptos.Where(Function(a) a.CuentaContable = Concepto.Cuenta And a.Aplica = codigoAplica).ToList
                    txbBaseRetencion.ValordelControl = DocumentoActual.Valor
                    HabilitarControlesTabDescuentos(cta)

                    If CuentaRespRetencion.Item1.Resultado = ApiEstado.OK Then

                        ' The first returned retention concept is preselected, and an empty or
                        ' null list clears the field.
                        If CuentaRespRetencion.Item2?.Count > 0 Then txbConceptoRetencion.ValordelControl = CStr(CuentaRespRetencion.Item2(0).Concepto) Else txbConceptoRetencion.ValordelControl = Nothing
                    Else

                        txbConceptoRetencion.ValordelControl = Nothing

                    End If

                End If

                If Concepto.tercero Then

                    txbNombreTerceroDesctos.SoloLectura = False

                Else

                    txbNombreTerceroDesctos.SoloLectura = True

                End If

            Else

                ' A concept whose Codigo is 0 or below leaves no retention concepts to choose.
                txbConceptoRetencion.ListaDatos = Nothing

            End If
        End If

    End Sub
#End Region

End Class
