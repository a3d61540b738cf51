' Validates the popup's input panels and turns each accepted entry into a DocumentoOtros row:
' payment methods (class "FP", singly or as generated instalments), discounts (class "R") and
' other charges (class "C"). Each add method follows the same path: parse the controls, collect
' every validation failure into one message while flagging the offending controls, and then either
' show that message or append the row to ListaMediosPago, ListaOtrosDescuentos or ListaOtrosCargos
' and rebind its grid. After a successful add, focus goes to btnGuardar when
' CalcularFaltanteFormasPago returns zero, and otherwise back to the panel's first input. The
' state these methods share includes DocumentoActual, the third party's credit fields, and the
' nullable flags TerceroTieneCuentasPorCobrar and SeleccionCxP, which LimpiarFormaPago resets to
' Nothing.
Imports System.Windows
Imports ElreNor
Imports ElreNor.HelpersContabilidad
Imports BrariNor
Imports ZalvaBex
Imports ZalvaBex.HelpersFacturacion
Imports BelneLio
Imports BelneLio.HelpersGeneral
Imports RenraVik
Imports DradeNo
Imports DradeNo.HelpersPos
Imports VelraRo
Imports BelveRo
Imports AlbeNor
Imports AlbeNor.Helpers
Imports Helpers = BelneLio.HelpersGeneral.Helpers

Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl

