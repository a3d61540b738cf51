' Handles the events of a popup that collects payment methods, discounts, other charges and file
' attachments for a document, then closes with the collected data as JSON. Button and key handlers
' call helpers that reset the input controls. Other helpers unlock or lock fields according to the
' selected payment method, concept or ledger account, and compute amounts as a percentage of a
' base. Saving requires CalcularFaltanteFormasPago to return exactly zero. The payment, discount
' and charge lists are then merged in that order and passed with the attachments and main payment
' method to PeldenixVentana.Cerrar. Exiting calls Cerrar with Nothing instead.
Imports System.Windows
Imports System.Windows.Input
Imports DevExpress.Xpf.Core
Imports Newtonsoft.Json
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports System.IO

Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Clears the discount inputs, then recalculates and shows the remaining amount and reloads the
    ''' discount data before locking the withholding fields again. The withholding concept list is
    ''' dropped and is refilled only when TxbConceptoDescuento_CambioValor sees a concept with
    ''' Codigo above 0.
    ''' </summary>
    Private Sub LimpiarOtrosDesctos()
        txbConceptoDescuento.ValordelControl = ""
        txbNombreTerceroDesctos.ValordelControl = ""
        txbConceptoRetencion.ValordelControl = ""
        txbBaseRetencion.ValordelControl = ""
        txbValorDescto.ValordelControl = ""
        CalcularFaltanteFormasPago()
        MostarFaltante()
        CargarDatosDesctos()
        txbNombreTerceroDesctos.SoloLectura = True
        txbConceptoRetencion.SoloLectura = True
        txbBaseRetencion.SoloLectura = True
        txbConceptoRetencion.ListaDatos = Nothing

    End Sub

    ''' <summary>
    ''' Resets the other-charges inputs and refreshes the remaining amount and charge data. The tax
    ''' type, its base and its candidate list are emptied last; TxbOtrosCargos_CambioValor refills
    ''' the list when a concept with Codigo above 0 is chosen.
    ''' </summary>
    Private Sub LimpiarOtrosCargos()
        txbOtrosCargos.ValordelControl = ""
        txbTerceroOtrosCargos.ValordelControl = ""
        txbBaseImp.ValordelControl = ""
        txbValorOtrosCargos.ValordelControl = ""
        CalcularFaltanteFormasPago()
        MostarFaltante()
        CargarDatosOtrosCargos()
        txbTipoImp.ValordelControl = Nothing
        txbBaseImp.ValordelControl = Nothing
        txbTipoImp.ListaDatos = Nothing

    End Sub

    ''' <summary>
    ''' Moves keyboard focus to the first input of the newly selected tab, matching the tab by its
    ''' control Name.
    ''' </summary>
    Private Sub TabControlFormasPago_SelectionChanged(sender As Object, e As DevExpress.Xpf.Core.TabControlSelectionChangedEventArgs)
        ' Does nothing while tabFormasPago is still Nothing.
        If Not IsNothing(tabFormasPago) Then
            Dim TabActual = TryCast(tabControlFormasPago.SelectedItem, DXTabItem)
            Select Case TabActual.Name
                Case tabFormasPago.Name
                    txbMedioPago.Enfocar()
                Case tabOtrosDctos.Name
                    txbConceptoDescuento.Enfocar()
                Case tabOtrosCargos.Name
                    txbOtrosCargos.Enfocar()

            End Select
        End If
    End Sub

    Private Sub BtnAgregarOtrosCargos_Click(sender As Object, e As RoutedEventArgs)
        AgregarOtrosCargos()
    End Sub


    ''' <summary>
    ''' Closes with Nothing as the result, whereas BtnGuardar_Click closes with the JSON payload.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        GuardarDatosDocumento()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormaPago()
    End Sub

    Private Sub BtnLimpiarDescto_Click(sender As Object, e As RoutedEventArgs)
        LimpiarOtrosDesctos()
    End Sub

    Private Sub BtnLimpiarOtrosCargos_Click(sender As Object, e As RoutedEventArgs)
        LimpiarOtrosCargos()
    End Sub

    ''' <summary>
    ''' Closes the window only when the remaining amount is exactly zero. For example, a remaining
    ''' 1234.5 shows the message with that amount in "n2" format, with two decimals and
    ''' culture-dependent separators, and the window stays open.
    ''' </summary>
    Private Sub GuardarDatosDocumento()
        Dim ValorFaltante As Decimal = CalcularFaltanteFormasPago()

        If ValorFaltante = 0 Then
            Dim ListaOtrosTotal As New List(Of DocumentoOtros)

            Dim FormaPagoPrincipal As String = ""

            '---------------------------------------------agrega a la lista los medios de pago------------------------------------------------
            ListaOtrosTotal = ListaOtrosTotal.Concat(ListaMediosPago).ToList()

            '---------------------------------------------agrega a la lista los descuentos-------------------------------------------------
            If DocumentoActual.TipoDocumento = "NA" And False Then

            Else
                ListaOtrosTotal = ListaOtrosTotal.Concat(ListaOtrosDescuentos).ToList()
            End If
            '---------------------------------------------agrega a la lista los otros Cargos------------------------------------------------
            ListaOtrosTotal = ListaOtrosTotal.Concat(ListaOtrosCargos).ToList()

            Dim JsonOtrosDocumentos As String = JsonConvert.SerializeObject(ListaOtrosTotal)
            ' Copies the document's VAT value onto the first merged line. The payload below
            ' serializes the list object itself, so this value is part of the final JSON.
            If ListaOtrosTotal.Count > 0 Then
                ListaOtrosTotal(0).IvaCuota = DocumentoActual.ValorIva
            End If

            ' The main payment method stays an empty string when the combo holds only blank text.
            If Not String.IsNullOrWhiteSpace(cbxFormaPago.ValordelControl) Then
                FormaPagoPrincipal = cbxFormaPago.ValordelControl
            End If

            ' The anonymous type's property names become the result's JSON keys: listaRetenciones,
            ' listaAdjuntos and FormaDePago.
            Dim ListaObjetosAGrabar = New With {.listaRetenciones = ListaOtrosTotal, .listaAdjuntos = ListaDocumentosAdjuntos, .FormaDePago = FormaPagoPrincipal}

            AlbeNor.PeldenixVentana.Cerrar(JsonConvert.SerializeObject(ListaObjetosAGrabar), Me)
        Else
            PeldenixMensaje.Mostrar("El Documento no se ha podido grabar ya que falta dinero por registrar: " + ValorFaltante.ToString("n2"))
        End If
    End Sub

    ''' <summary>
    ''' Checks a payment method's account against the local ApiContabilidad.ListaCuentas. It shows a
    ''' message and returns False when the code is not found. It also returns False for types DV or
    ''' CO when the account's Detalla is "C", and for VE or DC when it is "P"; the messages say such
    ''' accounts need balances from the server. A blank code, or any other document type, returns
    ''' True.
    ''' </summary>
    Private Function ValidaCuentaFPOffline(cuenta As String) As Boolean
        If Not String.IsNullOrWhiteSpace(cuenta) Then
            ' If a code appears more than once, only the first match is checked.
            Dim cuentas = (From p In ApiContabilidad.ListaCuentas Where p.Codigo = cuenta).ToList()
            If cuentas.Count > 0 Then
                Dim c = cuentas.First()

                If DocumentoActual.TipoDocumento = "DV" Or DocumentoActual.TipoDocumento = "CO" Then
                    If c.Detalla = "C" Then
                        PeldenixMensaje.Mostrar("No se puede usar esta forma de pago cuando no hay conexion con el servidor debido a que la cuenta de la forma de pago es por cobrar y no se puede traer los saldos", "Error")
                        Return False
                    End If
                ElseIf DocumentoActual.TipoDocumento = "VE" Or DocumentoActual.TipoDocumento = "DC" Then
                    If c.Detalla = "P" Then
                        PeldenixMensaje.Mostrar("No se puede usar esta forma de pago cuando no hay conexion con el servidor debido a que la cuenta de la forma de pago es por pagar y no se puede traer los saldos", "Error")
                        Return False
                    End If
                End If
            Else
                PeldenixMensaje.Mostrar("La cuenta de la forma de pago no existe", "Error Consultando la Cuenta")
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets up the payment tab for the chosen method. It computes a due date from payment days,
    ''' decides which fields are editable, and fills the third party before calling
    ''' CargarDatosDocumento. A Nothing method or a Codigo of 0 or less leaves every control
    ''' untouched.
    ''' </summary>
    Private Sub HabilitarControlesTabFormaPago(formaPago As FormaPago)
        If IsNothing(formaPago) = False Then
            If formaPago.Codigo > 0 Then
                Dim DiasPagoCliente As Integer = 0
                Dim FechaDocumento As Date = Date.MinValue
                ' A saved document (Secuencial above 0) counts days from its own date; a new one
                ' counts from today.
                If DocumentoActual.Secuencial > 0 Then
                    FechaDocumento = DocumentoActual.FechaDocumento.Date
                Else
                    FechaDocumento = Date.Now.Date
                End If

                ' Payment days come from the matching record in ApiGeneral.ListaTerceros when the
                ' selected item is a ClientesEstabConsulta. For CO the supplier days are always
                ' taken; for other types the customer days are taken only when the method itself
                ' has days.
                Dim Tercero As ClientesEstabConsulta = TryCast(txbNombreTercero.ItemSeleccionado, ClientesEstabConsulta)
                If Not IsNothing(Tercero) Then
                    Dim ListaTercero = (From p In ApiGeneral.ListaTerceros Where p.Identificacion = Tercero.Identificacion).ToList()
                    If ListaTercero.Count > 0 Then
                        Dim infoTercero = ListaTercero(0)
                        If DocumentoActual.TipoDocumento = "CO" Then
                            DiasPagoCliente = infoTercero.DiasPagoProveedor
                        Else
                            If formaPago.DiasPago > 0 Then
                                DiasPagoCliente = infoTercero.DiasPago
                            End If
                        End If

                    End If
                End If

                ' Falls back to the method's days. For example, a method with 30 days and customer
                ' days of 0 yields 30, so the due date is the document date plus 30 days.
                If Not DiasPagoCliente > 0 Then
                    DiasPagoCliente = formaPago.DiasPago
                End If

                ' Positive days unlock the document field and the due date and enable instalments.
                ' Otherwise the method's days are also 0 or less, so the due date is the document
                ' date plus that non-positive count, and instalments are disabled and unchecked.
                If DiasPagoCliente > 0 Then
                    txbNombreTercero.SoloLectura = True
                    txbDocumento.SoloLectura = False
                    dtpFechaVence.SoloLectura = False
                    dtpFechaVence.ValordelControl = FechaDocumento.AddDays(DiasPagoCliente).Date
                    chbManejaCuotas.IsEnabled = True
                Else
                    txbNombreTercero.SoloLectura = True
                    txbDocumento.SoloLectura = True
                    dtpFechaVence.SoloLectura = True
                    dtpFechaVence.ValordelControl = FechaDocumento.Date.AddDays(formaPago.DiasPago).Date
                    chbManejaCuotas.IsEnabled = False
                    chbManejaCuotas.IsChecked = False
                End If

                ' Runs after the credit branch so that DV and CO always lose instalments and the
                ' document field. BloqueaDocCruce, checked just below, can reopen the document
                ' field.
                If DocumentoActual.TipoDocumento = "DV" Or DocumentoActual.TipoDocumento = "CO" Then
                    chbManejaCuotas.IsEnabled = False
                    txbDocumento.SoloLectura = True
                End If

                If formaPago.BloqueaDocCruce Then
                    txbDocumento.SoloLectura = False
                End If

                ' A Tercero of 1 fixes the method's own Identificacion. A value of 2 lets the user
                ' pick the third party. Any other value copies the document's third party and
                ' establishment; in every case except 2, focus moves to the instalment field.
                Select Case formaPago.Tercero
                    Case 1
                        txbNombreTercero.SoloLectura = True
                        txbNombreTercero.ValordelControl = formaPago.Identificacion
                        txbCuota.Enfocar()
                    Case 2
                        txbNombreTercero.SoloLectura = False
                        txbNombreTercero.Enfocar()
                    Case Else
                        txbNombreTercero.SoloLectura = True
                        txbNombreTercero.SetValorConAuxiliar(DocumentoActual.Tercero, DocumentoActual.TerceroEstablecimiento)
                        txbCuota.Enfocar()
                End Select

                CargarDatosDocumento()
            End If
        End If

    End Sub

    Private Sub TxbConceptoRetencion_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CalculaDescuento()
    End Sub

    ''' <summary>
    ''' Delete removes the selected payment line through QuitarFormaPago. The cast gives Nothing
    ''' when the selected row is not a DocumentoOtros.
    ''' </summary>
    Private Sub GridMediosPago_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            Dim PosicionFP = TryCast(gridMediosPago.ItemSeleccionado, DocumentoOtros)

            QuitarFormaPago(PosicionFP)
        End If

    End Sub

    ''' <summary>
    ''' Discount is the base times the concept's Porcentaje divided by 100, rounded to 2 decimals.
    ''' For example, a base of 1000 and 2.5 percent give 25.00. A blank base, no selected
    ''' RetencionConceptos, or a Codigo of 0 or less sets 0.
    ''' </summary>
    Private Sub CalculaDescuento()
        Dim Base = txbBaseRetencion.ValordelControl
        Dim Concepto = TryCast(txbConceptoRetencion.ItemSeleccionado, RetencionConceptos)

        If Not String.IsNullOrWhiteSpace(Base) Then

            If Not IsNothing(Concepto) Then
                If Concepto.Codigo > 0 Then
                    Dim ValorDescuento As Decimal = Math.Round(Base * (Concepto.Porcentaje / 100), 2)
                    txbValorDescto.ValordelControl = ValorDescuento
                Else
                    txbValorDescto.ValordelControl = 0
                End If
            Else
                txbValorDescto.ValordelControl = 0
            End If
        Else
            txbValorDescto.ValordelControl = 0
        End If

    End Sub

    ''' <summary>
    ''' Uses the same formula as CalculaDescuento on the charges base and tax type. For example, a
    ''' base of 200 at 19 percent gives 38.00; the same three fallback cases set 0.
    ''' </summary>
    Private Sub CalculaOtrosCargos()
        Dim Base = txbBaseImp.ValordelControl
        Dim Concepto = TryCast(txbTipoImp.ItemSeleccionado, RetencionConceptos)

        If Not String.IsNullOrWhiteSpace(Base) Then

            If Not IsNothing(Concepto) Then
                If Concepto.Codigo > 0 Then
                    Dim ValorOtrosCargos As Decimal = Math.Round(Base * (Concepto.Porcentaje / 100), 2)
                    txbValorOtrosCargos.ValordelControl = ValorOtrosCargos
                Else
                    txbValorOtrosCargos.ValordelControl = 0
                End If
            Else
                txbValorOtrosCargos.ValordelControl = 0
            End If
        Else
            txbValorOtrosCargos.ValordelControl = 0
        End If

    End Sub

    Private Sub TxbBaseRetencion_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CalculaDescuento()
    End Sub

    ''' <summary>
    ''' Only an account whose TerCuenta is "R" unlocks the withholding concept and base. Any other
    ''' account with Codigo above 0 locks them again and clears the list and the base. Nothing or a
    ''' Codigo of 0 or less changes nothing.
    ''' </summary>
    Private Sub HabilitarControlesTabDescuentos(CuentaActual As PlanDeCuentas)
        If Not IsNothing(CuentaActual) Then
            If CuentaActual.Codigo > 0 Then
                If CuentaActual.TerCuenta = "R" Then
                    txbConceptoRetencion.SoloLectura = False
                    txbBaseRetencion.SoloLectura = False
                Else
                    txbConceptoRetencion.SoloLectura = True
                    txbBaseRetencion.SoloLectura = True
                    txbConceptoRetencion.ListaDatos = Nothing
                    txbBaseRetencion.ValordelControl = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like HabilitarControlesTabDescuentos on the tax type and base of the other-charges
    ''' tab.
    ''' </summary>
    Private Sub HabilitarControlesTabOtrosCargos(CuentaActual As PlanDeCuentas)
        If Not IsNothing(CuentaActual) Then
            If CuentaActual.Codigo > 0 Then
                If CuentaActual.TerCuenta = "R" Then
                    txbTipoImp.SoloLectura = False
                    txbBaseImp.SoloLectura = False
                Else
                    txbTipoImp.SoloLectura = True
                    txbBaseImp.SoloLectura = True
                    txbTipoImp.ListaDatos = Nothing
                    txbBaseImp.ValordelControl = Nothing
                End If
            End If
        End If
    End Sub

    Private Sub TxbBaseImp_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CalculaOtrosCargos()
    End Sub

    Private Sub TxbTipoImp_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        CalculaOtrosCargos()
    End Sub

    ''' <summary>
    ''' Every change first locks and clears the dependent fields. It then reopens them according to
    ''' the new concept. Tax types are filtered to those whose Comprobante matches the concept
    ''' account's Comprobante, but only when Codigo is above 0. The due date opens when Detalla is
    ''' "C" or "P". The third party opens when the concept's tercero flag is set.
    ''' </summary>
    Private Sub TxbOtrosCargos_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        txbTipoImp.SoloLectura = True
        txbBaseImp.SoloLectura = True
        txbTipoImp.ListaDatos = Nothing
        txbTipoImp.ValordelControl = Nothing
        txbBaseImp.ValordelControl = Nothing
        txbValorOtrosCargos.ValordelControl = Nothing
        txbTerceroOtrosCargos.IsEnabled = False
        dtpFechaVenceCargo.SoloLectura = True
        Dim OtrosCargos As New CargoDeduccionesConcepto
        OtrosCargos = txbOtrosCargos.ItemSeleccionado
        If Not IsNothing(OtrosCargos) Then
            If OtrosCargos.Codigo > 0 Then
                txbTipoImp.ListaDatos = (From p In ListaRetencionConceptos Where p.Comprobante = OtrosCargos.DatosCuenta.Comprobante).ToList()
            End If
            If OtrosCargos.DatosCuenta.Detalla = "C" Or OtrosCargos.DatosCuenta.Detalla = "P" Then
                dtpFechaVenceCargo.SoloLectura = False
            End If
            If OtrosCargos.tercero Then
                txbTerceroOtrosCargos.IsEnabled = True
            End If


        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern for discounts: clear and lock first, then filter withholding
    ''' concepts by the account's Comprobante. The discount due date opens only for Detalla "C" or
    ''' "P". No third-party flag is checked here.
    ''' </summary>
    Private Sub TxbConceptoDescuento_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        txbConceptoRetencion.ListaDatos = Nothing
        txbConceptoRetencion.ValordelControl = Nothing
        txbBaseRetencion.ValordelControl = Nothing
        txbValorDescto.ValordelControl = Nothing
        txbConceptoRetencion.SoloLectura = True
        txbBaseRetencion.SoloLectura = True
        dtpFechaVenceDescto.SoloLectura = True
        Dim CargosDescuentos As New CargoDeduccionesConcepto
        CargosDescuentos = txbConceptoDescuento.ItemSeleccionado
        If Not IsNothing(CargosDescuentos) Then
            If CargosDescuentos.Codigo > 0 Then
                txbConceptoRetencion.ListaDatos = (From p In ListaRetencionConceptos Where p.Comprobante = CargosDescuentos.DatosCuenta.Comprobante).ToList()
            End If
            If CargosDescuentos.DatosCuenta.Detalla = "C" Or CargosDescuentos.DatosCuenta.Detalla = "P" Then
                dtpFechaVenceDescto.SoloLectura = False
            End If
        End If
    End Sub

    Private Sub BtnAgregarCuota_Click(sender As Object, e As RoutedEventArgs)
        AgregarCuotasFormasPago()
    End Sub


    ''' <summary>
    ''' Selecting a payment line moves it back into the editor. The line is removed from
    ''' ListaMediosPago, the grid is rebound to the rest sorted by Cuota, and the remaining amount
    ''' is shown. The line's values then refill the inputs, so adding it again replaces the old
    ''' entry.
    ''' </summary>
    Private Sub GridMediosPago_SeleccionaItem(sender As Object, e As EventArgs)
        Dim ItemSeleccionado As DocumentoOtros = gridMediosPago.ItemSeleccionado

        If Not IsNothing(ItemSeleccionado) Then
            Dim Pos = ListaMediosPago.IndexOf(ItemSeleccionado)
            ListaMediosPago.RemoveAt(Pos)

            gridMediosPago.Datos = Nothing
            gridMediosPago.Datos = (From p In ListaMediosPago Order By p.Cuota Select p).ToList()

            MostarFaltante()
            txbMedioPago.ValordelControl = ItemSeleccionado.Codigo

            ' For a saved document the due date is recomputed from the payment method through
            ' HabilitarControlesTabFormaPago; for a new one the line's stored due date is reused.
            If DocumentoActual.Secuencial > 0 Then
                Dim FP As FormaPago = txbMedioPago.ItemSeleccionado
                If Not IsNothing(FP) Then
                    If FP.Codigo > 0 Then
                        HabilitarControlesTabFormaPago(FP)
                    End If
                End If
            Else
                dtpFechaVence.ValordelControl = ItemSeleccionado.FechaVence.Date
            End If

            txbNombreTercero.SetValorConAuxiliar(ItemSeleccionado.tercero, ItemSeleccionado.TerEstab)
            txbDocumento.ValordelControl = ItemSeleccionado.DocumentoCxP
            txbCuota.ValordelControl = ItemSeleccionado.Cuota
            ' Hides the instalment card and unchecks both instalment options, leaving the editor
            ' ready for a single line.
            cardCuotas.Visibility = Visibility.Collapsed
            btnAgregarMedioPago.IsEnabled = True
            chbManejaCuotas.IsChecked = False
            chbPlazoMeses.IsChecked = False
            txbMedioPago.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' When the user enters an empty discount box, it is filled with the outstanding amount and
    ''' fully selected, so typing overwrites it. For type NA the amount comes from
    ''' CalcularFaltanteEntradas instead of the payment remainder.
    ''' </summary>
    Private Sub TxbValorDescto_EntraControl(sender As Object, e As RoutedEventArgs)
        If String.IsNullOrWhiteSpace(txbValorDescto.ValordelControl) Then
            If DocumentoActual.TipoDocumento = "NA" Then
                txbValorDescto.ValordelControl = CalcularFaltanteEntradas()
            Else
                txbValorDescto.ValordelControl = CalcularFaltanteFormasPago()
            End If
            txbValorDescto.SeleccionarTodoTexto()
        End If
    End Sub

    ''' <summary>
    ''' Prefills the charge the same way, except that type NA uses CalcularFaltanteSalidas.
    ''' </summary>
    Private Sub TxbValorOtrosCargos_EntraControl(sender As Object, e As RoutedEventArgs)
        If String.IsNullOrWhiteSpace(txbValorOtrosCargos.ValordelControl) Then
            If DocumentoActual.TipoDocumento = "NA" Then
                txbValorOtrosCargos.ValordelControl = CalcularFaltanteSalidas()
            Else
                txbValorOtrosCargos.ValordelControl = CalcularFaltanteFormasPago()
            End If

            txbValorOtrosCargos.SeleccionarTodoTexto()
        End If
    End Sub

    Private Sub BtnSeleccionarArchivo_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' FilterIndex counts from 1, so the PDF entry is preselected and only one file can be
            ' picked.
            seleccionAdjunto.Filter = "Archivos Pdf (.pdf)|*.pdf|Archivos Word|*.docx|Archivos Excel|*.xlsx|Archivos Imagen (.png)|*.png"
            seleccionAdjunto.FilterIndex = 1
            seleccionAdjunto.Multiselect = False

            ' ShowDialog returns a nullable Boolean; both a cancel and Nothing take the Else
            ' branch and clear the path.
            If seleccionAdjunto.ShowDialog() Then
                txbRutaArchivo.ValordelControl = seleccionAdjunto.FileName
            Else
                txbRutaArchivo.ValordelControl = ""
            End If


        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
            ' On any error the dialog is replaced with a fresh instance, dropping its previous
            ' state.
            seleccionAdjunto = New Microsoft.Win32.OpenFileDialog()
        End Try
    End Sub

    ''' <summary>
    ''' The new dialog instance discards the previous FileName, which AgregarAdjunto reads to decide
    ''' whether a file was chosen.
    ''' </summary>
    Private Sub LimpiarAdjuntos()
        txbDescripcionAdjunto.ValordelControl = Nothing
        txbRutaArchivo.ValordelControl = Nothing
        seleccionAdjunto = New Microsoft.Win32.OpenFileDialog()
    End Sub

    ''' <summary>
    ''' Builds an attachment from the dialog's file and the description, reading the whole file into
    ''' memory. A file and a description are both required, and every missing item is reported
    ''' together in one message. On success the attachment is added to ListaDocumentosAdjuntos, the
    ''' grid is pointed at that list, and the inputs are reset.
    ''' </summary>
    Private Sub AgregarAdjunto()
        Dim Adjunto As New DocumentoInventarioAdjunto
        Try
            Dim Errores As String = ""
            Dim PosibleError As Boolean = False
            Adjunto.Descripcion = txbDescripcionAdjunto.ValordelControl
            ' For an unsaved document, Documento keeps its default value.
            If DocumentoActual.Secuencial > 0 Then
                Adjunto.Documento = DocumentoActual.Secuencial
            End If
            Adjunto.FechaCrea = DateTime.Now
            Adjunto.UsuarioCrea = Parametros.UsuarioIngreso.Nombre
            Adjunto.TerminalCrea = Parametros.UsuarioIngreso.Terminal
            If Not String.IsNullOrWhiteSpace(seleccionAdjunto.FileName) Then
                Dim Archivo = File.ReadAllBytes(seleccionAdjunto.FileName)
                ' The extension is stored in lowercase without the dot. For example, "Report.PDF"
                ' gives Ext "pdf", TipoArchivo "Archivo PDF" and NombreArchivo "Report". Replace
                ' removes every occurrence of the extension text from the name.
                Adjunto.Ext = Path.GetExtension(seleccionAdjunto.FileName).Replace(".", "").ToLower()
                Adjunto.TipoArchivo = $"Archivo {Adjunto.Ext.ToUpper}"
                Adjunto.NombreArchivo = seleccionAdjunto.SafeFileName.Replace(Path.GetExtension(seleccionAdjunto.FileName), "")
                Adjunto.Archivo = Archivo
            Else
                PosibleError = True
                Errores += "- No se selecciono ningun archivo" & vbNewLine
            End If

            ' Uses IsNullOrEmpty, so a description made only of spaces passes this check.
            If String.IsNullOrEmpty(Adjunto.Descripcion) Then
                PosibleError = True
                Errores += "- La descripcion es obligatoria" & vbNewLine
            End If

            If Not PosibleError Then
                ListaDocumentosAdjuntos.Add(Adjunto)
                gridAdjuntos.Datos = ListaDocumentosAdjuntos
                LimpiarAdjuntos()
            Else
                PeldenixMensaje.Mostrar(Errores, "ERROR")
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
    End Sub

    Private Sub btnAgregarAdjunto_Click(sender As Object, e As RoutedEventArgs)
        AgregarAdjunto()
    End Sub

    Private Sub TxbDocumento_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' F5 works only while the document field is editable. It resets SeleccionCxP and calls
        ' TraerCuentasCxP for CuentActual, and does nothing more when CuentActual is Nothing.
        If e.Key = Key.F5 And Not txbDocumento.SoloLectura Then
            SeleccionCxP = False
            If Not IsNothing(CuentActual) Then
                TraerCuentasCxP(CuentActual)
            End If


        End If

    End Sub
End Class
