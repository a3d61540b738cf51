' Builds a treasury disbursement voucher: the user picks an office and a third party, adds
' payments against that party's payable balances, and can apply part of those payments to the
' party's outstanding obligations as deductions. Every action edits the shared listaMovimientos,
' then rebuilds the payments grid, the obligations grid and the totals from it, so the grids are
' never edited directly. Saving groups the movements by payment form into treasury documents,
' derives a balanced accounting document and optionally a budget document for each, then posts
' them in sequence and links each obligation to the saved vouchers. The office must be chosen
' first, because leaving it loads the document configuration and the accounting voucher type that
' saving relies on.
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports GarroRa
Imports AlbeNor
Imports MaterialDesignThemes.Wpf
Imports ZalvaBex
Imports System.Windows
Imports DevExpress.Xpf.Bars
Imports Newtonsoft.Json


Public Class frmComprobanteEgreso

    ''' <summary>
    ''' Document configurations for the chosen office, filled by CargarConfigTipo; saving refuses to
    ''' run while it is empty, and only its first entry is used for the voucher type and the budget
    ''' check.
    ''' </summary>
    Private listaConfigOficina As List(Of ConfigTipoDocOficina)
    ''' <summary>
    ''' Payable balances per document and installment for the selected third party, loaded by
    ''' ConsultaCP; btnPagar_Click uses it both to offer available balances and to cap each new
    ''' payment.
    ''' </summary>
    Private listaSaldoDetalle As List(Of SaldosDetalles)
    ''' <summary>
    ''' Working list of PAGO and OBLIGACION movements, plus CONTRAPARTIDA rows when a saved voucher
    ''' is loaded; every grid, total and saved document is built from this list.
    ''' </summary>
    Private listaMovimientos As New List(Of MovimientosTesoreria)
    ''' <summary>
    ''' Bank accounts used to turn a payment's bank number into its ledger account when the
    ''' counterpart entry is built.
    ''' </summary>
    Public listaCuentasBancarias As New List(Of CuentaBancariaVista)
    ''' <summary>
    ''' Obligations pending for the third party; when it holds any, saving needs at least one
    ''' OBLIGACION movement.
    ''' </summary>
    Private ListaObligaciones As New List(Of PagosPorTerceroReporte)
    ''' <summary>
    ''' Treasury concepts of type "D", searched by id when an obligation is turned into a movement
    ''' to get its ledger account.
    ''' </summary>
    Private listaConceptos As New List(Of ConceptoTesoreria)
    ''' <summary>
    ''' Accounting voucher type for the chosen office; its TipoComprobante and IdComprobante are
    ''' copied into every accounting document built on save.
    ''' </summary>
    Private ComprobanteActual As New Comprobante
    ''' <summary>
    ''' Next Item number to hand out; it is kept one past the last numbered movement after removals
    ''' and after loading a saved voucher.
    ''' </summary>
    Private NumItem As Integer = 1
    ''' <summary>
    ''' Guards the one-time setup in UserControl_Loaded, since a WPF control raises Loaded again
    ''' each time it re-enters the visual tree.
    ''' </summary>
    Private CargoForm As Boolean = False
    ''' <summary>
    ''' Sets up the payments grid; each column's Dato is the PagoMaster property it binds to, and
    ''' the detail grid is fed from each row's Detalles list, one line per payment form.
    ''' </summary>
    Private Sub CrearGrillaPagos()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Concepto", .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        gridMovimientos.PermitirOrdenarColumnas = False
        gridMovimientos.Columnas = listaColumnas
        gridMovimientos.GrillaDetalleCampo = "Detalles"
        gridMovimientos.GrillaDetalle = CrearGrillaDetallePagos()

        ' The context menu entry removes the selected payment group through QuitarMovimiento.
        Dim MenuQuitar As New BarButtonItem
        MenuQuitar.Content = "Quitar Movimiento"
        MenuQuitar.Glyph = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler MenuQuitar.ItemClick, AddressOf MenuQuitar_ItemClick
        gridMovimientos.AccionesMenu.Add(MenuQuitar)
    End Sub
    ''' <summary>
    ''' Same layout as the payments grid minus Documento and Cuota, because obligation rows are
    ''' grouped by concept rather than by document and installment.
    ''' </summary>
    Private Sub CrearGrillaObligaciones()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Concepto", .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Total", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})
        gridObligaciones.PermitirOrdenarColumnas = False
        gridObligaciones.Columnas = listaColumnas
        gridObligaciones.GrillaDetalleCampo = "Detalles"
        gridObligaciones.GrillaDetalle = CrearGrillaDetalleObligaciones()

        Dim MenuQuitar = New BarButtonItem
        MenuQuitar.Content = "Quitar Movimiento"
        MenuQuitar.Glyph = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler MenuQuitar.ItemClick, AddressOf MenuQuitarObligacion_ItemClick
        gridObligaciones.AccionesMenu.Add(MenuQuitar)
    End Sub
    ''' <summary>
    ''' Detail rows here are the MovimientosTesoreria grouped under one PagoMaster, so the columns
    ''' bind directly to movement properties.
    ''' </summary>
    Private Function CrearGrillaDetallePagos() As PeldenixGrilla
        Dim grillaDet = New PeldenixGrilla
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FormaPago", .Titulo = "FormaPago", .TipoDato = TipoDatoGrilla.Numero, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado})
        grillaDet.Columnas = listaColumnas
        Return grillaDet
    End Function
    ''' <summary>
    ''' Detail rows are the OBLIGACION movements of one concept, showing which obligation number and
    ''' which payment form each deduction came from.
    ''' </summary>
    Private Function CrearGrillaDetalleObligaciones() As PeldenixGrilla
        Dim grillaDet = New PeldenixGrilla
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Documento", .Titulo = "Obligación", .TipoDato = TipoDatoGrilla.Numero, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FormaPago", .Titulo = "Forma de pago", .TipoDato = TipoDatoGrilla.Numero, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado})
        grillaDet.Columnas = listaColumnas
        Return grillaDet
    End Function
    Private Sub MenuQuitar_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarMovimiento()
    End Sub
    Private Sub MenuQuitarObligacion_ItemClick(sender As Object, e As ItemClickEventArgs)
        ' Removes every OBLIGACION movement with the selected concept, which matches how
        ' ConstruirVistaObligaciones groups them, so the whole row disappears. Item numbers are
        ' not renumbered here, so gaps can remain until the next removal of a payment.
        Dim obligacionSeleccionada = CType(Me.gridObligaciones.ItemSeleccionado, ObligacionMaster)
        If obligacionSeleccionada Is Nothing Then Return
        Dim result = PeldenixMensaje.Mostrar("¿Está seguro que desea eliminar el movimiento seleccionado?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question)
        If result <> MessageBoxResult.Yes Then Return
        listaMovimientos.RemoveAll(Function(x) x.TipoMovimiento = "OBLIGACION" AndAlso x.Concepto = obligacionSeleccionada.Concepto)
        Me.gridMovimientos.Datos = Nothing
        Me.gridMovimientos.Datos = ConstruirVistaPagos()
        Me.gridObligaciones.Datos = Nothing
        Me.gridObligaciones.Datos = ConstruirVistaObligaciones()
        ActualizarTotales()
        ValidarBotonGuardar()
    End Sub

    ''' <summary>
    ''' Removes the first movement matching the selected row's Documento and Cuota, cascading to
    ''' obligations funded by that payment, then renumbers every Item and relinks
    ''' ItemMovimientoOrigen by Id so the origin references stay correct after the shift.
    ''' </summary>
    Private Sub QuitarMovimiento()

        Dim pagoSeleccionado = CType(Me.gridMovimientos.ItemSeleccionado, PagoMaster)

        If pagoSeleccionado Is Nothing Then Return

        ' A group can hold several payment forms for the same document and installment; only the
        ' first match is taken, so the other rows of the group stay in the list.
        Dim fila = listaMovimientos.FirstOrDefault(Function(x) x.Documento = pagoSeleccionado.Documento AndAlso x.Cuota = pagoSeleccionado.Cuota)
        If fila Is Nothing Then Return

        Try
            ' Obligations point at their funding payment through IdMovimientoOrigen, so removing a
            ' payment alone would leave deductions with no source; the user must accept removing
            ' them too, or nothing is removed. A payment with no linked obligations is removed
            ' without a prompt.
            If fila.TipoMovimiento = "PAGO" Then
                Dim obligaciones = listaMovimientos.Where(Function(x) x.TipoMovimiento = "OBLIGACION" AndAlso x.IdMovimientoOrigen = fila.Id).ToList()
                If obligaciones.Any() Then
                    Dim resp = PeldenixMensaje.Mostrar($"El pago seleccionado tiene {obligaciones.Count} obligaciones asociadas. ¿Desea eliminarlas también?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question)

                    If resp <> MessageBoxResult.Yes Then
                        Return
                    End If

                    For Each ob In obligaciones
                        listaMovimientos.Remove(ob)
                    Next
                End If
            Else
                Dim result = PeldenixMensaje.Mostrar("¿Está seguro que desea eliminar el movimiento seleccionado?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question)
                If result <> MessageBoxResult.Yes Then Return
            End If

            listaMovimientos.Remove(fila)

            ' Items are renumbered 1..n in list order; for example removing item 2 of 4 turns
            ' items 3 and 4 into 2 and 3.
            Dim nuevoItem As Integer = 1
            For Each mov In listaMovimientos
                mov.Item = nuevoItem
                nuevoItem += 1
            Next

            ' ItemMovimientoOrigen is a display copy of the origin's Item, so it is reset and
            ' looked up again by Id after renumbering; an obligation whose origin is gone ends
            ' with 0.
            For Each mov In listaMovimientos
                mov.ItemMovimientoOrigen = 0
                If Not String.IsNullOrWhiteSpace(mov.IdMovimientoOrigen) Then
                    Dim origen = listaMovimientos.FirstOrDefault(Function(m) m.Id = mov.IdMovimientoOrigen)

                    If origen IsNot Nothing Then
                        mov.ItemMovimientoOrigen = origen.Item
                    End If
                End If
            Next

            ' After the loop nuevoItem is one past the last Item, so the next movement added
            ' continues the sequence.
            NumItem = nuevoItem
            Me.gridMovimientos.Datos = Nothing
            Me.gridMovimientos.Datos = ConstruirVistaPagos()

            Me.gridObligaciones.Datos = Nothing
            Me.gridObligaciones.Datos = ConstruirVistaObligaciones()
            ActualizarTotales()

            ValidarBotonGuardar()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Icons are loaded as pack URIs from the AlbeNor assembly resources, so these files must be
    ''' embedded there.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        Me.btnGuardar.Icono = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        Me.btnLimpiar.Icono = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.btnSalir.Icono = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.btnPagarObligaciones.Icono = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/CajaDinero_32x32.png", UriKind.Relative))
        Me.btnBuscar.Icono = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Opens the payables window with the remaining balance of each document and installment, then
    ''' turns every positive payment-form amount that comes back into a PAGO movement, refusing
    ''' amounts that would exceed the balance.
    ''' </summary>
    Private Sub btnPagar_Click(sender As Object, e As RoutedEventArgs)
        ' Remaining balance equals the loaded balance minus all movements already recorded for
        ' that document and installment; for example a balance of 1000 with 400 already entered
        ' offers 600, and fully used balances are dropped by the filter.
        Dim saldosDisponibles = listaSaldoDetalle.Select(Function(saldo)
                                                             Return New SaldosDetalles With {
                                                                 .NumDoc = saldo.NumDoc,
                                                                 .Cuota = saldo.Cuota,
                                                                 .Saldo = saldo.Saldo - listaMovimientos.
                                                                 Where(Function(m) m.Documento = saldo.NumDoc AndAlso m.Cuota = saldo.Cuota).Sum(Function(m) m.Total),
                                                                 .Tercero = saldo.Tercero,
                                                                 .Cuenta = saldo.Cuenta
                                                  }
                                                         End Function).Where(Function(s) s.Saldo > 0).ToList()
        If String.IsNullOrWhiteSpace(Me.txbOficina.ValordelControl) Then
            Call PeldenixMensaje.Mostrar("Debe seleccionar una oficina")
            Return
        End If
        Dim AbonosCuentasPagos = PeldenixVentana.Mostrar(New frmCuentasEgresoXPagar With {.Tercero = Me.txbTercero.ValordelControl, .Oficina = Me.txbOficina.ValordelControl, .listaSaldos = saldosDisponibles}, "Abono Cuentas por PAGAR", Me, 450, 1350, False, False, 0, SizeToContent.Manual, 0, 0, 0)
        If Not IsNothing(AbonosCuentasPagos) Then
            Dim listaCuentas = CType(AbonosCuentasPagos, List(Of CuentasCP))
            For Each cuenta In listaCuentas
                If cuenta.FormasPago IsNot Nothing Then
                    For Each fp In cuenta.FormasPago
                        If fp.Valor > 0 Then
                            ' Only earlier PAGO amounts count here, taken from TotalOriginal; with
                            ' a balance of 1000, 700 already paid and 400 new, 1100 exceeds 1000,
                            ' so a warning is shown and this payment form is skipped while the
                            ' others continue.
                            Dim totalAbonado = listaMovimientos.Where(Function(m) m.Documento = cuenta.NumDoc AndAlso m.Cuota = cuenta.Cuota AndAlso m.TipoMovimiento = "PAGO").Sum(Function(m) m.TotalOriginal)
                            Dim nuevoValor = fp.Valor
                            Dim saldoActual = listaSaldoDetalle.FirstOrDefault(Function(s) s.NumDoc = cuenta.NumDoc AndAlso s.Cuota = cuenta.Cuota)
                            ' A returned document with no matching balance is skipped silently.
                            If saldoActual IsNot Nothing Then
                                If (totalAbonado + nuevoValor) > saldoActual.Saldo Then
                                    PeldenixMensaje.Mostrar($"No puedes abonar. Ya llevas {totalAbonado:N0} y el saldo es {saldoActual.Saldo:N0}", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                                Else
                                    Dim item As New MovimientosTesoreria With {.Id = Guid.NewGuid.ToString, .Item = NumItem, .FormaPagoId = fp.Id, .Cuenta = cuenta.Cuenta, .CuentaConcepto = cuenta.Concepto.CuentaContable, .FormaPago = fp.NombreFormaPago, .CuentaBanco = fp.NumCuenta, .Concepto = cuenta.Concepto.Nombre, .Tercero = cuenta.Tercero, .Documento = cuenta.NumDoc, .Cuota = cuenta.Cuota, .Total = nuevoValor, .TotalOriginal = nuevoValor, .FechaVence = cuenta.FechaVence, .IdConcepto = cuenta.Concepto.Id, .FuentePto = cuenta.Concepto.FuentePto, .CtaPto = cuenta.Concepto.CuentaPresupuestal, .TipoMovimiento = "PAGO", .CentroCosto = cuenta.CentroCosto}
                                    ' The description says the document is cancelled only when the
                                    ' amounts of all payment forms equal the final balance;
                                    ' otherwise it is a partial payment.
                                    If cuenta.ValorFormasPago = cuenta.SaldoFinal Then
                                        item.Descripcion = "Cancela Documento: " & cuenta.NumDoc & " Con Forma de pago " & fp.NombreFormaPago & " y banco " & fp.NumCuenta
                                    Else
                                        item.Descripcion = "Abona a Documento: " & cuenta.NumDoc & " Con Forma de pago " & fp.NombreFormaPago & " y banco " & fp.NumCuenta
                                    End If
                                    listaMovimientos.Add(item)
                                    NumItem += 1
                                End If
                            End If
                        End If

                    Next
                End If
            Next
            ' Each grid's data is cleared before it is set again, which makes the grid rebind to
            ' the freshly built list instead of keeping its old items.
            Me.gridMovimientos.Datos = Nothing
            Me.gridMovimientos.Datos = ConstruirVistaPagos()

            Me.gridObligaciones.Datos = Nothing
            Me.gridObligaciones.Datos = ConstruirVistaObligaciones()

            ActualizarTotales()
            ValidarBotonGuardar()
        End If

    End Sub
    ''' <summary>
    ''' Makes one treasury document per FormaPagoId. Obligations copy the FormaPagoId of their
    ''' funding payment, so each deduction lands in the same document as the payment it reduces.
    ''' </summary>
    Private Function ConstruirDocumentosTesoreria() As List(Of DocumentoTesoreria)
        Dim listaDocumentos As New List(Of DocumentoTesoreria)

        Dim agrupadoPorFormaPago = listaMovimientos.GroupBy(Function(x) x.FormaPagoId)

        For Each grupoFormaPago In agrupadoPorFormaPago
            ' Validar que todos los movimientos tengan el mismo Tercero
            If grupoFormaPago.Select(Function(x) x.Tercero).Distinct().Count() > 1 Then
                Throw New Exception("No puedes mezclar terceros en un mismo documento")
            End If

            ' ValorTotal adds only PAGO amounts; deductions are recorded as movements but are not
            ' subtracted here. Header fields such as payment form, account, due date and cost
            ' center come from the group's first movement.
            Dim pagoAgrupado As New DocumentoTesoreria With {
        .Id = Guid.NewGuid.ToString,
        .IdOficina = CType(Me.txbOficina.ValordelControl, Integer),
        .IdTipoConfigDoc = Me.cbxTipoConfigDoc.ValordelControl,
        .Tercero = grupoFormaPago.First.Tercero,
        .ValorTotal = grupoFormaPago.Where(Function(m) m.TipoMovimiento = "PAGO").Sum(Function(x) x.Total),
        .UsuarioCrea = Parametros.UsuarioIngreso.Login,
        .Estado = True,
        .FechaUlActualizacion = Now,
        .FechaDoc = Now,
        .Observaciones = $"FP: {grupoFormaPago.First.FormaPago} - CTA: {grupoFormaPago.First.Cuenta} egreso",
        .Terminal = Parametros.UsuarioIngreso.Terminal,
        .Movimientos = grupoFormaPago.ToList(),
        .FechaVence = grupoFormaPago.First.FechaVence,
        .CentroCosto = grupoFormaPago.First.CentroCosto
    }

            listaDocumentos.Add(pagoAgrupado)
        Next
        Return listaDocumentos
    End Function
    ''' <summary>
    ''' Builds one accounting document per treasury document, in the same order, which btnGuardar
    ''' relies on when it pairs them by index.
    ''' </summary>
    Private Function ConstruirDocumentosContables(ByVal listaDocsTesoreria As List(Of DocumentoTesoreria)) As List(Of Documento)
        Dim listaDocumentos As New List(Of Documento)
        For Each docTesoreria In listaDocsTesoreria
            Dim documentoContable As New Documento With {
            .Oficina = docTesoreria.IdOficina,
            .TipoComprobante = ComprobanteActual.TipoComprobante,
            .IdComprobante = ComprobanteActual.IdComprobante,
            .FechaDocumento = Date.Now,
            .Detalle = "Comprobante hecho desde recibo de egreso",
            .Tercero = docTesoreria.Tercero,
            .CentroCostoPredeterminado = docTesoreria.CentroCosto,
            .Movimientos = New List(Of Movimiento)
        }
            ' Copied into a new list so the counterpart entry added below does not go into the
            ' treasury document's own Movimientos, which are saved without it.
            Dim listaMovimientosTes = New List(Of MovimientosTesoreria)
            listaMovimientosTes.AddRange(docTesoreria.Movimientos)

            'crear movimiento contraparte sobre el movimiento de pago
            Dim movimientoPagoTes = listaMovimientosTes.FirstOrDefault(Function(x) x.TipoMovimiento = "PAGO")
            If movimientoPagoTes Is Nothing Then
                Throw New Exception("No existe movimiento de pago para generar contrapartida")
            End If

            ' The bank ledger account comes from the first PAGO's bank number. This throws, and
            ' saving stops with a message, if that number is not in listaCuentasBancarias, which
            ' stays empty when CargarCuentasBancarias fails.
            Dim movimientoCtaPagoTes = listaCuentasBancarias.FirstOrDefault(Function(c) c.NumCuenta = movimientoPagoTes.CuentaBanco)
            If movimientoCtaPagoTes Is Nothing Then
                Throw New Exception($"No se encontró cuenta bancaria: {movimientoPagoTes.CuentaBanco}")
            End If

            'datos para crear movimiento contraparte
            Dim valorCaja = listaMovimientosTes.Where(Function(x) x.TipoMovimiento = "PAGO").Sum(Function(x) x.Total)
            Dim valorCxP = listaMovimientosTes.Where(Function(x) x.TipoMovimiento = "OBLIGACION").Sum(Function(x) x.Total)
            Dim valorContraparte = valorCaja - valorCxP

            Dim movContraParte As New MovimientosTesoreria With {
            .Id = Guid.NewGuid.ToString,
            .Item = listaMovimientosTes.Count + 1,
            .Cuenta = movimientoCtaPagoTes.CodCuenta,
            .CuentaConcepto = movimientoCtaPagoTes.CodCuenta,
            .FormaPago = movimientoPagoTes.FormaPago,
            .CuentaBanco = movimientoPagoTes.CuentaBanco,
            .Concepto = "CONTRAPARTIDA",
            .Tercero = movimientoPagoTes.Tercero,
            .Documento = movimientoPagoTes.Documento,
            .Cuota = movimientoPagoTes.Cuota,
            .Descripcion = $"Forma de Pago {movimientoPagoTes.FormaPago}",
            .Total = valorContraparte,
            .FechaVence = movimientoPagoTes.FechaVence,
            .TipoMovimiento = "CONTRAPARTIDA"
        }
            listaMovimientosTes.Add(movContraParte)


            ' Only PAGO movements become debits; OBLIGACION and CONTRAPARTIDA become credits. Each
            ' line posts to the movement's concept account, and the counterpart's concept account
            ' is the bank ledger account.
            Dim listaMovimientosConContraParte = listaMovimientosTes.Where(Function(x) x.TipoMovimiento = "PAGO" OrElse x.TipoMovimiento = "OBLIGACION" OrElse x.TipoMovimiento = "CONTRAPARTIDA").ToList()
            Dim item As Integer = 1
            For Each movimiento In listaMovimientosConContraParte
                Dim nuevoMovCont As New Movimiento With {
                    .Item = item,
                    .Cuenta = movimiento.CuentaConcepto,
                    .Tercero = CLng(movimiento.Tercero),
                    .NumeroFactura = movimiento.Documento,
                    .Cuota = CShort(movimiento.Cuota),
                    .Detalle = movimiento.Descripcion,
                    .Valor = movimiento.Total,
                    .CentroCosto = docTesoreria.CentroCosto,
                    .NaturalezaDC = If(movimiento.TipoMovimiento = "PAGO", "D", "C"),
                    .FechaVencimiento = movimiento.FechaVence,
                    .EsAbonoCancela = True
                }
                documentoContable.Movimientos.Add(nuevoMovCont)
                item += 1
            Next

            listaDocumentos.Add(documentoContable)
        Next
        Return listaDocumentos
    End Function
    ''' <summary>
    ''' Builds one budget document per treasury document, turning each non-counterpart movement into
    ''' a debit line on its budget account and summing those lines into the document value.
    ''' </summary>
    Private Function ConstruirComprobantePresupuestal(ByVal listaDocsTesoreria As List(Of DocumentoTesoreria)) As List(Of DocumentoPresupuesto)
        Dim listaDocumentos As New List(Of DocumentoPresupuesto)
        For Each docTesoreria In listaDocsTesoreria
            Dim docPresupuestal As New DocumentoPresupuesto With {
                .Oficina = CByte(docTesoreria.IdOficina),
                .IDSysTipo = 2,
                .UnidadID = 1,
                .Tercero = CLng(docTesoreria.Tercero),
                .SituacionFondos = "SSF",
                .FechaDoc = Now,
                .FechaVence = Now,
                .Detalle = docTesoreria.Observaciones,
                .Comentario = "Documento generado desde recibo de egreso",
                .Movimientos = New List(Of MovimientoPresupuesto)
            }
            Dim itemMov As Integer = 1
            For Each movContTes In docTesoreria.Movimientos
                ' The counterpart entry is excluded by its concept name, so it never reaches the
                ' budget; both PAGO and OBLIGACION amounts are added as debits.
                If movContTes.Concepto <> "CONTRAPARTIDA" Then
                    Dim movPresupuestal As New MovimientoPresupuesto With {
                        .Item = itemMov,
                        .CtaPto = movContTes.CtaPto,
                        .FuentePto = If(String.IsNullOrWhiteSpace(movContTes.FuentePto), "01", movContTes.FuentePto),
                        .Area = 1,
                        .NombreArea = "AREA GENERAL",
                        .ValorD = movContTes.Total,
                        .ValorC = 0
                    }
                    docPresupuestal.Movimientos.Add(movPresupuestal)
                    itemMov += 1
                End If


            Next
            docPresupuestal.Valor = docPresupuestal.Movimientos.Sum(Function(x) x.ValorD)

            listaDocumentos.Add(docPresupuestal)

        Next
        Return listaDocumentos

    End Function
    ''' <summary>
    ''' Replaces any existing counterpart in each treasury document with a new one whose total is
    ''' the sum of all remaining movements, then replaces listaMovimientos with the movements of all
    ''' documents and shows them in master-detail form. Removing old CONTRAPARTIDA rows first means
    ''' calling it again does not add a second counterpart.
    ''' </summary>
    Public Function AgregarMovimientoContraparte(ByVal listaDocumento As List(Of DocumentoTesoreria)) As Boolean

        For Each docTesoreria In listaDocumento
            If docTesoreria.Movimientos IsNot Nothing AndAlso docTesoreria.Movimientos.Count <> 0 Then
                docTesoreria.Movimientos.RemoveAll(Function(m) m.Concepto = "CONTRAPARTIDA")

                'crear movimiento contraparte sobre el movimiento de pago
                Dim ValorContraparte As Decimal = docTesoreria.Movimientos.Sum(Function(m) m.Total)

                Dim movimientoPagoTes = docTesoreria.Movimientos.FirstOrDefault(Function(m) m.TipoMovimiento = "PAGO")
                If movimientoPagoTes Is Nothing Then
                    Throw New Exception("No existe movimiento de pago para generar la contrapartida")
                End If

                Dim movimientoCtaPagoTes = listaCuentasBancarias.FirstOrDefault(Function(c) c.NumCuenta = movimientoPagoTes.CuentaBanco)
                If movimientoCtaPagoTes Is Nothing Then
                    Throw New Exception($"No se encontró cuenta bancaria: {movimientoPagoTes.CuentaBanco}")
                End If
                Dim codCuentaBanco = movimientoCtaPagoTes.CodCuenta

                Dim movContraParte As New MovimientosTesoreria With {
                .Item = docTesoreria.Movimientos.Count + 1,
                .FormaPagoId = movimientoPagoTes.FormaPagoId,
                .Cuenta = codCuentaBanco,
                .CuentaConcepto = codCuentaBanco,
                .FormaPago = movimientoPagoTes.FormaPago,
                .CuentaBanco = movimientoPagoTes.CuentaBanco,
                .Concepto = "CONTRAPARTIDA",
                .Tercero = movimientoPagoTes.Tercero,
                .Documento = movimientoPagoTes.Documento,
                .Cuota = movimientoPagoTes.Cuota,
                .Descripcion = $"Contrapartida {movimientoPagoTes.FormaPago}",
                .Total = ValorContraparte,
                .IdConcepto = movimientoPagoTes.IdConcepto,
                .TipoMovimiento = "CONTRAPARTIDA"
            }
                docTesoreria.Movimientos.Add(movContraParte)
            End If


        Next
        ' The working list becomes the flattened documents, so later totals and views include the
        ' CONTRAPARTIDA rows added here.
        listaMovimientos = listaDocumento.SelectMany(Function(d) d.Movimientos).ToList()
        Me.gridMovimientos.Datos = Nothing
        Me.gridMovimientos.Datos = ConstruirVistaMasterDetail()

        Return True
    End Function
    ''' <summary>
    ''' Resets the voucher in progress but keeps the office, its configuration, the loaded catalogs
    ''' and ListaObligaciones; the payment buttons stay disabled until a third party is chosen
    ''' again.
    ''' </summary>
    Private Sub LimpiarFormulario()
        Me.listaMovimientos.Clear()
        If listaSaldoDetalle IsNot Nothing Then
            listaSaldoDetalle.Clear()
        End If
        NumItem = 1
        Me.txbTercero.ValordelControl = Nothing
        Me.btnPagar.IsEnabled = False
        Me.btnPagarObligaciones.IsEnabled = False
        Me.gridMovimientos.Datos = Nothing
        Me.gridObligaciones.Datos = Nothing
        Me.btnGuardar.IsEnabled = False
        Me.lbTotalPagos.Text = "$0.00"
        Me.lbTotalDeducciones.Text = "$0.00"
        Me.lbNetoAPagar.Text = "$0.00"
    End Sub
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub
    ''' <summary>
    ''' Opens the obligations window with the third party's obligations and the movements already
    ''' made, then spreads each suggested amount over the payments that still have unspent money,
    ''' creating one OBLIGACION movement per payment it draws from.
    ''' </summary>
    Private Sub btnPagarObligaciones_Click(sender As Object, e As RoutedEventArgs)
        Dim obligacionesSeleccionadas = PeldenixVentana.Mostrar(New frmObligacionesXPagar With {.Tercero = txbTercero.ValordelControl, .ListaObligacionesTercero = ListaObligaciones, .listaMovimientosHechos = listaMovimientos}, "Abono a Obligaciones", Me, 450, 1350, False, False, 0, SizeToContent.Manual, 0, 0, 0)
        If Not IsNothing(obligacionesSeleccionadas) Then
            ' One entry per PAGO with its money still free, meaning its Total minus the
            ' obligations it already funds. The anonymous type has no Key fields, so its
            ' properties are writable and the decrements below carry over from one obligation to
            ' the next.
            Dim movsPagoDisponible = (From m In listaMovimientos
                                      Where m.TipoMovimiento = "PAGO"
                                      Select New With {.Movimiento = m, .SaldoDisponible = m.Total - listaMovimientos.Where(Function(o) o.TipoMovimiento = "OBLIGACION" AndAlso o.IdMovimientoOrigen = m.Id).Sum(Function(o) o.Total)}).ToList()

            Dim listaObligacionesTipo = CType(obligacionesSeleccionadas, List(Of ObligacionExtrajudicial))
            Dim totalObligaciones = listaObligacionesTipo.Sum(Function(x) x.ValorSugerido)

            ' Payments are drawn in list order: with free amounts of 300 and 500 and an obligation
            ' of 600, the first pays 300 and the second 300, leaving 200 for the next obligation.
            ' Any part that finds no free money is not recorded.
            For Each obligacion In listaObligacionesTipo
                If obligacion.ValorSugerido > 0 Then
                    Dim valorRestanteCtaCobro = obligacion.ValorSugerido
                    For Each mov In movsPagoDisponible
                        If valorRestanteCtaCobro <= 0 Then
                            Exit For
                        End If
                        If mov.SaldoDisponible > 0 Then
                            Dim valorAbono = Math.Min(mov.SaldoDisponible, valorRestanteCtaCobro)

                            Dim ConceptoTesoreria = listaConceptos.FirstOrDefault(Function(x) x.Id = obligacion.IdConceptoTesoreria)
                            ' A missing concept stops only this obligation's loop over payments;
                            ' the next obligation is still tried, and the message repeats for each
                            ' one.
                            If ConceptoTesoreria Is Nothing Then
                                MessageBox.Show("No se encontró el concepto de tesorería")
                                Exit For
                            End If
                            mov.SaldoDisponible -= valorAbono
                            valorRestanteCtaCobro -= valorAbono

                            ' The deduction takes the payment form of its source payment, which
                            ' later puts it in the same treasury document, and it stores both the
                            ' Id and the Item of that payment so removals can cascade and relink.
                            Dim movimiento As New MovimientosTesoreria With {.Id = Guid.NewGuid.ToString, .Item = NumItem, .FormaPagoId = mov.Movimiento.FormaPagoId, .FormaPago = mov.Movimiento.FormaPago, .CuentaBanco = 0, .Cuenta = ConceptoTesoreria.CuentaContable, .CuentaConcepto = ConceptoTesoreria.CuentaContable, .Concepto = obligacion.NombreConceptoTesoreria, .Tercero = txbTercero.ValordelControl, .Documento = obligacion.NumObligacion, .Cuota = 1, .Descripcion = "Abono obligación", .Total = valorAbono, .FechaVence = DateTime.Now, .IdConcepto = obligacion.IdConceptoTesoreria, .TipoMovimiento = "OBLIGACION", .IdMovimientoOrigen = mov.Movimiento.Id, .ItemMovimientoOrigen = mov.Movimiento.Item, .IdObligacionExt = obligacion.IdObligacionExtrajudicial}
                            listaMovimientos.Add(movimiento)
                            NumItem += 1
                        End If
                    Next
                End If

            Next
            Me.gridMovimientos.Datos = Nothing
            Me.gridMovimientos.Datos = ConstruirVistaPagos()

            Me.gridObligaciones.Datos = Nothing
            Me.gridObligaciones.Datos = ConstruirVistaObligaciones()

            ActualizarTotales()
            ValidarBotonGuardar()
        End If
    End Sub
    ''' <summary>
    ''' While the third party has pending obligations, saving needs at least one deduction;
    ''' otherwise any movement is enough.
    ''' </summary>
    Private Sub ValidarBotonGuardar()
        ' Validar si hay pagos sin obligaciones asignadas
        If ListaObligaciones IsNot Nothing AndAlso ListaObligaciones.Count > 0 Then
            Me.btnGuardar.IsEnabled = listaMovimientos.Any(Function(x) x.TipoMovimiento = "OBLIGACION")
        Else
            Me.btnGuardar.IsEnabled = listaMovimientos.Count > 0
        End If
    End Sub
    ''' <summary>
    ''' Loads a saved egress voucher of the chosen office for viewing: its movements replace the
    ''' working list, ordered with counterpart, then payments, then obligations, and every action
    ''' that changes or saves is disabled afterwards.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        If String.IsNullOrWhiteSpace(Me.txbOficina.ValordelControl) Then
            Call PeldenixMensaje.Mostrar("Debe seleccionar una oficina")
            Return
        End If
        Dim recibo = PeldenixVentana.Mostrar(New frmComprobanteReciboBuscar With {.Oficina = CType(txbOficina.ValordelControl, Integer), .TipoComprobante = "CE"}, "Buscar Comprobante de Tesoreria", Me, 0, 0, False, False, 0, SizeToContent.Manual, 70, 0, 0)
        If Not IsNothing(recibo) Then
            Dim DocTesoreria = CType(recibo, DocumentoTesoreria)
            listaMovimientos.Clear()
            If DocTesoreria.Movimientos IsNot Nothing Then
                Dim itemMov As Integer = 1
                ' The first numbering is in the saved order, only to relink origins and relabel
                ' counterpart rows before sorting.
                For Each mov In DocTesoreria.Movimientos
                    mov.Item = itemMov
                    itemMov += 1
                Next
                For Each mov In DocTesoreria.Movimientos
                    If Not String.IsNullOrWhiteSpace(mov.IdMovimientoOrigen) Then
                        Dim origen = DocTesoreria.Movimientos.FirstOrDefault(Function(m) m.Id = mov.IdMovimientoOrigen)

                        If origen IsNot Nothing Then
                            mov.ItemMovimientoOrigen = origen.Item
                        End If
                    End If
                    If mov.TipoMovimiento = "CONTRAPARTIDA" Then
                        mov.Concepto = "Pago al Banco"
                        mov.Descripcion = "Forma de pago " & mov.FormaPago
                    End If
                Next
                ' OrderBy is a stable sort, so movements of the same type keep their saved order;
                ' for example a saved order of PAGO, OBLIGACION, CONTRAPARTIDA becomes
                ' CONTRAPARTIDA 1, PAGO 2, OBLIGACION 3.
                Dim listaMovs As List(Of MovimientosTesoreria) = DocTesoreria.Movimientos.OrderBy(Function(x)
                                                                                                      Select Case x.TipoMovimiento
                                                                                                          Case "CONTRAPARTIDA" : Return 1
                                                                                                          Case "PAGO" : Return 2
                                                                                                          Case "OBLIGACION" : Return 3
                                                                                                          Case Else : Return 99
                                                                                                      End Select
                                                                                                  End Function).ToList()
                ' Items are numbered again after sorting and origins relinked, so
                ' ItemMovimientoOrigen matches the order shown in the grids.
                Dim i As Integer = 1
                For Each mov In listaMovs
                    mov.Item = i
                    i += 1
                Next
                For Each mov In listaMovs
                    If Not String.IsNullOrWhiteSpace(mov.IdMovimientoOrigen) Then
                        Dim origen = listaMovs.FirstOrDefault(Function(m) m.Id = mov.IdMovimientoOrigen)

                        If origen IsNot Nothing Then
                            mov.ItemMovimientoOrigen = origen.Item
                        End If
                    End If
                Next
                listaMovimientos.AddRange(listaMovs)
                NumItem = i
            End If
            Me.gridMovimientos.Datos = Nothing
            Me.gridMovimientos.Datos = ConstruirVistaPagos()

            Me.gridObligaciones.Datos = Nothing
            Me.gridObligaciones.Datos = ConstruirVistaObligaciones()

            ActualizarTotales()
            Me.btnGuardar.IsEnabled = False
            Me.btnPagarObligaciones.IsEnabled = False
            Me.btnPagar.IsEnabled = False
        End If
    End Sub
    ''' <summary>
    ''' Builds one row per PAGO or CONTRAPARTIDA movement, with each payment's funded obligations as
    ''' its children; counterpart rows get an empty child list.
    ''' </summary>
    Private Function ConstruirVistaMasterDetail() As List(Of MovimientoMaster)
        Dim lista As New List(Of MovimientoMaster)
        Dim soloPagos = listaMovimientos.Where(Function(x) x.TipoMovimiento = "PAGO" OrElse x.TipoMovimiento = "CONTRAPARTIDA").ToList()
        For Each pago In soloPagos
            Dim detPago As New MovimientoMaster With {
        .Id = pago.Id,
        .Item = pago.Item,
        .FormaPago = pago.FormaPago,
        .CuentaBanco = pago.CuentaBanco,
        .Documento = pago.Documento,
        .Cuota = pago.Cuota,
        .Concepto = pago.Concepto,
        .Tercero = pago.Tercero,
        .Total = pago.Total,
        .Descripcion = pago.Descripcion,
        .Obligaciones = If(pago.TipoMovimiento = "PAGO",
                           listaMovimientos.Where(Function(o) o.TipoMovimiento = "OBLIGACION" AndAlso o.IdMovimientoOrigen = pago.Id).ToList(),
                           New List(Of MovimientosTesoreria)())
    }
            lista.Add(detPago)
        Next
        Return lista
    End Function
    ''' <summary>
    ''' Groups PAGO and CONTRAPARTIDA movements by document and installment; the anonymous key uses
    ''' Key fields so equal values form one group. For example cash 300 and transfer 200 on document
    ''' 55 installment 1 give one row of 500 with two detail lines, and the header text comes from
    ''' the first movement.
    ''' </summary>
    Private Function ConstruirVistaPagos() As List(Of PagoMaster)
        Dim listaPagos As New List(Of PagoMaster)
        Dim listaPagosPlaos = listaMovimientos.Where(Function(x) x.TipoMovimiento = "PAGO" OrElse x.TipoMovimiento = "CONTRAPARTIDA")
        Dim PagosAgrupados = listaPagosPlaos.GroupBy(Function(x) New With {Key x.Documento, Key x.Cuota})
        For Each grupo In PagosAgrupados
            Dim pagos = grupo.First()

            listaPagos.Add(New PagoMaster With {
            .Item = pagos.Item,
            .Documento = pagos.Documento,
            .Cuota = pagos.Cuota,
            .Tercero = pagos.Tercero,
            .Concepto = pagos.Concepto,
            .Descripcion = pagos.Descripcion,
            .Total = grupo.Sum(Function(x) x.Total),
            .Detalles = grupo.ToList()
        })
        Next
        Return listaPagos
    End Function
    ''' <summary>
    ''' Groups deductions by concept name, so obligations of different numbers under the same
    ''' concept share one row with the summed total.
    ''' </summary>
    Private Function ConstruirVistaObligaciones() As List(Of ObligacionMaster)
        Dim listaVistaObligaciones As New List(Of ObligacionMaster)
        Dim listaDetalles = listaMovimientos.Where(Function(x) x.TipoMovimiento = "OBLIGACION")
        Dim Agrupados = listaDetalles.GroupBy(Function(m) m.Concepto)
        For Each grupo In Agrupados
            Dim obligacion = grupo.First()

            listaVistaObligaciones.Add(New ObligacionMaster With {
            .Item = obligacion.Item,
            .Concepto = obligacion.Concepto,
            .Tercero = obligacion.Tercero,
            .Descripcion = obligacion.Descripcion,
            .Total = grupo.Sum(Function(x) x.Total),
            .Detalles = grupo.ToList()
        })
        Next
        Return listaVistaObligaciones
    End Function
    ''' <summary>
    ''' Net to pay is total payments minus total deductions; for example 1000 paid with 200 withheld
    ''' shows 800. The amounts use the current culture's currency format.
    ''' </summary>
    Private Sub ActualizarTotales()
        Dim totalPagos As Decimal = Me.listaMovimientos.Where(Function(x) x.TipoMovimiento = "PAGO").Sum(Function(x) x.Total)
        Dim totalObligaciones As Decimal = Me.listaMovimientos.Where(Function(x) x.TipoMovimiento = "OBLIGACION").Sum(Function(x) x.Total)
        Dim netoAPagar As Decimal = totalPagos - totalObligaciones
        Me.lbTotalPagos.Text = totalPagos.ToString("C2")
        Me.lbTotalDeducciones.Text = totalObligaciones.ToString("C2")
        Me.lbNetoAPagar.Text = netoAPagar.ToString("C2")
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Loads offices, third parties, bank accounts and concepts one after another before building
    ''' the grids, keeping the loading overlay up meanwhile; the payment buttons start disabled
    ''' until a third party is chosen.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm = False Then
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Dim continuar = Await CargarListadoOficinas()
            Await CargarTerceros()
            Await CargarCuentasBancarias()
            Dim cargoConceptos = Await CargarConceptos()
            CargarImagenesFormulario()
            CrearGrillaPagos()
            CrearGrillaObligaciones()
            PeldenixCargando.RemoveCargando(Me)
            Me.btnPagar.IsEnabled = False
            Me.txbOficina.Enfocar()
            Me.btnPagarObligaciones.IsEnabled = False
            CargoForm = True
        End If

    End Sub
    ''' <summary>
    ''' Keeps only concepts of type "D"; an empty or failed response leaves listaConceptos as it
    ''' was. It always returns True, so callers cannot tell failure from success.
    ''' </summary>
    Private Async Function CargarConceptos() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiTesoreria.GetConceptos())
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Dim lista = respuesta.Item2
            If lista.Count = 0 Then
                PeldenixNotificacion.Mostrar("No hay Conceptos.", "Tesoreria", 3, Nothing, Media.Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
            Else
                listaConceptos = lista.Where(Function(x) x.Tipo = "D").ToList()
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando los conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' When the company has a single office it is preselected, so the user can go straight to the
    ''' third party.
    ''' </summary>
    Private Async Function CargarListadoOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() Seguridad.Seguridad.GetOficinasPorEmpresa(Parametros.EmpresaIngreso.Codigo, Parametros.EmpresaIngreso.Guid))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = respuesta.Item2
            If respuesta.Item2.Count = 1 Then
                Me.txbOficina.ValordelControl = respuesta.Item2.FirstOrDefault().Codigo
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
    ''' <summary>
    ''' A failure only shows a message, leaving the third party list empty or as it was.
    ''' </summary>
    Public Async Function CargarTerceros() As Task(Of Boolean)
        Try
            Dim resp = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD())
            Me.txbTercero.ListaDatos = resp

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Always returns True; the list is replaced only on an OK response with data.
    ''' </summary>
    Public Async Function CargarCuentasBancarias() As Task(Of Boolean)
        Try
            Dim respuesta = Await Task.Run(Function() ApiTesoreria.GetCuentaBancariaVista())
            If respuesta.Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(respuesta.Item2) Then
                Me.listaCuentasBancarias = respuesta.Item2
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en CargarCuentasBancarias: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' On a failed response ComprobanteActual keeps its previous value, which is the empty object
    ''' created at construction until a load succeeds.
    ''' </summary>
    Public Async Function CargarComprobanteContable(ByVal SecContable As Integer) As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiTesoreria.GetComprobanteSec(SecContable))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ComprobanteActual = respuesta.Item2
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the third party's pending obligations; the obligations button turns on only when there
    ''' are some, and the save button starts as its opposite, which ValidarBotonGuardar later
    ''' refines as movements are added.
    ''' </summary>
    Public Async Function CargarObligaciones() As Task(Of Boolean)
        Try
            Dim tercero = txbTercero.ValordelControl
            Dim respuesta = Await Task.Run(Function() ApiTesoreria.CargarPagosPorTercero(tercero))
            If respuesta.Item1.Resultado = ApiEstado.OK Then
                Dim listaPagosTercero As List(Of PagosPorTerceroReporte) = respuesta.Item2
                Me.ListaObligaciones = listaPagosTercero
                Me.btnPagarObligaciones.IsEnabled = listaPagosTercero IsNot Nothing AndAlso listaPagosTercero.Count > 0
                Me.btnGuardar.IsEnabled = Not btnPagarObligaciones.IsEnabled
            Else
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error los pagos por tercero", MessageBoxButton.OK, MessageBoxImage.Error)
            End If


        Catch ex As Exception
            Me.ListaObligaciones = New List(Of PagosPorTerceroReporte)
            Me.btnPagarObligaciones.IsEnabled = False
            Me.btnGuardar.IsEnabled = False
            PeldenixMensaje.Mostrar(ex.Message, "Error los pagos por tercero", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Sends the office and a fixed document type identifier as JSON; when configurations come
    ''' back, the first one becomes the combo's default and its TipoCompContab selects the
    ''' accounting voucher loaded into ComprobanteActual.
    ''' </summary>
    Private Async Function CargarConfigTipo() As Task(Of Boolean)
        Dim param = New With {.Oficina = CInt(txbOficina.ValordelControl), .IdTipoDoc = "20AB63AF-497E-48C1-8A15-25FDBDADA325"}
        Dim json = JsonConvert.SerializeObject(param)

        Dim respuesta = Await Task.Run(Function() ApiTesoreria.GetConfigTipoDocOficina(json))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                Me.listaConfigOficina = respuesta.Item2
                Me.cbxTipoConfigDoc.ItemsSource = Me.listaConfigOficina
                Me.cbxTipoConfigDoc.ValordelControl = Me.listaConfigOficina.FirstOrDefault.IdConfigTipoDoc
                Dim tipoComprobante As Integer = Me.listaConfigOficina.FirstOrDefault.TipoCompContab
                Await CargarComprobanteContable(tipoComprobante)
            Else
                PeldenixMensaje.Mostrar("No hay Configuraciones de un tipo de documento para esta oficina")
            End If

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        Return True
    End Function
    ''' <summary>
    ''' Leaving the office field with a value loads that office's configuration under a loading
    ''' overlay, then moves focus to the third party field.
    ''' </summary>
    Private Async Sub txbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(Me.txbOficina.ValordelControl) Then Return
        PeldenixCargando.SetCargando(Me, "Cargando...")
        Dim contin As Boolean = Await CargarConfigTipo()
        PeldenixCargando.RemoveCargando(Me)
        Me.txbTercero.Enfocar()
    End Sub
    ''' <summary>
    ''' Leaving the third party field queries its payable balances, using the same identification as
    ''' both range limits and the chosen office, or the login office when none is chosen, and
    ''' enables payments only when balances come back; then it loads the party's obligations.
    ''' </summary>
    Private Async Sub txbTercero_SaleControl(sender As Object, e As EventArgs)
        Dim tercero = CType(Me.txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If tercero Is Nothing Then
            Me.btnPagar.IsEnabled = False
            Return
        End If
        Dim dicionario = Await ConsultaCP("P", tercero.Identificacion, tercero.Identificacion, Nothing, Nothing, If(String.IsNullOrWhiteSpace(Me.txbOficina.ValordelControl), Parametros.OficinaIngreso.Codigo, CInt(Me.txbOficina.ValordelControl)), True, False, False, False, False, True, False, 0, 0, False, 0, 0, False, False)
        Me.btnPagar.IsEnabled = dicionario

        Dim obli = Await CargarObligaciones()
        Helpers.EnfocarControlAsync(Me.btnPagar)
    End Sub
    ''' <summary>
    ''' Wraps the payables statement query; listaSaldoDetalle is replaced only when rows come back,
    ''' so on an empty result the previous list stays while the method returns False.
    ''' </summary>
    Private Async Function ConsultaCP(TipoDetalle As String, NitDesde As String, NitHasta As String, CuentaDesde As String, CuentaHasta As String, Oficina As Integer, SaldoActual As Boolean,
                                     IncluyeObservaciones As Boolean, IncluyeTodos As Boolean, IncluyeDireccionTelefonos As Boolean, AunCorte As Boolean, muestraCuotasYEstab As Boolean,
                                     aCualquierFecha As Boolean, Corte As Integer, Fecha As String, Optional carteraVendedor As Boolean = False, Optional vendedorDesde As Integer = 0, Optional vendedorHasta As Integer = 0,
                                     Optional vendedorDelTercero As Boolean = False, Optional SoloCarteraVencida As Boolean = False, Optional CalculaComercial As Boolean = True, Optional EsCarteraMunicipio As Boolean = False,
                                     Optional GenRangosEdades As Boolean = False, Optional Municipio As String = "", Optional Zona As String = "") As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetEstadoCuentasCP(TipoDetalle, NitDesde, NitHasta, CuentaDesde, CuentaHasta, Oficina, SaldoActual, IncluyeObservaciones, IncluyeTodos,
                                                                       IncluyeDireccionTelefonos, AunCorte, muestraCuotasYEstab, aCualquierFecha, Corte, Fecha, "", carteraVendedor, vendedorDesde, vendedorHasta,
                                                                       vendedorDelTercero, SoloCarteraVencida, CalculaComercial, EsCarteraMunicipio, GenRangosEdades, Municipio, Zona))
        If respuesta.Item2.Count > 0 Then
            listaSaldoDetalle = respuesta.Item2
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Saves in a fixed order: build the treasury and accounting documents, post budget documents
    ''' if the office configuration has a budget voucher type, post each accounting document, insert
    ''' the treasury documents, then record each obligation payment. Any error while building stops
    ''' the save before anything is posted.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Me.listaMovimientos Is Nothing OrElse Me.listaMovimientos.Count = 0 Then
            Call PeldenixMensaje.Mostrar("No hay movimientos para guardar")
            Return
        End If
        If Me.listaConfigOficina Is Nothing OrElse Me.listaConfigOficina.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay Configuraciones de un tipo de documento para esta oficina")
            Return
        End If
        Dim listaDocsTesoreria As List(Of DocumentoTesoreria) = Nothing
        Dim listaDocsContables As List(Of Documento) = Nothing
        Try
            listaDocsTesoreria = ConstruirDocumentosTesoreria()
            ' An empty document list returns without a message.
            If listaDocsTesoreria.Count <= 0 Then Return
            listaDocsContables = ConstruirDocumentosContables(listaDocsTesoreria)
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End Try
        ' Budget posting failures are only shown; the accounting and treasury documents are still
        ' saved afterwards.
        If Not IsNothing(Me.listaConfigOficina.FirstOrDefault.TipoCompPresupuestal) Then
            Dim listaDocsPresupuestaes = ConstruirComprobantePresupuestal(listaDocsTesoreria)
            For Each docPresupuestal In listaDocsPresupuestaes
                Dim respuesta = Await Task.Run(Function() ApiPresupuesto.SetDocumentoPresupuesto(docPresupuestal, False))
                If respuesta.Resultado <> ApiEstado.OK Then
                    MessageBox.Show(respuesta.DetalleTexto())
                End If
            Next
        End If
        ' Index i pairs each accounting document with the treasury document it was built from, and
        ' the saved accounting sequence number is written back so the treasury record and the
        ' obligation payments can reference it.
        For i = 0 To listaDocsContables.Count - 1
            Dim docContable As Documento = listaDocsContables(i)
            Dim docTesoreria As DocumentoTesoreria = listaDocsTesoreria(i)
            Dim requerimiento As New RequestDocumento With {.Documento = docContable, .NumeroDocumentoAutomatico = True}

            PeldenixCargando.SetCargando(Me, "guardando documento Contable...")
            Dim respuesta = Await Task.Run(Function() ApiContabilidad.GuardarDocumento(requerimiento))
            PeldenixCargando.RemoveCargando(Me)
            If respuesta.Item1.Resultado = ApiEstado.OK Then
                Dim docGuardado = respuesta.Item2
                docTesoreria.SecDocContable = docGuardado.Secuencial
            End If
        Next
        ' This call runs on the UI thread rather than through Task.Run like the earlier posts, so
        ' the window waits for it to finish.
        Dim respuestaTesoreria = ApiTesoreria.SetInsertarDocumentoTesoreria(listaDocsTesoreria)
        If respuestaTesoreria.Resultado = ApiEstado.OK Then
            For Each docTes In listaDocsTesoreria
                ' A treasury document without an accounting sequence only gets a warning; its
                ' obligation payments are still recorded, with that value as the accounting
                ' reference.
                If docTes.SecDocContable <= 0 Then
                    PeldenixMensaje.Mostrar("No se generó el comprobante contable.")
                End If
                'Aquí va el guardado de las obligaciones
                Dim obligaciones = docTes.Movimientos.Where(Function(x) x.TipoMovimiento = "OBLIGACION")
                For Each obligacion In obligaciones
                    Dim pago = New ObligacionPagos With {
                        .IdObligacionExt = obligacion.IdObligacionExt,
                        .ComprobanteTesoreria = docTes.Id,
                        .ComprobanteContabilidad = docTes.SecDocContable.ToString(),
                        .ValorPagado = obligacion.Total,
                        .UsuarioRegistra = Parametros.UsuarioIngreso.Login
                    }
                    ' The first failed obligation payment shows the error and returns, so the
                    ' remaining ones are not recorded and the form is not cleared.
                    Dim respuestaPago = ApiTesoreria.GuardarObligacionPago(pago)
                    If respuestaPago.Resultado <> ApiEstado.OK Then
                        PeldenixMensaje.Mostrar($"Error guardando obligación {obligacion.IdObligacionExt}: {respuestaPago.DetalleTexto()}")
                        Return
                    End If
                Next
            Next
            ' The form is cleared only after every document and obligation payment has gone
            ' through.
            PeldenixNotificacion.Mostrar("documentos guardados correctamente", "tesoreria", 3, Nothing, Media.Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            LimpiarFormulario()
        Else
            PeldenixMensaje.Mostrar(respuestaTesoreria.DetalleTexto(), "error")
        End If
    End Sub
End Class