#Region "Metodos y Funciones"

    ''' <summary>
    ''' Adds one payment-method row for a single instalment. The row uses the code, third party,
    ''' crossing document, instalment number, due date and amount from the form. Every check runs
    ''' before anything is shown, so the user sees all problems at once. Even when validation
    ''' passes, the row can still be refused by the receivables-crossing checks, by a duplicate
    ''' code/instalment pair or by an amount above what remains to be covered.
    ''' </summary>
    Private Sub AgregarMedioPago()
        Dim nuevoMedioPago As New DocumentoOtros
        Dim fp = DirectCast(txbMedioPago.ItemSeleccionado, FormaPago)
        Dim tieneError As Boolean = False
        Dim mensaje As String = ""
        Dim codigo As Short = 0
        Dim tipo As String = "FP"
        Dim nombre As String = ""
        Dim fechaVence As Date = Parametros.FechaTrabajo
        Dim documento As String = ""
        Dim numCuota As Short = 0
        Dim tercero As Long = 0
        Dim terEstab As Integer = 0
        Dim valor As Decimal = 0


        ' A failed parse leaves codigo at 0, and the "medio de pago es obligatorio" check below
        ' catches that.
        Short.TryParse(txbMedioPago.ValordelControl, codigo)
        Long.TryParse(txbNombreTercero.ValordelControl, tercero)

        ' With instalment handling checked, the free-text description becomes the row name;
        ' otherwise the name comes from the selected FormaPago, and it stays empty if nothing is
        ' selected.
        If chbManejaCuotas.IsChecked Then
            nombre = txbDescripcion.ValordelControl
        Else
            If Not IsNothing(fp) Then nombre = fp.Nombre
        End If

        ' When parsing fails, TryParse sets fechaVence to Date.MinValue, which replaces the
        ' working-date default; the year test further down then reports the date as invalid.
        Date.TryParse(dtpFechaVence.ValordelControl, fechaVence)
        documento = txbDocumento.ValordelControl
        Short.TryParse(txbCuota.ValordelControl, numCuota)
        Decimal.TryParse(txbValor.ValordelControl, valor)

        ' A numeric third-party code alone is not enough: a ClientesEstabConsulta must be selected
        ' to supply the establishment, otherwise the same "Tercero es Obligatorio" error is
        ' raised.
        If tercero > 0 Then
            Dim te = DirectCast(txbNombreTercero.ItemSeleccionado, ClientesEstabConsulta)
            If Not IsNothing(te) Then
                terEstab = te.Establecimiento
            Else
                txbNombreTercero.TieneErrorControl = True
                tieneError = True
                mensaje &= "-El Tercero es Obligatorio" & vbCrLf
            End If

            ' The credit limit applies only when over-limit invoicing is not allowed, the payment
            ' method has credit days and the current account's Detalla is "C". Example:
            ' CupoCreditoTercero 1,000,000 and SaldoCarteraTercero 800,000 leave 200,000
            ' available, so a valor of 250,000 is rejected.
            If PermiteFacturarCupoExcedido = False Then
                If Not IsNothing(fp) AndAlso fp.DiasPago > 0 And CuentActual.Detalla = "C" Then
                    Dim CupoDisponible = CupoCreditoTercero - SaldoCarteraTercero
                    If valor > CupoDisponible Then
                        tieneError = True
                        mensaje &= "-Transaccion no autorizada (3542) Cliente: no puede Facturar con Cupo Credito Excedido."

                    End If
                End If
            End If
        Else
            txbNombreTercero.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El Tercero es Obligatorio" & vbCrLf
        End If

        ' The document-level payment form is a separate combo from the payment-method input, and
        ' it must hold a value too.
        If IsNothing(cbxFormaPago.ValordelControl) Then
            cbxFormaPago.TieneErrorControl = True
            tieneError = True
            mensaje &= "-La forma de pago para el documento es obligatorio" & vbCrLf
        End If

        ' This check also guarantees that fp is not Nothing whenever tieneError is still False,
        ' and the later code reads fp.DiasPago without a null test on that basis.
        If codigo = 0 OrElse IsNothing(fp) Then
            txbMedioPago.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El Medio de pago es obligatorio" & vbCrLf
        End If

        If String.IsNullOrWhiteSpace(nombre) Then
            tieneError = True
            mensaje &= "-El nombre del medio de pago es obligatorio" & vbCrLf
        End If


        ' This block is reached only when all the checks above passed, so fp is non-null here. The
        ' third-party and credit-limit conditions are evaluated again under that guarantee.
        If Not tieneError Then
            If tercero > 0 Then
                Dim te = DirectCast(txbNombreTercero.ItemSeleccionado, ClientesEstabConsulta)
                If Not IsNothing(te) Then
                    terEstab = te.Establecimiento
                Else
                    txbNombreTercero.TieneErrorControl = True
                    tieneError = True
                    mensaje &= "-El Tercero es Obligatorio" & vbCrLf
                End If

                If PermiteFacturarCupoExcedido = False Then
                    If fp.DiasPago > 0 And CuentActual.Detalla = "C" Then
                        Dim CupoDisponible = CupoCreditoTercero - SaldoCarteraTercero
                        If valor > CupoDisponible Then
                            tieneError = True
                            mensaje &= "-Transaccion no autorizada (3542) Cliente: no puede Facturar con Cupo Credito Excedido."

                        End If
                    End If
                End If
            Else
                txbNombreTercero.TieneErrorControl = True
                tieneError = True
                mensaje &= "-El Tercero es Obligatorio" & vbCrLf
            End If
        End If


        ' The crossing document and a non-zero instalment number are required for every single
        ' payment row.
        If String.IsNullOrWhiteSpace(documento) Then
            txbDocumento.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El documento de cruce es obligatorio" & vbCrLf
        End If

        If numCuota = 0 Then
            txbCuota.TieneErrorControl = True
            tieneError = True
            mensaje &= "-La cuota es obligatoria" & vbCrLf
        End If

        ' Dates in or before year 1991 count as invalid, and that includes the Date.MinValue
        ' produced by a failed parse.
        If fechaVence.Year > 1991 Then
            If fechaVence.Date < DocumentoActual.FechaDocumento.Date Then
                tieneError = True
                mensaje &= "-La fecha es inferior a la fecha del documento" & vbCrLf

                ' The entry is still rejected, but the picker is moved up to the document date so
                ' the next attempt starts from a valid value.
                dtpFechaVence.ValordelControl = DocumentoActual.FechaDocumento.Date
            End If

            ' Only for "VE" documents, the due date also may not fall before the entry office's
            ' sales date; the picker is reset to that date in the same way.
            If DocumentoActual.TipoDocumento = "VE" And fechaVence.Date < Parametros.OficinaIngreso.FechaVentas.Date Then
                tieneError = True
                mensaje &= "-La fecha es inferior a la fecha de ventas" & vbCrLf

                dtpFechaVence.ValordelControl = Parametros.OficinaIngreso.FechaVentas.Date
            End If
        Else
            tieneError = True
            mensaje &= "-La fecha es invalida" & vbCrLf
            dtpFechaVence.TieneErrorControl = True
        End If


        If tieneError = False Then
            nuevoMedioPago.Codigo = codigo
            nuevoMedioPago.Clase = tipo
            nuevoMedioPago.Nombre = nombre
            nuevoMedioPago.Cuota = numCuota
            nuevoMedioPago.DocumentoCxP = documento
            nuevoMedioPago.FechaVence = fechaVence
            nuevoMedioPago.Valor = valor
            nuevoMedioPago.tercero = tercero
            nuevoMedioPago.TerEstab = terEstab

            ' Only credit payment methods (DiasPago > 0) go through the receivables-crossing
            ' checks; fp is known to be non-null because validation passed.
            If fp.DiasPago > 0 Then
                ' The "DV"/"CO" and "VE"/"DC" branches apply the same rule, and other document
                ' types skip it. The rule acts only when both nullable flags hold a value; if
                ' either is False, a message is shown and the method exits without adding the row.
                If DocumentoActual.TipoDocumento = "DV" Or DocumentoActual.TipoDocumento = "CO" Then
                    If TerceroTieneCuentasPorCobrar.HasValue Then
                        If SeleccionCxP.HasValue Then
                            If (TerceroTieneCuentasPorCobrar = False) Then
                                PeldenixMensaje.Mostrar("No puede utilizar este medio de pago para este tercero" & vbCrLf & "No encontro un documento valido para cruzar cuentas.", "ERROR")
                                Exit Sub
                            End If
                            If (SeleccionCxP = False) Then
                                PeldenixMensaje.Mostrar("No puede utilizar este medio de pago para este tercero" & vbCrLf & "No encontro un documento valido para cruzar cuentas.", "ERROR")
                                Exit Sub
                            End If
                        End If
                    End If
                ElseIf DocumentoActual.TipoDocumento = "VE" Or DocumentoActual.TipoDocumento = "DC" Then
                    If TerceroTieneCuentasPorCobrar.HasValue Then
                        If SeleccionCxP.HasValue Then
                            If (TerceroTieneCuentasPorCobrar = False) Then
                                PeldenixMensaje.Mostrar("No puede utilizar este medio de pago para este tercero" & vbCrLf & "No encontro un documento valido para cruzar cuentas.", "ERROR")
                                Exit Sub
                            End If
                            If (SeleccionCxP = False) Then
                                PeldenixMensaje.Mostrar("No puede utilizar este medio de pago para este tercero" & vbCrLf & "No encontro un documento valido para cruzar cuentas.", "ERROR")
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ' This is the amount still uncovered before the new row is added, and the new row's
            ' value must not exceed it.
            Dim faltanteMedioPago = CalcularFaltanteFormasPago()

            ' A value of zero or less falls through every branch, so nothing is added and no
            ' message appears.
            If nuevoMedioPago.Valor > 0 Then
                If nuevoMedioPago.Valor <= faltanteMedioPago Then
                    ' The pair (Codigo, Cuota) identifies a row. The same payment method may
                    ' appear more than once, but only with different instalment numbers.
                    Dim existe = ListaMediosPago.Where(Function(a) a.Codigo = nuevoMedioPago.Codigo And a.Cuota = nuevoMedioPago.Cuota).ToList.Count
                    If existe = 0 Then
                        ListaMediosPago.Add(nuevoMedioPago)

                        ' The grid is cleared first so that Datos receives a different value
                        ' before the rebind. The list is rebound sorted by instalment number,
                        ' while ListaMediosPago itself keeps the order in which rows were added.
                        gridMediosPago.Datos = Nothing
                        gridMediosPago.Datos = ListaMediosPago.OrderBy(Function(a) a.Cuota).ToList

                        ' Clearing the inputs also recalculates and shows the remaining balance,
                        ' and it resets the crossing flags for the next entry.
                        LimpiarFormaPago()
                        If (CalcularFaltanteFormasPago() = 0) Then
                            EnfocarControlAsync(btnGuardar)
                        Else
                            txbMedioPago.Enfocar()
                        End If
                    Else
                        PeldenixMensaje.Mostrar("El medio de pago y cuota actual ya fue agregada a la lista", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        txbMedioPago.Enfocar()
                    End If
                Else
                    ' When the amount is too large, the amount box is prefilled with the largest
                    ' value that would be accepted. Example: with 150 remaining, an entry of 200
                    ' is replaced by 150 and the user must confirm again.
                    txbValor.ValordelControl = faltanteMedioPago
                    PeldenixMensaje.Mostrar("El valor del medio de pago excede el total del documento, que es de: " & String.Format("{0:n}", faltanteMedioPago), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    txbValor.Enfocar()
                End If
            End If
        Else

            PeldenixMensaje.Mostrar(mensaje, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub


    ''' <summary>
    ''' Generates txbNCuotas rows for one payment method. Each row carries the same amount,
    ''' txbMontoCuota, and rows are numbered from 1, with due dates spaced by txbPlazoCuota in days
    ''' or months. Validation matches the single-row path, except that the due date is checked
    ''' against the working date rather than the document date, and no receivables-crossing check is
    ''' made.
    ''' </summary>
    Private Sub AgregarCuotasFormasPago()

        Dim tieneError As Boolean = False
        Dim mensaje As String = ""
        Dim codigo As Short = 0
        Dim tipo As String = "FP"
        Dim nombre As String = ""
        Dim fechaVence As Date = Nothing
        Dim documento As String = ""
        Dim numCuota As Short = 0
        Dim tercero As Long = 0
        Dim terEstab As Integer = 0
        Dim valor As Decimal = 0
        Dim montoCuota As Decimal = 0
        Dim plazoCuota As Integer = 0

        Short.TryParse(txbMedioPago.ValordelControl, codigo)
        Long.TryParse(txbNombreTercero.ValordelControl, tercero)
        ' The spacing between instalment due dates; if parsing fails it is 0, and every instalment
        ' then gets the same due date.
        Integer.TryParse(txbPlazoCuota.ValordelControl, plazoCuota)

        If chbManejaCuotas.IsChecked Then
            nombre = txbDescripcion.ValordelControl
        Else
            Dim formap = DirectCast(txbMedioPago.ItemSeleccionado, FormaPago)
            If Not IsNothing(formap) Then nombre = formap.Nombre
        End If

        ' The first instalment's due date comes from its own picker, not from dtpFechaVence.
        ' Nothing here means Date.MinValue, so a failed parse fails the year check.
        Date.TryParse(dtpFechaVenceCuota.ValordelControl, fechaVence)
        documento = txbDocumento.ValordelControl
        Short.TryParse(txbNCuotas.ValordelControl, numCuota)
        Decimal.TryParse(txbMontoCuota.ValordelControl, montoCuota)
        ' valor is used only for the credit-limit test; the generated rows take their amount from
        ' montoCuota.
        Decimal.TryParse(txbValor.ValordelControl, valor)

        If tercero > 0 Then
            Dim te = DirectCast(txbNombreTercero.ItemSeleccionado, ClientesEstabConsulta)
            If Not IsNothing(te) Then
                terEstab = te.Establecimiento
            Else
                txbNombreTercero.TieneErrorControl = True
                tieneError = True
                mensaje &= "-El Tercero es Obligatorio" & vbCrLf
            End If
            If PermiteFacturarCupoExcedido = False Then
                Dim fp = DirectCast(txbMedioPago.ItemSeleccionado, FormaPago)
                If Not IsNothing(fp) AndAlso fp.DiasPago > 0 And CuentActual.Detalla = "C" Then
                    Dim CupoDisponible = CupoCreditoTercero - SaldoCarteraTercero
                    If valor > CupoDisponible Then
                        tieneError = True
                        mensaje &= "-Transaccion no autorizada (3542) Cliente: no puede Facturar con Cupo Credito Excedido." + vbCrLf
                    End If
                End If
            End If
        Else
            txbNombreTercero.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El Tercero es Obligatorio" & vbCrLf
        End If

        If codigo = 0 Then
            txbMedioPago.TieneErrorControl = True
            tieneError = True
            mensaje &= "-La forma de pago es obligatoria" & vbCrLf
        End If

        If String.IsNullOrWhiteSpace(nombre) Then
            tieneError = True
            mensaje &= "-El nombre de la forma de pago es obligatoria" & vbCrLf
        End If

        If String.IsNullOrWhiteSpace(documento) Then
            txbDocumento.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El documento de cruce es obligatorio" & vbCrLf
        End If

        ' Zero or a failed parse is rejected here, so the loop always runs at least once.
        If Not numCuota > 0 Then
            txbNCuotas.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El Numero de cuotas es obligatorio" & vbCrLf
        End If

        If fechaVence.Year > 1991 Then
            ' Unlike the single-row path, the lower bound here is the working date, and the picker
            ' is reset to that date.
            If fechaVence.Date < Parametros.FechaTrabajo.Date Then
                tieneError = True
                mensaje &= "-La fecha es inferior a la fecha de ventas" & vbCrLf

                dtpFechaVenceCuota.ValordelControl = Parametros.FechaTrabajo.Date
            End If
        Else
            tieneError = True
            mensaje &= "-La fecha es invalida" & vbCrLf
            dtpFechaVenceCuota.TieneErrorControl = True
        End If

        If tieneError = False Then
            ' Computed once before the loop and reduced by each instalment added, so each one is
            ' compared with what is left after the earlier instalments.
            Dim faltanteMedioPago = CalcularFaltanteFormasPago()

            ' Rows are numbered 1..numCuota no matter what txbCuota holds, so adding a plan for a
            ' method that already has instalment 1 stops at the duplicate check.
            For i = 1 To numCuota
                Dim nuevoMedioPago As New DocumentoOtros

                nuevoMedioPago.Cuota = i
                nuevoMedioPago.Codigo = codigo
                nuevoMedioPago.Clase = tipo
                nuevoMedioPago.Nombre = nombre
                nuevoMedioPago.DocumentoCxP = documento
                nuevoMedioPago.FechaVence = fechaVence
                nuevoMedioPago.Valor = montoCuota
                nuevoMedioPago.tercero = tercero
                nuevoMedioPago.TerEstab = terEstab


                ' The date is advanced only after it has been stored in the current row. Example:
                ' start date D with plazo 1 and months checked gives due dates D, D+1 month and
                ' D+2 months for three instalments.
                If chbPlazoMeses.IsChecked Then
                    fechaVence = fechaVence.AddMonths(plazoCuota)
                Else
                    fechaVence = fechaVence.AddDays(plazoCuota)
                End If


                If nuevoMedioPago.Valor > 0 Then
                    ' Example: 250 remaining with three instalments of 100. The first leaves 150
                    ' and the second leaves 50. The third fails because 100 > 50, so the amount
                    ' box is set to 50 and the loop stops.
                    If nuevoMedioPago.Valor <= faltanteMedioPago Then
                        Dim existe = ListaMediosPago.Where(Function(a) a.Codigo = nuevoMedioPago.Codigo And a.Cuota = nuevoMedioPago.Cuota).ToList.Count
                        If existe = 0 Then
                            ListaMediosPago.Add(nuevoMedioPago)
                            faltanteMedioPago -= nuevoMedioPago.Valor

                            gridMediosPago.Datos = Nothing
                            gridMediosPago.Datos = ListaMediosPago.OrderBy(Function(a) a.Cuota).ToList

                            ' The document data and the remaining balance are refreshed after each
                            ' instalment, so the display stays current even if a later instalment
                            ' is refused.
                            CargarDatosDocumento()
                            MostarFaltante()
                            If (CalcularFaltanteFormasPago() = 0) Then
                                EnfocarControlAsync(btnGuardar)
                            Else
                                txbMedioPago.Enfocar()
                            End If
                        Else
                            PeldenixMensaje.Mostrar("La forma de pago y cuota actual ya fue agregada a la lista", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                            ' Leaving the loop keeps the instalments added so far; rows are not
                            ' rolled back.
                            Exit For
                        End If
                    Else
                        txbValor.ValordelControl = faltanteMedioPago
                        PeldenixMensaje.Mostrar("El valor de la forma de pago excede el total del documento, que es de: " & String.Format("{0:n}", faltanteMedioPago), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                        Exit For
                    End If
                End If
            Next
        Else

            PeldenixMensaje.Mostrar(mensaje, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub


    ''' <summary>
    ''' Adds a discount row. Each numeric parameter that is zero or negative, and each text
    ''' parameter that is blank, is taken from the discount panel's controls instead. A caller can
    ''' therefore pass some or all values directly, while the button handler passes none and relies
    ''' entirely on the form.
    ''' </summary>
    Private Sub AgregarDesctos(
        Optional Codigo As Short = 0,
        Optional Nombre As String = "",
        Optional Base As Decimal = 0,
        Optional CodRetencion As Short = 0,
        Optional Tercero As Long = 0,
        Optional FechaVence As Date? = Nothing,
        Optional Establecimiento As Integer = 0,
        Optional NombreTercero As String = "",
        Optional NombreConcepto As String = "",
        Optional Valor As Decimal = 0)

        Dim nuevoDescuento As New DocumentoOtros
        Dim tieneError As Boolean = False
        Dim mensaje As String = ""
        Dim tipo As String = "R"

        ' A missing due date is read from the picker, and defaults to the document date.
        If IsNothing(FechaVence) Then
            Dim fechaPicker As Date
            If Date.TryParse(dtpFechaVenceDescto.ValordelControl, fechaPicker) Then
                FechaVence = fechaPicker
            Else
                FechaVence = DocumentoActual.FechaDocumento
            End If
        End If

        ' The code, name, third-party name and concept name fall back to the selected items only
        ' when the caller gave no value.
        If Codigo <= 0 Then Short.TryParse(txbConceptoDescuento.ValordelControl, Codigo)
        Dim cddto = DirectCast(txbConceptoDescuento.ItemSeleccionado, CargoDeduccionesConcepto)
        If Not IsNothing(cddto) And String.IsNullOrWhiteSpace(Nombre) Then Nombre = cddto.Nombre

        Dim tercero2 = DirectCast(txbNombreTerceroDesctos.ItemSeleccionado, ClientesEstabConsulta)
        If Not IsNothing(tercero2) And String.IsNullOrWhiteSpace(NombreTercero) Then NombreTercero = tercero2.NombreTercero

        Dim regconcep = DirectCast(txbConceptoRetencion.ItemSeleccionado, RetencionConceptos)
        If Not IsNothing(regconcep) And String.IsNullOrWhiteSpace(NombreConcepto) Then NombreConcepto = regconcep.NombreConcepto

        ' A caller's Valor of zero or less is replaced by the parsed amount box, which also stays
        ' 0 when parsing fails.
        If Valor <= 0 Then Decimal.TryParse(txbValorDescto.ValordelControl, Valor)
        If CodRetencion <= 0 Then Short.TryParse(txbConceptoRetencion.ValordelControl, CodRetencion)
        If Tercero <= 0 Then Long.TryParse(txbNombreTerceroDesctos.ValordelControl, Tercero)
        If Base <= 0 Then Decimal.TryParse(txbBaseRetencion.ValordelControl, Base)

        If Not FechaVence.HasValue Then
            Date.TryParse(dtpFechaVenceDescto.ValordelControl, FechaVence.Value)
        End If

        ' A selected third party overrides any Establecimiento passed in. With a code but no
        ' selected item, the passed or default establishment is kept and no error is raised; the
        ' other-charges path raises one in that case.
        If Tercero > 0 Then
            Dim tercero3 = DirectCast(txbNombreTerceroDesctos.ItemSeleccionado, ClientesEstabConsulta)
            If Not IsNothing(tercero3) Then
                Establecimiento = tercero3.Establecimiento
            End If
        Else
            txbNombreTerceroDesctos.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El Tercero es Obligatorio" & vbCrLf
        End If

        If Codigo = 0 Then
            txbConceptoDescuento.TieneErrorControl = True
            tieneError = True
            mensaje &= "-La codigo es obligatorio" & vbCrLf
        End If

        If String.IsNullOrWhiteSpace(Nombre) Then
            tieneError = True
            mensaje &= "-El nombre del descuento obligatorio" & vbCrLf
        End If

        ' The same date rule as the payment rows: in or before year 1991 means invalid, and dates
        ' before the document date are refused while the picker is moved to the document date.
        If FechaVence.Value.Year > 1991 Then
            If FechaVence.Value.Date < DocumentoActual.FechaDocumento.Date Then
                tieneError = True
                mensaje &= "-La fecha es inferior a la fecha del documento" & vbCrLf

                dtpFechaVenceDescto.ValordelControl = DocumentoActual.FechaDocumento.Date
            End If
        Else
            tieneError = True
            mensaje &= "-La fecha es invalida" & vbCrLf
            dtpFechaVenceDescto.TieneErrorControl = True
        End If

        ' For an "NA" document whose Valor is 0, this flag lets a row with a zero amount be added.
        Dim esCuotaEstudios As Boolean = False
        If DocumentoActual.TipoDocumento = "NA" Then
            If DocumentoActual.Valor = 0 Then esCuotaEstudios = True
        End If

        If tieneError = False Then
            nuevoDescuento.Codigo = Codigo
            nuevoDescuento.Clase = tipo
            nuevoDescuento.Nombre = Nombre
            nuevoDescuento.Valor = Valor
            nuevoDescuento.tercero = Tercero
            nuevoDescuento.TerEstab = Establecimiento
            nuevoDescuento.NombreTercero = NombreTercero
            nuevoDescuento.NombreConcepto = NombreConcepto
            nuevoDescuento.Base = Base
            nuevoDescuento.SecuencialRetencion = CodRetencion
            nuevoDescuento.FechaVence = FechaVence.Value


            ' Outside that case the amount must be positive. The rejection message shows the value
            ' that was entered, not a minimum.
            If nuevoDescuento.Valor > 0 OrElse esCuotaEstudios Then
                ListaOtrosDescuentos.Add(nuevoDescuento)

                gridOtrosDesctos.Datos = Nothing
                ' The same list instance is reassigned, so the grid is cleared first to make Datos
                ' change value. Rows keep their insertion order, with no sorting.
                gridOtrosDesctos.Datos = ListaOtrosDescuentos

                LimpiarOtrosDesctos()
                If (CalcularFaltanteFormasPago() = 0) Then
                    EnfocarControlAsync(btnGuardar)
                Else
                    txbConceptoDescuento.Enfocar()
                End If
            Else
                PeldenixMensaje.Mostrar("El valor debe ser Mayor a:  " & nuevoDescuento.Valor, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                txbValorDescto.Enfocar()
            End If
        Else
            PeldenixMensaje.Mostrar(mensaje, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Adds an other-charge row using only the other-charges panel's controls. A third party with
    ''' no selected ClientesEstabConsulta is an error here. It uses the same date, zero-amount and
    ''' "NA"-document rules as the discount path.
    ''' </summary>
    Private Sub AgregarOtrosCargos()

        Dim nuevoOtroCargo As New DocumentoOtros
        Dim tieneError As Boolean = False
        Dim mensaje As String = ""
        Dim codigo As Short = 0
        Dim tipo As String = "C"
        Dim nombre As String = ""
        Dim tercero As Long = 0
        Dim terEstab As Integer = 0
        Dim codRetencion As Short = 0
        Dim base As Decimal = 0
        Dim nombreTercero As String = ""
        Dim nombreConceptoIm As String = ""
        ' Left uninitialised, so a failed parse keeps the default Date.MinValue and the year check
        ' rejects it.
        Dim fecha As Date
        Dim valor As Decimal = 0

        Short.TryParse(txbOtrosCargos.ValordelControl, codigo)
        Dim cddto = DirectCast(txbOtrosCargos.ItemSeleccionado, CargoDeduccionesConcepto)
        If Not IsNothing(cddto) Then nombre = cddto.Nombre
        Dim tercero2 = DirectCast(txbTerceroOtrosCargos.ItemSeleccionado, ClientesEstabConsulta)
        If Not IsNothing(tercero2) Then nombreTercero = tercero2.NombreTercero
        Dim regconcep = DirectCast(txbTipoImp.ItemSeleccionado, RetencionConceptos)
        If Not IsNothing(regconcep) Then nombreConceptoIm = regconcep.NombreConcepto
        Decimal.TryParse(txbValorOtrosCargos.ValordelControl, valor)
        Decimal.TryParse(txbBaseImp.ValordelControl, base)
        Long.TryParse(txbTerceroOtrosCargos.ValordelControl, tercero)

        Short.TryParse(txbTipoImp.ValordelControl, codRetencion)
        Date.TryParse(dtpFechaVenceCargo.ValordelControl, fecha)


        ' Both a numeric code and a selected item are required, since the establishment can come
        ' only from the selection.
        If tercero > 0 Then
            Dim tercero3 = DirectCast(txbTerceroOtrosCargos.ItemSeleccionado, ClientesEstabConsulta)
            If Not IsNothing(tercero3) Then
                terEstab = tercero3.Establecimiento
            Else
                txbTerceroOtrosCargos.TieneErrorControl = True
                tieneError = True
                mensaje &= "-El Tercero es Obligatorio" & vbCrLf
            End If
        Else
            txbTerceroOtrosCargos.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El Tercero es Obligatorio" & vbCrLf
        End If

        If codigo = 0 Then
            txbOtrosCargos.TieneErrorControl = True
            tieneError = True
            mensaje &= "-El codigo es obligatorio" & vbCrLf
        End If

        If String.IsNullOrWhiteSpace(nombre) Then
            tieneError = True
            mensaje &= "-El nombre del otro cargo obligatorio" & vbCrLf
        End If

        ' Dates in or before year 1991 are invalid. A date before the document date is refused,
        ' and the picker is moved to the document date.
        If fecha.Year > 1991 Then
            If fecha.Date < DocumentoActual.FechaDocumento.Date Then
                tieneError = True
                mensaje &= "-La fecha es inferior a la fecha del documento" & vbCrLf

                dtpFechaVenceCargo.ValordelControl = DocumentoActual.FechaDocumento.Date
            End If
        Else
            tieneError = True
            mensaje &= "-La fecha es invalida" & vbCrLf
            dtpFechaVenceCargo.TieneErrorControl = True
        End If

        Dim esCuotaEstudios As Boolean = False
        If DocumentoActual.TipoDocumento = "NA" Then
            If DocumentoActual.Valor = 0 Then esCuotaEstudios = True
        End If

        If tieneError = False Then
            nuevoOtroCargo.Codigo = codigo
            nuevoOtroCargo.Clase = tipo
            nuevoOtroCargo.Nombre = nombre
            nuevoOtroCargo.Valor = valor
            nuevoOtroCargo.tercero = tercero
            nuevoOtroCargo.TerEstab = terEstab
            nuevoOtroCargo.SecuencialRetencion = codRetencion
            nuevoOtroCargo.NombreTercero = nombreTercero
            nuevoOtroCargo.NombreConcepto = nombreConceptoIm
            nuevoOtroCargo.FechaVence = fecha
            nuevoOtroCargo.Base = base


            ' A positive amount is required unless the document is an "NA" with Valor 0, in which
            ' case a zero-amount charge is accepted.
            If nuevoOtroCargo.Valor > 0 OrElse esCuotaEstudios Then
                ListaOtrosCargos.Add(nuevoOtroCargo)

                gridOtrosCargos.Datos = Nothing
                gridOtrosCargos.Datos = ListaOtrosCargos

                LimpiarOtrosCargos()
                If (CalcularFaltanteFormasPago() = 0) Then
                    EnfocarControlAsync(btnGuardar)
                Else
                    txbOtrosCargos.Enfocar()
                End If
            Else
                PeldenixMensaje.Mostrar("El valor debe ser Mayor a:  " & nuevoOtroCargo.Valor, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                txbValorOtrosCargos.Enfocar()
            End If
        Else
            PeldenixMensaje.Mostrar(mensaje, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub


#End Region


#Region "EventosObjetos"

    ''' <summary>
    ''' The button handlers call the add methods directly; AgregarDesctos is called with every
    ''' optional parameter at its default.
    ''' </summary>
    Private Sub BtnAgregarMedioPago_Click(sender As Object, e As RoutedEventArgs)
        AgregarMedioPago()
    End Sub

    Private Sub BtnAgregarDescto_Click(sender As Object, e As RoutedEventArgs)
        AgregarDesctos()
    End Sub

    ''' <summary>
    ''' Resets the payment panel so that the next entry starts with one instalment, dates set to
    ''' today and both checkboxes cleared and unchecked. It then refreshes the remaining-balance
    ''' display and the document data.
    ''' </summary>
    Private Sub LimpiarFormaPago()
        txbMedioPago.ValordelControl = ""
        txbNombreTercero.ValordelControl = ""
        txbDocumento.ValordelControl = ""
        ' Instalment count and instalment number both go back to 1, which passes the non-zero
        ' checks in both add paths by default.
        txbNCuotas.ValordelControl = 1
        dtpFechaVence.ValordelControl = Date.Now.Date
        txbCuota.ValordelControl = 1
        dtpFechaVenceCuota.ValordelControl = Date.Now.Date
        txbMontoCuota.ValordelControl = ""
        txbDescripcion.ValordelControl = ""
        chbPlazoMeses.IsChecked = False
        chbManejaCuotas.IsChecked = False
        CalcularFaltanteFormasPago()
        MostarFaltante()
        chbManejaCuotas.IsChecked = False
        chbManejaCuotas.IsEnabled = False
        ' Setting both flags to Nothing makes AgregarMedioPago skip the receivables-crossing check
        ' until other code assigns them again.
        TerceroTieneCuentasPorCobrar = Nothing
        SeleccionCxP = Nothing

        ' Reloads the document data once the inputs are cleared; this is also the last step after
        ' every successful single-row add.
        CargarDatosDocumento()

    End Sub

#End Region

End Class
