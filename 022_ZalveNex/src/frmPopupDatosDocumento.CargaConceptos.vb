' Loads lookup data for a document popup from the billing, accounting and general APIs on
' background tasks, fills the matching controls and shows the API's error text when a call fails.
' When the payment-method field is left, it looks up that method's ledger account and, depending
' on the document type and the account's Detalla flag, opens a picker of the third party's
' receivables or payables. The chosen item fills the document number and value, capped by
' CalcularFaltanteFormasPago. SeleccionCxP records whether such an item was taken, and
' DocumentoActual must already be set before any of this runs.
Imports System.Windows.Controls
Imports AlbeNor
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports ElreNor
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Data
Imports MelnoLia
Imports RenraVik
Imports ZentaVo
Imports BrariNor
Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Returns True whether or not the call succeeded, so the result cannot tell failure apart; the
    ''' same holds for the other two loaders.
    ''' </summary>
    Private Async Function CargarConceptosOtrosCargos() As Task(Of Boolean)
        Dim TipoDoc As String
        TipoDoc = "C"
        ' Documents of type "NA" request charge/deduction concepts of kind "S"; every other type
        ' requests kind "C".
        If DocumentoActual.TipoDocumento = "NA" Then TipoDoc = "S"
        Dim ListaCargoConcepto As (ApiResponse, List(Of CargoDeduccionesConcepto))
        ' Task.Run keeps the blocking API call off the UI thread, and Await resumes on the UI
        ' context so the control can be assigned directly.
        ListaCargoConcepto = Await Task.Run(Function() ApiFacturacion.GetCargosDeduccionesConcepto(Tipo:=TipoDoc))

        If ListaCargoConcepto.Item1.Resultado = ApiEstado.OK Then
            txbOtrosCargos.ListaDatos = ListaCargoConcepto.Item2

        Else
            PeldenixMensaje.Mostrar(ListaCargoConcepto.Item1.DetalleTexto, "ERROR")
        End If
        Return True
    End Function

    Private Async Function CargarConceptosRetencion() As Task(Of Boolean)

        Dim ListaConceptosRTF As (ApiResponse, List(Of RetencionConceptos))
        ListaConceptosRTF = Await Task.Run(Function() ApiContabilidad.GetConceptosRetencion(General:=True))

        If ListaConceptosRTF.Item1.Resultado = ApiEstado.OK Then
            ListaRetencionConceptos = ListaConceptosRTF.Item2
        Else
            PeldenixMensaje.Mostrar(ListaConceptosRTF.Item1.DetalleTexto, "ERROR")
        End If
        Return True
    End Function

    Private Async Function CargarFormaPago() As Task(Of Boolean)
        Dim ListaClaseDePagos As (ApiResponse, List(Of Catalogo))
        ListaClaseDePagos = Await Task.Run(Function() ApiGeneral.GetCatalogo("cl_FormasdePagoDian"))

        If ListaClaseDePagos.Item1.Resultado = ApiEstado.OK Then
            ' An empty catalog clears the combo's source instead of binding an empty list.
            If ListaClaseDePagos.Item2.Count > 0 Then
                cbxFormaPago.ItemsSource = ListaClaseDePagos.Item2
            Else
                cbxFormaPago.ItemsSource = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(ListaClaseDePagos.Item1.DetalleTexto, "Error cargando Clases de pago")

        End If
        Return True
    End Function
    ''' <summary>
    ''' The add button is re-enabled and the tab's controls adjusted before the null check, so they
    ''' are updated even when no payment method is selected.
    ''' </summary>
    Private Async Sub TxbFormaPago_SaleControl(sender As Object, e As EventArgs)
        Dim FPActual As FormaPago = txbMedioPago.ItemSeleccionado
        HabilitarControlesTabFormaPago(FPActual)
        btnAgregarMedioPago.IsEnabled = True
        If IsNothing(FPActual) Then
            Exit Sub
        End If
        ' Only methods with a positive code get an account check; online mode fetches the account,
        ' offline mode validates it locally and clears the payment entry if invalid.
        If FPActual.Codigo > 0 Then
            If Parametros.ModoOffline = False Then
                PeldenixCargando.SetCargando(Me, "Cargando Cuenta Forma de Pago")
                Dim respuesta As (ApiResponse, PlanDeCuentas)
                respuesta = Await Task.Run(Function() ApiContabilidad.GetCuentaPorCodigo(FPActual.Cuenta))
                PeldenixCargando.RemoveCargando(Me)
                txbNombreTercero.Enfocar()
                Dim Cuenta As New PlanDeCuentas
                If respuesta.Item1.Resultado = ApiEstado.OK Then
                    Cuenta = respuesta.Item2
                    CuentActual = respuesta.Item2

                Else
                    PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando la Cuenta")
                End If

                If IsNothing(Cuenta) = False Then
                    If Cuenta.Codigo > 0 Then
                        ' For DV/CO documents only a "C" account opens the receivables picker, and
                        ' for VE/DC documents only a "P" account opens the payables picker; other
                        ' combinations do nothing more.
                        If (DocumentoActual.TipoDocumento = "DV" Or DocumentoActual.TipoDocumento = "CO") Then
                            Dim Detalla As String = Cuenta.Detalla
                            If Detalla = "C" Then
                                TraerCuentasCxP(Cuenta)
                            ElseIf Detalla = "P" Then
                                Exit Sub
                            End If
                        ElseIf (DocumentoActual.TipoDocumento = "VE" Or DocumentoActual.TipoDocumento = "DC") Then
                            Dim Detalla As String = Cuenta.Detalla
                            If Detalla = "P" Then
                                TraerCuentasCxP(Cuenta)
                            End If
                        End If
                    End If
                End If
            Else
                If Not ValidaCuentaFPOffline(FPActual.Cuenta) Then
                    LimpiarFormaPago()
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Being Async Sub, the caller does not wait for this to finish, so the add button stays
    ''' disabled until a selection is made.
    ''' </summary>
    Private Async Sub TraerCuentasCxP(CuentaActual As PlanDeCuentas)
        Dim CarteraDe As String
        ' Any Detalla other than "C" is treated as payables.
        CarteraDe = If(CuentaActual.Detalla = "C", "COBRAR", "PAGAR")
        btnAgregarMedioPago.IsEnabled = False
        PeldenixCargando.SetCargando(Me, $"Cargando Cuentas por {CarteraDe}")
        Dim Respuesta As (ApiResponse, List(Of CuentasCP))
        Respuesta = Await Task.Run(Function() ApiContabilidad.GetDatosCuentasCP(DocumentoActual.Secuencial, DocumentoActual.TipoDocumento, CxC:=If(CuentaActual.Detalla = "C", True, False)))
        PeldenixCargando.RemoveCargando(Me)
        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            ' The flag is set for payables too, despite its name; it just means the list was
            ' non-empty.
            If Respuesta.Item2.Count > 0 Then
                TerceroTieneCuentasPorCobrar = True
            Else
                TerceroTieneCuentasPorCobrar = False
            End If
        Else
            ' On an API failure the selection is cleared and focus returns to the payment-method
            ' field.
            SeleccionCxP = False
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "ERROR")
            txbMedioPago.Enfocar()
            Exit Sub
        End If

        If TerceroTieneCuentasPorCobrar Then
            Dim Titulo = $"Listado de Cuentas por {CarteraDe}"
            Titulo = Titulo + ", Ofi: " & DocumentoActual.Oficina & ", Tercero: " & DocumentoActual.Tercero
            Dim frmLista As New ZentaVo.frmCuentaCPLista
            frmLista.Tercero = DocumentoActual.Tercero
            frmLista.Establecimiento = DocumentoActual.TerceroEstablecimiento
            frmLista.Oficina = DocumentoActual.Oficina
            frmLista.TipoCP = CuentaActual.Detalla
            Dim RespuestaFormulario As Object
            RespuestaFormulario = PeldenixVentana.Mostrar(frmLista, Titulo, Me)
            Dim RespuestaCXP As CuentasCP
            ' The window result is cast to CuentasCP; Nothing means no item was chosen.
            RespuestaCXP = RespuestaFormulario
            If IsNothing(RespuestaCXP) = False Then
                SeleccionCxP = True
                txbDocumento.ValordelControl = RespuestaCXP.NumDoc
                ' The value is capped at what remains to be covered: a balance of 500 with 300
                ' missing sets 300, while a balance of 200 sets 200.
                If RespuestaCXP.SaldoFinal <= CalcularFaltanteFormasPago() Then
                    txbValor.ValordelControl = RespuestaCXP.SaldoFinal
                Else
                    txbValor.ValordelControl = CalcularFaltanteFormasPago()
                End If
                ' The document number is locked so it stays tied to the chosen receivable or
                ' payable.
                txbDocumento.SoloLectura = True
                txbCuota.Enfocar()
                btnAgregarMedioPago.IsEnabled = True
            Else
                SeleccionCxP = False
                txbCuota.Enfocar()
            End If
        Else
            ' An empty list clears the selection, reports the missing portfolio and returns focus
            ' to the payment method.
            SeleccionCxP = False
            PeldenixMensaje.Mostrar($"El Tercero no tiene Cuentas por {CarteraDe}", "ERROR")
            txbMedioPago.Enfocar()
        End If
    End Sub
End Class
