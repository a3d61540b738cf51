' Handles the buttons, keys and focus changes of the accounting voucher screen. The handlers work
' on the shared DocumentoActual, its Movimientos list and the NumItem counter. Any path that
' changes the movement list (creating receivable/payable lines, reloading the backup) ends by
' rebinding gridMovimientos to DocumentoActual.Movimientos and calling CalcularDiferencia and
' CalcularNumeroItemMov, so totals and the next item number stay in step. Confirming a movement
' also writes the whole document as JSON to ArchivoBackup, and the reload button reads that file
' back. Movement fields that are entered empty are prefilled from the previous movement or from
' the header.
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports Newtonsoft.Json
Imports VelraRo.Helper
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports AlbeNor.Helpers

Partial Public Class frmComprobanteIngreso
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Opens the receivable ("C") or payable (any other value) creation window for the header third
    ''' party, and turns each returned line into a new movement. Nothing happens unless
    ''' ValidarDocumento returns True, and a window that returns Nothing leaves the document
    ''' unchanged.
    ''' </summary>
    Private Sub CrearCuentaCP(tipo As String)

        If ValidarDocumento() = True Then


            Dim cliente As ClientesEstabConsulta = txbTerceroDocumento.ItemSeleccionado
            Dim oficina As String = txbOficina.ValordelControl
            Dim centrocosto As String = txbCentrodeCostoDocumento.ValordelControl
            Dim numero As String = txbNumero.ValordelControl.ToString
            Dim tipoComprobante = ComprobanteActual.TipoComprobante
            Dim numComprobante = ComprobanteActual.IdComprobante
            ' Builds the document name from the voucher type, the voucher id padded to 3 digits
            ' and the number padded to 7. For example, type "CI", id 5 and number "123" give
            ' "CI0050000123". PadLeft never truncates, so longer values keep their full length.
            Dim nombreDocumento = tipoComprobante & numComprobante.ToString.PadLeft(3, "0") & numero.PadLeft(7, "0")
            Dim fechadoc As Date = dtpFechaDocumento.ValordelControl

            Dim txtTitulo As String = "Crear Cuentas por " & IIf(tipo = "C", "COBRAR", "PAGAR")
            ' The proposed due date is 30 days after the document date, for example day 1 of a
            ' 31-day month gives day 31.
            Dim VentanaDatos = New frmCuentaCPCrear With {
                .TipoCP = tipo,
                .Tercero = cliente.Identificacion,
                .CentroCosto = centrocosto,
                .Nombredocumento = nombreDocumento,
                .FechaVence = fechadoc.AddDays(30)
            }
            ' The result is assigned to a List(Of CuentasCP) below, so the window must return that
            ' type or Nothing.
            Dim lista = PeldenixVentana.Mostrar(VentanaDatos, txtTitulo, Me)
            If Not IsNothing(lista) Then

                Dim listaCuentasCP As List(Of ElreNor.CuentasCP) = lista

                For Each cuenta In listaCuentasCP

                    'verifica si el item viene con un abono, si el item viene con 0 no lo va a agregar

                    If cuenta.Abono > 0 Then
                        'hay que agregar la cuenta por pagar
                        Dim movi = New Movimiento With {
                            .Item = NumItem,
                        .Cuenta = cuenta.Cuenta,
                        .Tercero = cuenta.Tercero,
                        .TerceroEstablecimiento = cuenta.Estab,
                        .CentroCosto = txbCentrodeCostoDocumento.ValordelControl,
                        .NumeroFactura = cuenta.NumDoc,
                        .Detalle = cuenta.Observaciones,
                        .Cuota = CType(cuenta.Cuota, Int16),
                        .FechaVencimiento = cuenta.FechaVence,
                        .Valor = cuenta.Abono
                    }
                        'naturaleza C
                        If cuenta.Detalla = "C" Then
                            movi.NaturalezaDC = "D"
                        ElseIf cuenta.Detalla = "P" Then
                            movi.NaturalezaDC = "C"
                        End If
                        DocumentoActual.Movimientos.Add(movi)
                        NumItem += 1
                    End If
                Next
                ' Clearing Datos before assigning the same list instance makes the second
                ' assignment a real change of value for the grid.
                gridMovimientos.Datos = Nothing
                gridMovimientos.Datos = DocumentoActual.Movimientos
                CalcularDiferencia()
                CalcularNumeroItemMov()
                LimpiarFormularioMovimientos()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Opens the search window in non-audit mode. Only a non-Nothing result is passed to
    ''' CargarDocumento.
    ''' </summary>
    Public Sub BuscarDocumento()
        Dim res = PeldenixVentana.Mostrar(New frmComprobanteBuscar With {.ModoAuditoria = False}, "Buscar Comprobante Contable", Me)

        If Not IsNothing(res) Then
            CargarDocumento(res)
        End If
    End Sub


    ''' <summary>
    ''' Only the Month parts are compared. For example, day 1 and day 31 of the working month both
    ''' give True.
    ''' </summary>
    Private Function FechaComprobanteValida() As Boolean
        Return CDate(dtpFechaDocumento.ValordelControl).Month = Parametros.FechaTrabajo.Month
    End Function

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        BuscarDocumento()
    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        ' Printing only happens for a document with a positive Secuencial. Otherwise the click
        ' does nothing.
        If DocumentoActual.Secuencial > 0 Then

            Dim VentanaDatos = New frmComprobantePrint With {
                .SecuencialDocumento = DocumentoActual.Secuencial
            }

            PeldenixVentana.Mostrar(VentanaDatos, "Imprimir Documento Contable", Me)

        End If

    End Sub

    Private Sub BtnLimpiarMovimiento_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormularioMovimientos()
    End Sub

    ''' <summary>
    ''' When the field is entered empty, it takes the third party and establishment of the last
    ''' movement if that Tercero is positive. Otherwise it takes them from the header selection, if
    ''' there is one.
    ''' </summary>
    Private Sub TxbTerceroMovimiento_EntraControl(sender As Object, e As EventArgs)

        If String.IsNullOrWhiteSpace(txbTerceroMovimiento.ValordelControl) Then

            Dim terceroEncontrado As Boolean = False

            If Not IsNothing(DocumentoActual.Movimientos) Then
                If DocumentoActual.Movimientos.Count > 0 Then
                    Dim ultimoMov As Movimiento = DocumentoActual.Movimientos.Last

                    If ultimoMov.Tercero > 0 Then
                        terceroEncontrado = True
                        txbTerceroMovimiento.SetValorConAuxiliar(ultimoMov.Tercero, ultimoMov.TerceroEstablecimiento)
                    End If
                End If
            End If

            If Not terceroEncontrado Then
                Dim terceroEncabezado As ClientesEstabConsulta = txbTerceroDocumento.ItemSeleccionado
                If Not IsNothing(terceroEncabezado) Then
                    txbTerceroMovimiento.SetValorConAuxiliar(terceroEncabezado.Identificacion, terceroEncabezado.Establecimiento)
                End If
            End If

        End If

    End Sub

    Private Sub TxbCentrodeCostoMovimiento_EntraControl(sender As Object, e As EventArgs)

        ' Copies the header cost center and selects it, so typing replaces it instead of
        ' appending.
        If String.IsNullOrWhiteSpace(txbCentrodeCostoMovimiento.ValordelControl) Then
            txbCentrodeCostoMovimiento.ValordelControl = txbCentrodeCostoDocumento.ValordelControl
            txbCentrodeCostoMovimiento.SeleccionarTodoTexto()
        End If

    End Sub

    ''' <summary>
    ''' The movement is added first, so the backup written next already includes it.
    ''' </summary>
    Private Sub BtnConfirmarMovimiento_Click(sender As Object, e As RoutedEventArgs)
        AgregaMovimiento()
        SalvarDocumentoADisco(DocumentoActual)
    End Sub

    ''' <summary>
    ''' Serializes DocumentoActual, not the argument. Any serialization or write exception is
    ''' caught, so the entry flow continues without a backup.
    ''' </summary>
    Private Sub SalvarDocumentoADisco(MisDatos)

        Try
            Dim JSONstring As String = JsonConvert.SerializeObject(DocumentoActual)
            EscribirJSONenArchivo(JSONstring)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub EscribirJSONenArchivo(texto As String)
        Try

            ' Deleting first means the append-mode writer below starts on an empty file, so the
            ' file holds only the latest snapshot as a single line.
            If File.Exists(ArchivoBackup) Then
                File.Delete(ArchivoBackup)
            End If

            Using objWriter As New System.IO.StreamWriter(ArchivoBackup, True)
                objWriter.WriteLine(texto)
                objWriter.Flush()
                objWriter.Close()
            End Using

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enter on an empty or "0" value field fills in the amount that balances debits and credits.
    ''' </summary>
    Private Sub TxbValor_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then


            If String.IsNullOrWhiteSpace(txbValor.ValordelControl) Or txbValor.ValordelControl = "0" Then
                'Calcula la diferencia entre debitos y creditos
                'cargar automaticamente la diferencia

                Dim diferencia = CalcularDiferencia()

                ' If the difference is 400 with debits 1000 and credits 600, and the user has not
                ' typed the nature, DC becomes "C" and the value becomes 400. If the user chose
                ' "D" while debits exceed credits, the value is left unchanged.
                If diferencia > 0 Then

                    If Not editoNaturaleza Then
                        If DebitosActual > CreditosActual Then
                            txbDC.ValordelControl = "C"
                        Else
                            txbDC.ValordelControl = "D"
                        End If
                    End If

                    Select Case txbDC.ValordelControl
                        Case "C"
                            'Deberia ser credito
                            'pondra lo que este faltando por apagar
                            If DebitosActual > CreditosActual Then
                                txbValor.ValordelControl = diferencia
                            End If

                        Case "D"
                            If DebitosActual < CreditosActual Then
                                txbValor.ValordelControl = diferencia
                            End If
                    End Select
                    ' Focus moves to the confirm button whenever the difference is positive, even
                    ' when no value was filled in.
                    EnfocarControlAsync(btnConfirmarMovimiento)
                End If

            End If

        End If
    End Sub

    Private Sub BtnAbonos_Click(sender As Object, e As RoutedEventArgs)
        ' Anchors the abonos menu to its button before opening it, so it appears at the button.
        menuBtnAbonos.PlacementTarget = btnAbonos
        menuBtnAbonos.IsOpen = True
    End Sub

    ''' <summary>
    ''' When leaving the base field, works out the tax value from the selected account. TerCuenta
    ''' "R" uses the retention concept percentage and its optional rounding multiple, "I" uses the
    ''' IVA type percentage, and "N" or no account gives no tax.
    ''' </summary>
    Private Sub TxbBase_SaleControl(sender As Object, e As EventArgs)

        Dim cuenta As PlanDeCuentas = txbCuenta.ItemSeleccionado
        Dim multiploRedondeo As Decimal = 0
        Dim baseIva As Decimal = 0
        Dim PorcImpuesto As Decimal = 0

        If Not IsNothing(cuenta) Then
            If cuenta.TerCuenta <> "N" Then

                If cuenta.TerCuenta = "R" Then
                    Dim concepto As RetencionConceptos = txbConcepto.ItemSeleccionado
                    If Not IsNothing(concepto) Then
                        PorcImpuesto = concepto.Porcentaje / 100
                        If concepto.Redondea Then
                            multiploRedondeo = concepto.MultiploRedondeo
                        End If
                    End If
                ElseIf cuenta.TerCuenta = "I" Then
                    Dim tipoIva As IvaTipo = txbConcepto.ItemSeleccionado
                    If Not IsNothing(tipoIva) Then
                        PorcImpuesto = tipoIva.PorceIva / 100
                    End If
                End If

                If PorcImpuesto > 0 Then
                    If Not String.IsNullOrWhiteSpace(txbBase.ValordelControl) Then
                        ' Example: base 1000000 with a concept Porcentaje of 4 gives PorcImpuesto
                        ' 0.04 and baseIva 40000.
                        baseIva = txbBase.ValordelControl * PorcImpuesto
                    End If
                End If
            End If
        End If

        Dim valorBase As Decimal = 0
        ' If the text is not numeric, TryParse leaves valorBase at 0, and the base field is then
        ' not rewritten.
        Decimal.TryParse(txbBase.ValordelControl, valorBase)

        If valorBase > 0 Then
            txbBase.ValordelControl = Math.Round(valorBase, 2)
        End If

        ' baseIva can only be positive when cuenta was set, so cuenta is not Nothing here. The
        ' rounding multiple is applied only to retention accounts.
        If baseIva > 0 Then
            If cuenta.TerCuenta = "R" Then
                If multiploRedondeo > 0 Then
                    baseIva = RedondearEnMultiplos(baseIva, multiploRedondeo)
                End If
            End If
            txbValor.ValordelControl = Math.Round(baseIva, 2)
        End If

    End Sub

    ''' <summary>
    ''' When entered empty, copies the last movement's Detalle unless that detail is blank or the
    ''' movement is an EsAbonoCancela line. In those cases it falls back to the header detail.
    ''' </summary>
    Private Sub TxbDetalleMovimiento_EntraControl(sender As Object, e As RoutedEventArgs)

        If String.IsNullOrWhiteSpace(txbDetalleMovimiento.ValordelControl) Then

            Dim detalleEncontrado As Boolean = False
            If Not IsNothing(DocumentoActual.Movimientos) Then
                If DocumentoActual.Movimientos.Count > 0 Then
                    Dim ultimoMov As Movimiento = DocumentoActual.Movimientos.Last

                    If Not String.IsNullOrWhiteSpace(ultimoMov.Detalle) Then
                        If Not ultimoMov.EsAbonoCancela Then
                            detalleEncontrado = True
                            txbDetalleMovimiento.ValordelControl = ultimoMov.Detalle
                        End If
                    End If
                End If
            End If
            If Not detalleEncontrado Then
                txbDetalleMovimiento.ValordelControl = txbDetalleDocumento.ValordelControl
            End If

            txbDetalleMovimiento.SeleccionarTodoTexto()
        End If

    End Sub

    Private Sub TxbDC_PresionaKey(sender As Object, e As KeyEventArgs)
        ' Only D and C are accepted, and e.Key.ToString gives "D" or "C". Any other key is marked
        ' handled so it never reaches the field. Setting editoNaturaleza stops Enter on the value
        ' field from overriding the nature chosen here.
        If e.Key = Key.D Or e.Key = Key.C Then
            txbDC.ValordelControl = e.Key.ToString
            txbDC.SeleccionarTodoTexto()
            editoNaturaleza = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub BtnNuevaCC_Click(sender As Object, e As RoutedEventArgs)
        CrearCuentaCP("C")
    End Sub

    Private Sub BtnNuevaCP_Click(sender As Object, e As RoutedEventArgs)
        CrearCuentaCP("P")
    End Sub

    Private Sub BtnAnular_Click(sender As Object, e As RoutedEventArgs)

        ' Documents generated in inventory cannot be voided here, and voiding needs an explicit
        ' Yes.
        If Not GeneradoEnInventario Then
            Dim Res = PeldenixMensaje.Mostrar("¿Esta seguro que desea ANULAR el documento?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)

            If Res = MessageBoxResult.Yes Then
                AnularDocumento()
            End If
        Else
            PeldenixMensaje.Mostrar("El documento fue generado en inventario, no se puede modificar por este menu", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    Private Sub BtnRecuperar_Click(sender As Object, e As RoutedEventArgs)


        ' Same inventory guard and confirmation as voiding, before RecuperarDocumento runs.
        If Not GeneradoEnInventario Then
            Dim Res = PeldenixMensaje.Mostrar("¿Esta seguro que desea RECUPERAR el documento?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If Res = MessageBoxResult.Yes Then
                RecuperarDocumento()
            End If

        Else
            PeldenixMensaje.Mostrar("El documento fue generado en inventario, no se puede modificar por este menu", "Accion Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    ''' <summary>
    ''' Loads the selected movement into the editor. The PageUp/PageDown handler below also calls
    ''' this after moving the selection.
    ''' </summary>
    Private Sub GridMovimientos_SeleccionaItemDobleClick(sender As Object, e As EventArgs)
        Dim movi As Movimiento = gridMovimientos.ItemSeleccionado
        EditarMovimiento(movi)
    End Sub

    ''' <summary>
    ''' The Delete key removes the selected movement. Exceptions, such as those with no selection,
    ''' are caught.
    ''' </summary>
    Private Sub GridMovimientos_PresionaTecla(sender As Object, e As KeyEventArgs)

        Try
            'Si presiona la tecla Supr
            If e.Key = Key.Delete Then
                Dim movi As Movimiento = gridMovimientos.ItemSeleccionado
                QuitarMovimiento(movi)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub TxbNumero_EntraControl(sender As Object, e As RoutedEventArgs)
        TimerActualizaNumSiguiente.Stop()
    End Sub

    ''' <summary>
    ''' Renumbers the items from 1 in list order. For example, items 1, 3 and 4 left after a
    ''' deletion become 1, 2 and 3. The grid is then rebound.
    ''' </summary>
    Private Sub RecalcularNumItemMovimientos(mostrarResultado As Boolean)
        Try

            'Recalcular Item movimientos
            Dim numItem As Integer = 1
            For Each mov As Movimiento In DocumentoActual.Movimientos
                mov.Item = numItem
                numItem += 1
            Next
            gridMovimientos.Datos = Nothing
            gridMovimientos.Datos = DocumentoActual.Movimientos

        Catch ex As Exception

        End Try

    End Sub

    Private Sub GridMovimientos_ArrastroAfueraGrid(sender As Object, e As DevExpress.Xpf.Core.DragRecordOverEventArgs)


        Try
            ' Marks any record dragged over the grid as a copy and ends further handling of the
            ' event.
            e.Effects = DragDropEffects.Copy
            e.Handled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnDigitalizar_Click(sender As Object, e As RoutedEventArgs)
        ' Opens the scanning window at 700 by 1100 with the current document, but only for a
        ' positive Secuencial.
        If DocumentoActual.Secuencial > 0 Then
            Dim ventana = New frmComprobanteDigitaliza With {
                    .DocumentoActual = DocumentoActual
                }
            Dim res = PeldenixVentana.Mostrar(ventana, "Escaneos del Documento Contable", Me, 700, 1100)

        End If
    End Sub

    Private Sub UserControl_PreviewKeyDown(sender As Object, e As KeyEventArgs)

        ' F12 saves only when the save button is enabled, so it is subject to the same rule as
        ' clicking the button.
        If e.Key = Key.F12 Then

            If btnGuardar.IsEnabled Then
                BtnGuardar_Click(Nothing, Nothing)
            End If

        End If

    End Sub

    Private Sub TxbObservaciones_EntraControl(sender As Object, e As RoutedEventArgs)
        ' Switches the observations field to text input and enlarges it while editing. The leave
        ' handler restores a height of 26.
        txbObservaciones.TipodeDatos = TipodeDato.Cadena
        txbObservaciones.Height = 80
    End Sub

    Private Sub TxbObservaciones_SaleControl(sender As Object, e As EventArgs)
        txbObservaciones.Height = 26
    End Sub

    ''' <summary>
    ''' Returns Nothing when the backup cannot be read or parsed.
    ''' </summary>
    Private Function CargarDocContabDisco() As Documento
        Try
            Dim documentoContabilidad = File.ReadAllText(ArchivoBackup)
            Return JsonConvert.DeserializeObject(Of Documento)(documentoContabilidad)

        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Replaces DocumentoActual with the backup snapshot, then renumbers the items and recalculates
    ''' the totals so they match the reloaded list.
    ''' </summary>
    Private Sub BtnReCargar_Click(sender As Object, e As RoutedEventArgs)

        Try
            If File.Exists(ArchivoBackup) Then
                Dim docCargado = CargarDocContabDisco()
                If Not IsNothing(docCargado) Then
                    DocumentoActual = docCargado
                    gridMovimientos.Datos = Nothing
                    gridMovimientos.Datos = DocumentoActual.Movimientos
                    RecalcularNumItemMovimientos(True)
                    CalcularDiferencia()
                    CalcularNumeroItemMov()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When leaving the concept field, sets the base to the sum of Debitos over all movements,
    ''' rounded to 2 decimals. For example, 1200.5 and 300.25 give 1500.75. With no movements the
    ''' base is 0.
    ''' </summary>
    Private Sub TxbConcepto_SaleControl(sender As Object, e As EventArgs)

        Try
            If DocumentoActual.Movimientos.Count > 0 Then

                Dim TotalValor = DocumentoActual.Movimientos.Sum(Function(a) a.Debitos)
                txbBase.ValordelControl = Math.Round(TotalValor, 2)

            Else
                txbBase.ValordelControl = 0
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpFechaDocumento_SaleControl(sender As Object, e As EventArgs)
        ' Uses the same month-only comparison as FechaComprobanteValida to flag the date field and
        ' explain why in the tooltip.
        If Not (CDate(dtpFechaDocumento.ValordelControl).Month = Parametros.FechaTrabajo.Month) Then
            dtpFechaDocumento.TieneErrorControl = True
            dtpFechaDocumento.ToolTip = "El mes es diferente al de la fecha de trabajo"
        Else
            dtpFechaDocumento.TieneErrorControl = False
            dtpFechaDocumento.ToolTip = Nothing
        End If
    End Sub

    Private Sub btnHistorico_Click(sender As Object, e As RoutedEventArgs)
        ' Opens the list of earlier versions in a new tab only when there are any. The tab gets a
        ' random number string as CodInstanciaActual.
        If DocumentoActual.ListaDocumentosANT.Count > 0 Then
            Dim Titulo = "Comprobantes Modificados"
            Dim Contexto As New frmListaComprobantesANT With {
                    .ListaDocumentosAnt = DocumentoActual.ListaDocumentosANT,
                    .ComprobanteSelec = DocumentoActual
                    }
            Dim mimenu As PeldenixMenu
            mimenu = New PeldenixMenu With {.CodInstanciaActual = New Random().NextDouble.ToString()}
            Dim Icono As New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ReportePrev_20x20.png", UriKind.Relative))
            frmPrincipal.AbrirFormularioEnTab(Contexto, Titulo, Icono, mimenu)

        End If
    End Sub

    Private Sub txbCuenta_PresionaTecla(sender As Object, e As KeyEventArgs)

        ' PageUp (Key.Prior) and PageDown (Key.Next) in the account field move the grid selection
        ' and load that movement for editing.
        If e.Key = Key.Prior Then
            gridMovimientos.EnfocarAnteriorItem()
            GridMovimientos_SeleccionaItemDobleClick(gridMovimientos, Nothing)
        ElseIf e.Key = Key.Next Then
            gridMovimientos.EnfocarSiguienteItem()
            GridMovimientos_SeleccionaItemDobleClick(gridMovimientos, Nothing)
        End If

    End Sub

End Class
