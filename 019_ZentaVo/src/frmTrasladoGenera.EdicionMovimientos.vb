' Manages the line entries of a transfer between two offices. The transfer has two documents: the
' origin document (DocumentoActual) and the destination document (DocumentoActualOtro).
' ValidarDocumento checks the header, marks every missing field and copies the valid values into
' both documents. It runs before a line is added, before the receivable/payable picker opens and
' before lines are created in bulk. Lines go only into DocumentoActual.Movimientos, either one at
' a time through AgregaMovimiento or in bulk through CrearCuentaCP, and the grid is rebound after
' each change. The fields NumItem, EditandoMovimiento, MovimientoActual and CuentaCPActual hold
' the next item number, edit mode, the line being built and the account chosen in the picker.
Imports System.Windows
Imports System.Windows.Input
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmTrasladoGenera
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Limits the destination voucher list to the vouchers of the chosen office. For example,
    ''' choosing office code 5 leaves only the Comprobantes whose Oficina is 5, and clearing the
    ''' office empties the list.
    ''' </summary>
    Private Sub TxbOficinaDestino_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim Oficina = CType(txbOficinaDestino.ItemSeleccionado, VelraRo.Oficina)

        If Not IsNothing(Oficina) Then
            txbDocumentoDestino.ListaDatos = ListaComprobantes.Where(Function(c) c.Oficina = Oficina.Codigo).ToList()
        Else
            txbDocumentoDestino.ListaDatos = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Keeps ComprobanteActualOrigen matched to the selection and proposes that voucher's
    ''' NumeroSiguiente as the origin document number. Clearing the selection blanks the number and
    ''' the voucher together.
    ''' </summary>
    Private Sub TxbDocumentoOrigen_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim comprobante = CType(txbDocumentoOrigen.ItemSeleccionado, ElreNor.Comprobante)

        If Not IsNothing(comprobante) Then
            ComprobanteActualOrigen = comprobante
            txbDocOrigen.ValordelControl = ComprobanteActualOrigen.NumeroSiguiente
        Else
            txbDocOrigen.ValordelControl = ""
            ComprobanteActualOrigen = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Works like the origin handler, but for the destination voucher and number.
    ''' </summary>
    Private Sub TxbDocumentoDestino_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim comprobante = CType(txbDocumentoDestino.ItemSeleccionado, ElreNor.Comprobante)

        If Not IsNothing(comprobante) Then
            comprobanteActualDestino = comprobante
            txbDocDestino.ValordelControl = comprobanteActualDestino.NumeroSiguiente
        Else
            txbDocDestino.ValordelControl = ""
            comprobanteActualDestino = Nothing
        End If
    End Sub
    Private Sub MenuAbonoCxC_Click(sender As Object, e As RoutedEventArgs)

    End Sub
    ''' <summary>
    ''' Validation runs first, so both offices are known to be selected before their Codigo values
    ''' are compared. A transfer to the same office shows an error and adds no line.
    ''' AgregaMovimiento validates the header again by itself.
    ''' </summary>
    Private Sub BtnConfirmarMovimiento_Click(sender As Object, e As RoutedEventArgs)
        Dim valido = ValidarDocumento()
        If valido Then
            Dim Oficinaorigen = CType(txbOficinaOrigen.ItemSeleccionado, VelraRo.Oficina)
            Dim oficinadestino = CType(txbOficinaDestino.ItemSeleccionado, VelraRo.Oficina)
            If Oficinaorigen.Codigo = oficinadestino.Codigo Then
                PeldenixMensaje.Mostrar("La oficina de destino debe ser diferente a la oficina origen.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            AgregaMovimiento()
        End If

    End Sub
    Private Sub BtnLimpiarMovimiento_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormularioMovimientos()
    End Sub
    ''' <summary>
    ''' Pressing Enter in an empty third-party field fills in the NIT of the logged-in company.
    ''' </summary>
    Private Sub TxbTerceroMovimiento_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbTerceroMovimiento.ValordelControl) Then
                txbTerceroMovimiento.ValordelControl = Parametros.EmpresaIngreso.Nit
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sums Valor over the origin lines by nature, stores the two totals in DebitosActual and
    ''' CreditosActual, and returns the absolute gap. Example: debits 1500 and credits 1200 give
    ''' 300, which disables btnGuardar. Equal totals give 0, which enables it.
    ''' </summary>
    Private Function CalcularDiferencia() As Decimal
        Dim Debitos = DocumentoActual.Movimientos.Where(Function(m) m.NaturalezaDC = "D").Sum(Function(m) m.Valor)
        Dim Creditos = DocumentoActual.Movimientos.Where(Function(m) m.NaturalezaDC = "C").Sum(Function(m) m.Valor)
        Dim Diferencia = Debitos - Creditos
        If Diferencia < 0 Then Diferencia = Diferencia * -1


        DebitosActual = Debitos
        CreditosActual = Creditos
        If Diferencia <> 0 Then
            btnGuardar.IsEnabled = False
        Else
            btnGuardar.IsEnabled = True
        End If
        Return Diferencia
    End Function
    ''' <summary>
    ''' Checks every header field without stopping at the first failure, so each bad control gets
    ''' TieneErrorControl. Each valid value is written into its document as it is checked, so a call
    ''' that returns False can still leave the documents partly updated.
    ''' </summary>
    Private Function ValidarDocumento() As Boolean
        Dim valido As Boolean = True
        Dim Oficinaorigen = CType(txbOficinaOrigen.ItemSeleccionado, VelraRo.Oficina)
        If IsNothing(Oficinaorigen) Then
            txbOficinaOrigen.TieneErrorControl = True
            valido = False
        Else
            DocumentoActual.Oficina = Oficinaorigen.Codigo
        End If
        Dim oficinadestino = CType(txbOficinaDestino.ItemSeleccionado, VelraRo.Oficina)
        If IsNothing(oficinadestino) Then
            txbOficinaDestino.TieneErrorControl = True
            valido = False
        Else
            DocumentoActualOtro.Oficina = oficinadestino.Codigo
        End If

        Dim comprobanteorigen = CType(txbDocumentoOrigen.ItemSeleccionado, Comprobante)
        If IsNothing(comprobanteorigen) Then
            txbDocumentoOrigen.TieneErrorControl = True
            valido = False
        Else
            DocumentoActual.TipoComprobante = comprobanteorigen.TipoComprobante
            DocumentoActual.IdComprobante = comprobanteorigen.IdComprobante

        End If

        Dim comprobantedestino = CType(txbDocumentoDestino.ItemSeleccionado, Comprobante)
        If IsNothing(comprobantedestino) Then
            txbDocumentoDestino.TieneErrorControl = True
            valido = False
        Else
            DocumentoActualOtro.TipoComprobante = comprobantedestino.TipoComprobante
            DocumentoActualOtro.IdComprobante = comprobantedestino.IdComprobante

        End If


        Dim numdocorigen As Integer = 0
        ' TryParse leaves 0 when the text is not numeric, so "abc" or an empty field is flagged
        ' the same way as zero or a negative number.
        Integer.TryParse(txbDocOrigen.ValordelControl, numdocorigen)
        If numdocorigen <= 0 Then
            txbDocOrigen.TieneErrorControl = True
            valido = False
        Else
            DocumentoActual.NumeroDocumento = numdocorigen
        End If
        Dim numdocdestino As Integer = 0
        Integer.TryParse(txbDocDestino.ValordelControl, numdocdestino)
        If numdocdestino <= 0 Then
            txbDocDestino.TieneErrorControl = True
            valido = False
        Else
            DocumentoActualOtro.NumeroDocumento = numdocdestino
        End If


        ' The single document date is given to both documents. It must fall in the same year as
        ' Parametros.FechaTrabajo. For example, a working date in one year and a document dated in
        ' the previous year marks the date field as an error.
        Dim Fechaorigen As Date = CDate(dtpFechaDocumento.ValordelControl)
        If IsNothing(Fechaorigen) Then
            dtpFechaDocumento.TieneErrorControl = True
            valido = False
        Else
            If Not Fechaorigen.Year = Parametros.FechaTrabajo.Year Then
                dtpFechaDocumento.TieneErrorControl = True
                valido = False
            Else
                DocumentoActual.FechaDocumento = Fechaorigen
                DocumentoActualOtro.FechaDocumento = Fechaorigen
            End If

        End If
        ' Both headers always take the company's NIT as third party, whatever is typed in the
        ' line's third-party field.
        DocumentoActual.Tercero = Parametros.EmpresaIngreso.Nit
        DocumentoActualOtro.Tercero = Parametros.EmpresaIngreso.Nit
        Dim Detalle = txbDescripcion.ValordelControl
        If String.IsNullOrWhiteSpace(Detalle) Then
            txbDescripcion.TieneErrorControl = True
            valido = False
        Else
            DocumentoActual.Detalle = Detalle
            DocumentoActualOtro.Detalle = Detalle

        End If

        Return valido
    End Function


    ''' <summary>
    ''' Runs when the document field gets focus and the header is valid. If the selected account has
    ''' a Detalla value, it opens the picker for receivables ("C") or payables (any other value) of
    ''' the typed third party in the origin office. The chosen CuentasCP fills the document and
    ''' amount fields and is kept in CuentaCPActual, so AgregaMovimiento can copy its NumDoc, Cuota
    ''' and FechaVence.
    ''' </summary>
    Private Sub TxbDocumento_EntraControl(sender As Object, e As RoutedEventArgs)

        Dim validaDoc = ValidarDocumento()
        If validaDoc Then
            Dim DatosMovimiento = CType(txbCuentaMov.ItemSeleccionado, PlanDeCuentas)
            If Not IsNothing(DatosMovimiento) Then
                ' An account with an empty Detalla opens no picker.
                If String.IsNullOrWhiteSpace(DatosMovimiento.Detalla) Then Return
                Dim EsError As Boolean = False
                Dim idTercero As Long = 0
                Dim idoficinaorigen As Integer = 0
                ' A failed parse leaves 0, which sets EsError. Only the third-party field is
                ' marked; a bad origin office only blocks the picker.
                Long.TryParse(txbTerceroMovimiento.ValordelControl, idTercero)
                Integer.TryParse(txbOficinaOrigen.ValordelControl, idoficinaorigen)
                If idTercero <= 0 Then
                    EsError = True

                    txbTerceroMovimiento.TieneErrorControl = True
                End If
                If idoficinaorigen <= 0 Then EsError = True

                Dim numerodocumentoOrigen = txbDocOrigen.ValordelControl.ToString
                Dim FechaDocumentoOrigen = CDate(dtpFechaDocumento.ValordelControl)
                Dim ComprobateOrigen = CType(txbDocumentoOrigen.ItemSeleccionado, Comprobante)
                Dim NomDocu As String = ""
                If Not IsNothing(ComprobateOrigen) Then
                    ' Builds the document name from the type, the IdComprobante padded to 3 digits
                    ' and the number padded to 7. Example: type "TR", id 4 and number "125" give
                    ' "TR0040000125".
                    NomDocu = ComprobateOrigen.TipoComprobante & ComprobateOrigen.IdComprobante.ToString.PadLeft(3, "0") & numerodocumentoOrigen.PadLeft(7, "0")
                End If

                ' Fixed values passed to the picker: instalment 1, a due date 30 days after the
                ' document date, and a zero payment.
                Dim idcuota As Integer = 1
                Dim Fechavence As DateTime
                Fechavence = FechaDocumentoOrigen.AddDays(30)
                Dim Valorcf As Integer
                Valorcf = 0

                If Not EsError Then
                    'Mostrar la ventana para abonos automaticos
                    Dim Mensaje = "Seleccionar Cuenta por " & IIf(DatosMovimiento.Detalla = "C", "COBRAR", "PAGAR")
                    ' The sender's cancelaFocus flag stays raised only while the modal picker call
                    ' is open.
                    CType(sender, PeldenixTexto).cancelaFocus = True
                    Dim Resp = PeldenixVentana.Mostrar(New frmCuentaCPSeleccionar() With {.TipoCP = DatosMovimiento.Detalla, .Tercero = idTercero, .Establecimiento = 0, .Oficina = idoficinaorigen, .Nombredocumento = NomDocu, .Cuota = idcuota, .FechaVence = Fechavence, .Abono = Valorcf},
                                                    Mensaje, Me, 0, 0, False, False, 0, SizeToContent.Manual)
                    CType(sender, PeldenixTexto).cancelaFocus = False
                    If Not IsNothing(Resp) Then
                        CuentaCPActual = CType(Resp, CuentasCP)

                        txbDocumento.ValordelControl = CuentaCPActual.NumDoc
                        txbValor.ValordelControl = CuentaCPActual.Abono

                    Else
                        ' When the picker is cancelled, CuentaCPActual becomes an empty CuentasCP.
                        ' Its blank NumDoc then keeps AgregaMovimiento from overriding the typed
                        ' invoice data.
                        CuentaCPActual = New CuentasCP

                    End If
                End If
            End If

        End If


    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub
    Private Sub BtnNuevaCC_Click(sender As Object, e As RoutedEventArgs)
        CrearCuentaCP("C")
    End Sub
    ''' <summary>
    ''' After the header validates, opens a multi-select window for the origin office and turns each
    ''' returned account into a line numbered from NumItem. The line's detail names both offices.
    ''' The grid is then rebound, the numbering recomputed and the entry form cleared.
    ''' </summary>
    Private Sub CrearCuentaCP(tipo As String)
        'Valida documento
        If ValidarDocumento() Then
            Dim OficinaOrigen = txbOficinaOrigen.ValordelControl
            Dim Mensaje = "Crear Cuentas por " & IIf(tipo = "C", "COBRAR", "PAGAR")
            Dim Resp = PeldenixVentana.Mostrar(New frmCuentaCPSeleccionarMulti With {.TipoCP = tipo, .Oficina = OficinaOrigen}, Mensaje, Me, 0, 0, False, False, 0, SizeToContent.Manual)
            If Not IsNothing(Resp) Then
                Dim ListacuentasCP As List(Of CuentasCP) = Resp
                For Each cuentacp In ListacuentasCP
                    ' Accounts with a zero or negative payment are skipped and NumItem is not
                    ' advanced, so the item numbers of the added lines stay consecutive.
                    If cuentacp.Abono > 0 Then


                        Dim itemmovimiento As New Movimiento
                        itemmovimiento.Item = NumItem
                        itemmovimiento.Cuenta = cuentacp.Cuenta
                        itemmovimiento.Tercero = cuentacp.Tercero
                        itemmovimiento.TerceroEstablecimiento = cuentacp.Estab
                        ' The cost center comes from the logged-in office, not from the selected
                        ' origin office.
                        itemmovimiento.CentroCosto = Parametros.OficinaIngreso.Codigo
                        itemmovimiento.NumeroFactura = cuentacp.NumDoc
                        itemmovimiento.Detalle = "Traslado Cx" & tipo & " Documento: " & cuentacp.NumDoc & " Desde Oficina: " & OficinaOrigen & " , Hasta Oficina " & txbOficinaDestino.ValordelControl
                        itemmovimiento.Cuota = cuentacp.Cuota
                        itemmovimiento.FechaVencimiento = cuentacp.FechaVence
                        itemmovimiento.Valor = cuentacp.Abono
                        ' A receivable ("C") becomes a credit line and a payable ("P") a debit
                        ' line. Any other Detalla leaves NaturalezaDC at the Movimiento default.
                        If cuentacp.Detalla = "C" Then
                            itemmovimiento.NaturalezaDC = "C"
                        ElseIf cuentacp.Detalla = "P" Then
                            itemmovimiento.NaturalezaDC = "D"
                        End If
                        DocumentoActual.Movimientos.Add(itemmovimiento)
                        NumItem += 1
                    End If
                Next
                ' The grid is set to Nothing before the same list is bound again, so it picks up
                ' items added to that list instance.
                gridMovimientos.Datos = Nothing
                gridMovimientos.Datos = DocumentoActual.Movimientos
                CalcularNumeroItemMov()
                LimpiarFormularioMovimientos()
            End If

        End If

    End Sub
    ''' <summary>
    ''' In edit mode the number of the line being edited is kept. Otherwise the next number is the
    ''' count plus one, so 3 lines give 4.
    ''' </summary>
    Private Sub CalcularNumeroItemMov()
        If EditandoMovimiento Then Return
        NumItem = DocumentoActual.Movimientos.Count + 1
        txbItem.ValordelControl = NumItem
    End Sub
    ''' <summary>
    ''' Replaces the line list with a new instance and binds the grid to it.
    ''' </summary>
    Public Sub LimpiarMovimientos()
        DocumentoActual.Movimientos = New List(Of Movimiento)
        gridMovimientos.Datos = DocumentoActual.Movimientos

    End Sub
    ''' <summary>
    ''' Resets the line entry fields and drops any pending picker account. EditandoMovimiento is
    ''' cleared before CalcularNumeroItemMov, so a fresh item number is computed.
    ''' </summary>
    Private Sub LimpiarFormularioMovimientos()
        EditandoMovimiento = False
        txbCuentaMov.ValordelControl = ""
        txbTerceroMovimiento.ValordelControl = ""
        txbActivo.ValordelControl = ""
        txbDocumento.ValordelControl = ""
        txbDetalleMovimiento.ValordelControl = ""
        txbConcepto.ValordelControl = ""
        txbBase.ValordelControl = ""
        txbCentrodeCostoMovimiento.ValordelControl = ""
        txbControlP.ValordelControl = ""
        txbValor.ValordelControl = ""
        CuentaCPActual = New CuentasCP
        CalcularNumeroItemMov()
        ' btnTipo is locked while any line exists, so the transfer type cannot be changed under
        ' lines already entered.
        If DocumentoActual.Movimientos.Count > 0 Then
            btnTipo.IsEnabled = False
        Else
            btnTipo.IsEnabled = True
        End If
        EditandoMovimiento = False
    End Sub
    ''' <summary>
    ''' Pressing Enter in an empty value field proposes a total from the existing lines: the sum of
    ''' their Creditos when the nature is "C", or their Debitos when it is "D". Example: nature "D"
    ''' with line debits totalling 800 proposes 800.
    ''' </summary>
    Private Sub TxbValor_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbValor.ValordelControl) Then
                If DocumentoActual.Movimientos.Count > 0 Then
                    Dim Naturaleza = txbDC.ValordelControl
                    If Naturaleza = "C" Then
                        txbValor.ValordelControl = DocumentoActual.Movimientos.Sum(Function(a) a.Creditos)
                    ElseIf Naturaleza = "D" Then
                        txbValor.ValordelControl = DocumentoActual.Movimientos.Sum(Function(a) a.Debitos)
                    End If
                End If

            End If
        End If
    End Sub
    Private Sub TxbDC_PresionaTecla(sender As Object, e As KeyEventArgs)

    End Sub
    Private Sub BtnNuevaCP_Click(sender As Object, e As RoutedEventArgs)
        CrearCuentaCP("P")
    End Sub
    ''' <summary>
    ''' Checks the line entry, marking every failing control. An account whose TerCuenta is not "N"
    ''' needs a client as third party. "R" or "I" also need a concept and a positive base. Detail, a
    ''' nature of D or C, and a positive value are always required.
    ''' </summary>
    Private Function ValidarMovimiento() As Boolean
        Dim valido As Boolean = True
        Dim DatosMovimiento = CType(txbCuentaMov.ItemSeleccionado, PlanDeCuentas)
        If IsNothing(DatosMovimiento) Then
            txbCuentaMov.TieneErrorControl = True
            valido = False
        Else
            'Consultar la informacion del TerCuenta
            If Not DatosMovimiento.TerCuenta = "N" Then 'Pide terercero
                Dim Tercero = CType(txbTerceroMovimiento.ItemSeleccionado, BelneLio.Cliente)
                If IsNothing(Tercero) Then
                    txbTerceroMovimiento.TieneErrorControl = True
                    valido = False
                End If

                If DatosMovimiento.TerCuenta = "R" Or DatosMovimiento.TerCuenta = "I" Then 'Pide Concepto y base
                    Dim conceptoMovimiento = txbConcepto.ItemSeleccionado
                    If IsNothing(conceptoMovimiento) Then
                        txbConcepto.TieneErrorControl = True
                        valido = False
                    End If
                    Dim BaseMovimiento As Integer = 0
                    Decimal.TryParse(txbBase.ValordelControl, BaseMovimiento)
                    If BaseMovimiento <= 0 Then
                        txbBase.TieneErrorControl = True
                        valido = False
                    End If
                End If
            End If
        End If
        'Validar el Detalle
        Dim DetalleMovimiento = txbDetalleMovimiento.ValordelControl
        If String.IsNullOrWhiteSpace(DetalleMovimiento) Then
            txbDetalleMovimiento.TieneErrorControl = True
            valido = False
        End If
        'Validar el DC
        Dim NatureMovimiento = txbDC.ValordelControl
        If String.IsNullOrWhiteSpace(NatureMovimiento) Then
            txbDC.TieneErrorControl = True
            valido = False
        Else
            If (NatureMovimiento <> "D") And (NatureMovimiento <> "C") Then
                txbDC.TieneErrorControl = True
                valido = False
            End If
        End If
        'Validar el Valor
        Dim ValorMovimiento As Decimal
        Decimal.TryParse(txbValor.ValordelControl, ValorMovimiento)
        If ValorMovimiento <= 0 Then
            txbValor.TieneErrorControl = True
            valido = False
        End If
        Return valido

    End Function
    ''' <summary>
    ''' Builds the line from the form, creating MovimientoActual when it is Nothing, then either
    ''' replaces the edited line or appends a new one.
    ''' </summary>
    Private Sub AgregaMovimiento()
        If IsNothing(MovimientoActual) Then MovimientoActual = New Movimiento
        Dim validaDoc = ValidarDocumento()
        Dim validaMov = ValidarMovimiento()
        ' Both checks run before this test because each is its own call, so the header and line
        ' errors are shown together.
        If validaDoc And validaMov Then
            Dim DatosMovimiento = CType(txbCuentaMov.ItemSeleccionado, PlanDeCuentas)
            MovimientoActual.Item = txbItem.ValordelControl
            MovimientoActual.Cuenta = DatosMovimiento.Codigo
            ' When a property is passed ByRef, VB copies the parsed result back into it, so a
            ' failed parse stores 0.
            Long.TryParse(txbTerceroMovimiento.ValordelControl, MovimientoActual.Tercero)
            ' The concept is stored as the IVA concept for "I" accounts or the retention concept
            ' for "R" accounts.
            If DatosMovimiento.TerCuenta = "I" Then
                MovimientoActual.ConceptoIva = txbConcepto.ValordelControl
            ElseIf DatosMovimiento.TerCuenta = "R" Then
                MovimientoActual.ConceptoRetencion = txbConcepto.ValordelControl
            End If
            Decimal.TryParse(txbBase.ValordelControl, MovimientoActual.Base)
            MovimientoActual.CodigoActivoFijo = txbActivo.ValordelControl
            Integer.TryParse(txbCentrodeCostoMovimiento.ValordelControl, MovimientoActual.CentroCosto)
            MovimientoActual.NumeroFactura = txbDocumento.ValordelControl
            Integer.TryParse(txbControlP.ValordelControl, MovimientoActual.ControlPerzonalizado)


            MovimientoActual.Detalle = txbDetalleMovimiento.ValordelControl
            MovimientoActual.NaturalezaDC = txbDC.ValordelControl
            Decimal.TryParse(txbValor.ValordelControl, MovimientoActual.Valor)
            ' An account chosen in the picker replaces the typed invoice number and supplies the
            ' instalment and due date.
            If Not IsNothing(CuentaCPActual) AndAlso Not String.IsNullOrWhiteSpace(CuentaCPActual.NumDoc) Then
                MovimientoActual.NumeroFactura = CuentaCPActual.NumDoc
                MovimientoActual.Cuota = CuentaCPActual.Cuota
                MovimientoActual.FechaVencimiento = CuentaCPActual.FechaVence

            End If

            'Agrega o edita
            If EditandoMovimiento Then
                ' In edit mode, the line with the same Item number is replaced at its own index,
                ' so the order of the lines is kept.
                Dim item = DocumentoActual.Movimientos.FirstOrDefault(Function(m) m.Item = MovimientoActual.Item)
                DocumentoActual.Movimientos.Item(DocumentoActual.Movimientos.IndexOf(item)) = MovimientoActual
                EditandoMovimiento = False
            Else
                DocumentoActual.Movimientos.Add(MovimientoActual)
            End If
            'Limpia el objeto para agregar otro movimiento
            MovimientoActual = Nothing
            'Actualiza Grilla
            gridMovimientos.Datos = Nothing
            gridMovimientos.Datos = DocumentoActual.Movimientos
            LimpiarFormularioMovimientos()
            txbCuentaMov.Enfocar()


        End If
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub
    ''' <summary>
    ''' The whole form is cleared only when a transfer type is actually selected.
    ''' </summary>
    Private Sub BtnTipo_Click(sender As Object, e As RoutedEventArgs)
        Dim TipoSeleccionado = SeleccionarTipoTraslado(False)
        If TipoSeleccionado Then
            LimpiarFormulario()
            dtpFechaDocumento.Enfocar()
        End If
    End Sub
    ''' <summary>
    ''' When focus leaves the base field, the value is set to the base times the percentage of the
    ''' selected retention concept ("R") or IVA type ("I"). Example: base 1000 at 19% gives 190.
    ''' With no positive percentage, the value is left as it is.
    ''' </summary>
    Private Sub TxbBase_SaleControl(sender As Object, e As EventArgs)
        Dim cuenta = CType(txbCuentaMov.ItemSeleccionado, ElreNor.PlanDeCuentas)
        If Not IsNothing(cuenta) Then
            'Consulta el terercro de la cuenta
            If Not cuenta.TerCuenta = "N" Then
                Dim porceniva As Decimal = 0
                If cuenta.TerCuenta = "R" Then
                    Dim retencionconceptos = CType(txbConcepto.ItemSeleccionado, RetencionConceptos)
                    If Not IsNothing(retencionconceptos) Then
                        porceniva = retencionconceptos.Porcentaje / 100

                    End If
                ElseIf cuenta.TerCuenta = "I" Then
                    Dim ivaxConceptos = CType(txbConcepto.ItemSeleccionado, IvaTipo)
                    If Not IsNothing(ivaxConceptos) Then
                        porceniva = ivaxConceptos.PorceIva / 100

                    End If
                End If
                If porceniva > 0 Then
                    'Si hay porcentaje a calcular
                    If Not String.IsNullOrWhiteSpace(txbBase.ValordelControl) Then
                        txbValor.ValordelControl = txbBase.ValordelControl * porceniva
                    End If
                End If


            End If

        End If
    End Sub
    ''' <summary>
    ''' Pressing Delete removes the selected grid line through QuitarMovimiento.
    ''' </summary>
    Private Sub GridMovimientos_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            Dim itemgrid = CType(gridMovimientos.ItemSeleccionado, Movimiento)
            QuitarMovimiento(itemgrid)
        End If
    End Sub

    ''' <summary>
    ''' Selecting a grid line loads it into the form for editing through EditarMovimiento.
    ''' </summary>
    Private Sub GridMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim itemgrid = CType(gridMovimientos.ItemSeleccionado, Movimiento)
        EditarMovimiento(itemgrid)
    End Sub
End Class
