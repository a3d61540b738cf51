' Drives the start-up and part of the editing of a document's payment-terms popup. On first load
' it works out the invoice total by document type, fills the lookup lists and seeds default dates,
' instalments and payment method. It then loads the document's data into the payment, discount,
' other-charge and retention grids. Choosing a row in the other-charges grid removes it from the
' list and puts its values back into the entry fields for re-editing. Retentions can be
' recalculated on demand or automatically after loading.
Imports System.Windows
Imports System.Windows.Threading
Imports System.Threading.Task

Imports PeldenixDialog
Imports PeldenixMensajesWPF

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Newtonsoft.Json
Imports PeldenixApiRest

Imports ZalvaBex
Imports VelraRo
Imports BelneLio
Imports RenraVik
Imports ElreNor
Imports DradeNo
Imports BrariNor

Imports MelnoLia
Imports ZentaVo
Imports PeldenixOffline

Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpf.Grid


Imports AlbeNor

Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl


    ''' <summary>
    ''' Takes the row out of ListaOtrosCargos and copies its values back into the entry controls, so
    ''' saving the fields again adds it back as a new row.
    ''' </summary>
    Private Async Sub GridOtrosCargos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim EsOtrosCargos = CType(gridOtrosCargos.ItemSeleccionado, DocumentoOtros)
        If IsNothing(EsOtrosCargos) = False Then
            Dim conceptoSeleccionado As CargoDeduccionesConcepto

            Dim index As Integer = ListaOtrosCargos.IndexOf(EsOtrosCargos)
            ListaOtrosCargos.RemoveAt(index)
            ' The grid is cleared before the same list instance is assigned again, so it picks up
            ' the removal rather than getting back the reference it already holds.
            gridOtrosCargos.Datos = Nothing
            gridOtrosCargos.Datos = ListaOtrosCargos
            ' The removed row's value no longer counts, so the amount still to be covered is
            ' recalculated and shown before the fields are refilled.
            CalcularFaltanteFormasPago()
            MostarFaltante()

            ' Setting the code first lets txbOtrosCargos resolve its ItemSeleccionado, which the
            ' next step reads to find the concept.
            txbOtrosCargos.ValordelControl = EsOtrosCargos.Codigo

            conceptoSeleccionado = CType(txbOtrosCargos.ItemSeleccionado, CargoDeduccionesConcepto)
            If IsNothing(conceptoSeleccionado) = False _
            Then
                If conceptoSeleccionado.Codigo > 0 Then

                    ' The synchronous API lookup runs on a worker thread so the UI stays
                    ' responsive. The continuation after Await returns to the UI thread before the
                    ' controls are touched.
                    Dim cuentaContable = Await Task.Run(Function() ConsultarPlanDeCuentaPorCodigo(conceptoSeleccionado.Cuenta))

                    ' If the lookup does not return OK, an empty PlanDeCuentas is passed, so the
                    ' tab's controls are set up without an account.
                    Dim cuentaEncontrada As New PlanDeCuentas
                    If cuentaContable.Item1.Resultado = ApiEstado.OK Then
                        cuentaEncontrada = cuentaContable.Item2
                    End If
                    HabilitarControlesTabOtrosCargos(cuentaEncontrada)
                End If
            End If

            txbTerceroOtrosCargos.SetValorConAuxiliar(EsOtrosCargos.tercero, EsOtrosCargos.TerEstab)

            txbTipoImp.ValordelControl = EsOtrosCargos.SecuencialRetencion
            txbBaseImp.ValordelControl = EsOtrosCargos.Base
            dtpFechaVenceCargo.ValordelControl = EsOtrosCargos.FechaVence
            txbValorOtrosCargos.ValordelControl = EsOtrosCargos.Valor
            txbValorOtrosCargos.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' The loading overlay is shown only while CalcularRetenciones is awaited.
    ''' </summary>
    Private Async Sub btnCalcularRetenciones_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixCargando.SetCargando(Me, "Calculando Retenciones")
        Await CalcularRetenciones()
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
    End Sub
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loaded can fire more than once for a WPF control. cargoForm, set at the end of this
        ' handler, keeps the initial load from running twice.
        If cargoForm = True Then
            Exit Sub
        End If

        If DocumentoActual.TipoDocumento = "VE" Or DocumentoActual.TipoDocumento = "DV" Then
            'El valor total de la factura debe tener en cuenta si el consumo va por aparte
            esVentas = True

            ValorTotalFactura = DocumentoActual.ValorTotal

        ElseIf DocumentoActual.TipoDocumento = "CO" Or DocumentoActual.TipoDocumento = "DC" Then
            'El valor total de la factura debe tener en cuenta consumo y fletes
            Dim VarFlete As Decimal = DocumentoActual.Movimientos.Sum(Function(m) m.Fletes)
            ' For example, ValorTotal 1000, ValorConsumo 80 and movements with fletes 20 and 30
            ' give ValorTotalFactura 1130.
            Dim VarTotalFactura As Decimal = DocumentoActual.ValorTotal + DocumentoActual.ValorConsumo + VarFlete
            ValorTotalFactura = VarTotalFactura

            esCompras = True
        Else
            ' Other document types have no payment-methods tab or retention button. They use
            ' DocumentoActual.Valor as the total, but only if no total was set beforehand.
            tabFormasPago.Visibility = Visibility.Collapsed
            btnCalcularRetenciones.Visibility = Visibility.Collapsed

            If ValorTotalFactura = 0 Then
                ValorTotalFactura = DocumentoActual.Valor
            End If

            If DocumentoActual.TipoDocumento = "NA" Then
                tabOtrosDctos.Header = "Otros Desctos/ENTRADAS"
                tabOtrosCargos.Header = "Otros Cargos/SALIDAS"
                ' OcultaTabs returns "Entrada" or "Salida". Any other result leaves both
                ' relabelled tabs visible.
                Dim resultpocision = OcultaTabs()
                If resultpocision = "Entrada" Then
                    tabOtrosCargos.Visibility = Visibility.Collapsed
                ElseIf resultpocision = "Salida" Then
                    tabOtrosDctos.Visibility = Visibility.Collapsed
                End If

            End If
        End If


        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Medios de pago")
        Await CargarFormasPago()
        txbNombreTercero.ListaDatos = ListaTercerosEstablecimientos
        txbNombreTerceroDesctos.ListaDatos = ListaTercerosEstablecimientos
        txbTerceroOtrosCargos.ListaDatos = ListaTercerosEstablecimientos

        AlbeNor.PeldenixCargando.SetText("Cargando Concepto Descuentos", Me)
        Await CargarConceptosDescuento()

        AlbeNor.PeldenixCargando.SetText("Cargando Conceptos Otros Cargos", Me)
        Await CargarConceptosOtrosCargos()

        ' Retention concepts are loaded only when online.
        If Parametros.ModoOffline = False Then
            AlbeNor.PeldenixCargando.SetText("Cargando Conceptos de Retencion", Me)
            Await CargarConceptosRetencion()
        End If

        AlbeNor.PeldenixCargando.SetText("Cargando Formas de Pago", Me)
        Await CargarFormaPago()

        AlbeNor.PeldenixCargando.RemoveCargando(Me)

        txbCuota.ValordelControl = 1

        ' A saved document (Secuencial above zero) takes its own date and payment method. A new
        ' one defaults every due date to the working date.
        If DocumentoActual.Secuencial > 0 Then
            dtpFechaVence.ValordelControl = DocumentoActual.FechaDocumento.Date
            dtpFechaVenceCuota.ValordelControl = DocumentoActual.FechaDocumento.Date
            dtpFechaVenceCargo.ValordelControl = DocumentoActual.FechaDocumento.Date
            dtpFechaVenceDescto.ValordelControl = DocumentoActual.FechaDocumento.Date

            cbxFormaPago.ValordelControl = DocumentoActual.FormaPago
        Else
            dtpFechaVence.ValordelControl = Parametros.FechaTrabajo.Date
            dtpFechaVenceCuota.ValordelControl = Parametros.FechaTrabajo.Date
            dtpFechaVenceCargo.ValordelControl = Parametros.FechaTrabajo.Date
            dtpFechaVenceDescto.ValordelControl = Parametros.FechaTrabajo.Date
        End If

        txbNCuotas.ValordelControl = 1
        txbPlazoCuota.ValordelControl = 30

        CargarDatosDocumento()
        CargarDatosDesctos()
        CargarDatosOtrosCargos()
        CargarRetenciones()
        CrearBotonesGrillas()

        ' The voucher's default payment medium is applied only to new documents, and only when the
        ' voucher and its default are both set.
        If DocumentoActual.Secuencial <= 0 Then

            If IsNothing(ComprobanteDocumento) = False Then
                If ComprobanteDocumento.Codigo > 0 Then
                    If ComprobanteDocumento.FormaPagoPredeterminada > 0 Then
                        txbMedioPago.ValordelControl = ComprobanteDocumento.FormaPagoPredeterminada
                    End If
                End If
            End If
        End If

        ' Focus goes to the first visible tab's entry control, checked in tab order.
        If tabFormasPago.Visibility = Visibility.Visible Then
            cbxFormaPago.Enfocar()

        ElseIf tabOtrosDctos.Visibility = Visibility.Visible Then
            txbConceptoDescuento.Enfocar()
        Else
            txbOtrosCargos.Enfocar()
        End If

        OcultarTabsModoOffline()

        ' With automatic retention calculation enabled, retentions are computed after all lists
        ' and document data are loaded, since the calculation may rely on them.
        If AlbeNor.Parametros.ParametrosInventario.CalcularRetencionesAuto = True Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Calculando Retenciones Concepto Descuentos")

            Await CalcularRetenciones()
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
        End If

        cargoForm = True

    End Sub


    ''' <summary>
    ''' The ledger account of the chosen concept, by its code.
    ''' </summary>
    Private Function ConsultarPlanDeCuentaPorCodigo(cuenta As String) As (ApiResponse, PlanDeCuentas)
        ' Blocking call that returns the API status together with the account. The caller runs it
        ' inside Task.Run and checks Item1 before using Item2.
        Return ApiContabilidad.GetCuentaPorCodigo(cuenta)
    End Function

End Class
