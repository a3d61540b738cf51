' Lets the user spread payments for one preset third party across its payable documents, grouped
' by treasury concept. On load it fills the third-party, concept and payment-method pickers and
' builds both grids. Leaving the concept box loads that concept's documents, keyed by its ledger
' account, or restores a cached copy of them. Focusing a debt shows its payment methods, and
' editing a method's value caps it at the debt balance and updates both running totals. Accepting
' merges every cached concept with the current one, keeps only documents with a payment, checks
' required reference and cheque numbers, and closes the window with that list.
Imports System.Windows
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor
Imports AlbeNor.Helpers

''' <summary>
''' Callers set Tercero, Oficina and TipoComprobante before the control loads, because they feed the
''' third-party picker, the documents query and the concept filter.
''' </summary>
Public Class frmCuentasPorPagar
    Private _Tercero As String
    Public Property Tercero() As String
        Get
            Return _Tercero
        End Get
        Set(value As String)
            _Tercero = value
        End Set
    End Property

    Private _Oficina As String
    Public Property Oficina() As String
        Get
            Return _Oficina
        End Get
        Set(value As String)
            _Oficina = value
        End Set
    End Property

    Private _listaSaldos As List(Of SaldosDetalles)
    Public Property listaSaldos() As List(Of SaldosDetalles)
        Get
            Return _listaSaldos
        End Get
        Set(value As List(Of SaldosDetalles))
            _listaSaldos = value
        End Set
    End Property
    ''' <summary>
    ''' Payment methods bound to gridFormasPago; each reload from the API replaces it with new
    ''' instances, so a debt that adopts this list owns those objects.
    ''' </summary>
    Private ListaFormaPagoTesoreria As New List(Of FormasPagoTesoreria)
    ''' <summary>
    ''' Debt focused in gridDeudas; payment-method edits are written back to it and to
    ''' ListaCuentasCP at index.
    ''' </summary>
    Private DeudaActual As CuentasCP
    Private listaFormaPagoValor As New List(Of FormasPagoTesoreria)
    Private CargardoDocumentos As Boolean = False

    ''' <summary>
    ''' Builds the debt grid columns; Monto, SaldoFinal and ValorFormasPago are pinned to the right
    ''' as currency so totals stay visible while scrolling.
    ''' </summary>
    Private Sub CrearGrillaDeuda()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "CC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NumDoc", .Titulo = "Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 120, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuotas", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 60, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaVence", .Titulo = "Fecha Vence", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 120, .Alineacion = HorizontalAlignment.Center})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Monto", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100, .CongelarColumna = FixedStyle.Right, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoFinal", .Titulo = "Saldo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100, .CongelarColumna = FixedStyle.Right, .Alineacion = HorizontalAlignment.Right})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorFormasPago", .Titulo = "Abono", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100, .CongelarColumna = FixedStyle.Right, .Alineacion = HorizontalAlignment.Right})

        ' Columns already declared on the grid are appended after the ones built here rather than
        ' discarded.
        For Each item In gridDeudas.Columnas
            listaColumnas.Add(item)
        Next

        gridDeudas.Columnas = listaColumnas
    End Sub

    Private Sub CrearGrillaFormasPago()
        Dim listaColumnas As New ListaColumnaGrilla
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreFormaPago", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NumReferencia", .Titulo = "Num Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Ancho = 100, .Alineacion = HorizontalAlignment.Right, .Editable = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "NumCheque", .Titulo = "Num Cheque", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left, .Ancho = 100, .Alineacion = HorizontalAlignment.Right, .Editable = True})
        listaColumnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Vr Abono", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = HorizontalAlignment.Right, .Ancho = 100, .Editable = True})
        For Each item In gridFormasPago.Columnas
            listaColumnas.Add(item)
        Next
        gridFormasPago.Columnas = listaColumnas
    End Sub

    ''' <summary>
    ''' Field-by-field copy, so a cached list never shares payment-method objects with the list the
    ''' grids are editing; a null input stays null.
    ''' </summary>
    Private Function ClonarFormaPago(f As FormasPagoTesoreria) As FormasPagoTesoreria
        If f Is Nothing Then
            Return Nothing
        End If

        Return New FormasPagoTesoreria() With {
        .Id = f.Id,
        .IdFormaPago = f.IdFormaPago,
        .NombreFormaPago = f.NombreFormaPago,
        .Activo = f.Activo,
        .FechaCrea = f.FechaCrea,
        .FechaModifica = f.FechaModifica,
        .UsuarioCrea = f.UsuarioCrea,
        .ModificadoPor = f.ModificadoPor,
        .TipoAplicacion = f.TipoAplicacion,
        .TipoAplicacionDescripcion = f.TipoAplicacionDescripcion,
        .RequiereReferencia = f.RequiereReferencia,
        .RequiereBanco = f.RequiereBanco,
        .RequiereNumeroCheque = f.RequiereNumeroCheque,
        .RequiereFechaVencimiento = f.RequiereFechaVencimiento,
        .PermiteMultiplesRegistros = f.PermiteMultiplesRegistros,
        .NumCuenta = f.NumCuenta,
        .Valor = f.Valor,
        .NumReferencia = f.NumReferencia,
        .NumCheque = f.NumCheque
    }
    End Function
    Private Function ClonarConcepto(c As ConceptoTesoreria) As ConceptoTesoreria
        If c Is Nothing Then Return Nothing
        Return New ConceptoTesoreria With {
        .Id = c.Id,
        .Nombre = c.Nombre,
        .Codigo = c.Codigo,
        .Tipo = c.Tipo,
        .CuentaContable = c.CuentaContable,
        .CuentaPresupuestal = c.CuentaPresupuestal,
        .Activo = c.Activo,
        .FechaCrea = c.FechaCrea,
        .UsuarioCrea = c.UsuarioCrea,
        .ModificadoPor = c.ModificadoPor,
        .RequiereTercero = c.RequiereTercero,
        .RequiereCartera = c.RequiereCartera,
        .PermiteAnticipo = c.PermiteAnticipo,
        .Observacion = c.Observacion,
        .Empresa = c.Empresa,
        .Clasificacion = c.Clasificacion,
        .TipoDescripcion = c.TipoDescripcion,
        .FuentePto = c.FuentePto
    }
    End Function


    ''' <summary>
    ''' Deep copy of a debt: its payment methods are cloned one by one (a null list becomes an empty
    ''' one) and its concept is cloned too, so later edits to the copy leave the cached original
    ''' untouched.
    ''' </summary>
    Private Function ClonarCuenta(c As CuentasCP) As CuentasCP
        If c Is Nothing Then Return Nothing
        Return New CuentasCP With {
        .Cuenta = c.Cuenta,
        .CuentaNombre = c.CuentaNombre,
        .Tercero = c.Tercero,
        .NumDoc = c.NumDoc,
        .Cuota = c.Cuota,
        .Estab = c.Estab,
        .NombreEstab = c.NombreEstab,
        .Sucursal = c.Sucursal,
        .FechaDoc = c.FechaDoc,
        .FechaVence = c.FechaVence,
        .SaldoFinal = c.SaldoFinal,
        .Detalla = c.Detalla,
        .Observaciones = c.Observaciones,
        .Monto = c.Monto,
        .Abono = c.Abono,
        .Seleccionada = c.Seleccionada,
        .DiasMora = c.DiasMora,
        .CentroCosto = c.CentroCosto,
        .TerceroPrimerApellido = c.TerceroPrimerApellido,
        .TerceroSegundoApellido = c.TerceroSegundoApellido,
        .TerceroPrimerNombre = c.TerceroPrimerNombre,
        .TerceroSegundoNombre = c.TerceroSegundoNombre,
        .FormasPago = If(c.FormasPago IsNot Nothing, c.FormasPago.Select(Function(f) ClonarFormaPago(f)).ToList(), New List(Of FormasPagoTesoreria)),
        .TotalFormasPago = c.TotalFormasPago,
        .Concepto = ClonarConcepto(c.Concepto)
    }
    End Function

    ''' <summary>
    ''' A null list yields an empty list, so callers can Count and Sum the result without a null
    ''' check.
    ''' </summary>
    Private Function ClonarLista(lista As List(Of CuentasCP)) As List(Of CuentasCP)
        If lista Is Nothing Then Return New List(Of CuentasCP)
        Return lista.Select(Function(c) ClonarCuenta(c)).ToList()
    End Function

    Private Sub txbConcepto_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub


    ''' <summary>
    ''' Enter acts only while a payment-method row is selected.
    ''' </summary>
    Private Sub gridFormasPago_PresionaTeclaAbajo(sender As Object, e As Windows.Input.KeyEventArgs)
        If DirectCast(gridFormasPago.ItemSeleccionado, FormasPagoTesoreria) IsNot Nothing Then
            If e.Key = Windows.Input.Key.Return Then
                EventoTeclaEnter()
            End If
        End If
    End Sub

    ''' <summary>
    ''' From the last payment-method row Enter moves focus to Accept; otherwise it moves to the next
    ''' row. With 3 methods, Enter on row 1 goes to row 2, and Enter on row 2 (Count - 1) focuses
    ''' btnAceptar.
    ''' </summary>
    Private Sub EventoTeclaEnter()
        Dim indexActual = gridFormasPago.GetItemEnfocadoIndex()

        If indexActual >= ListaFormaPagoTesoreria.Count - 1 Then
            EnfocarControlAsync(btnAceptar)
        Else
            gridFormasPago.EnfocarSiguienteItem()
        End If
    End Sub
    ''' <summary>
    ''' Position of DeudaActual in ListaCuentasCP, captured when a debt is focused and used to write
    ''' edits back.
    ''' </summary>
    Private index As Integer
    ''' <summary>
    ''' Sum of payment-method values for the focused debt.
    ''' </summary>
    Private TotalFormasPago As Decimal
    ''' <summary>
    ''' Sum of payments across all debts of the current concept; recomputed when the concept changes
    ''' and adjusted by each value edit.
    ''' </summary>
    Private TotalAbonoDeuda As Decimal
    ''' <summary>
    ''' lbAbono shows the focused debt's total and lbTotalAbonos the concept-wide total, both in
    ''' currency format.
    ''' </summary>
    Private Sub ActualizarTotalAbonar()
        lbAbono.Text = TotalFormasPago.ToString("$#,##0.00")
        lbTotalAbonos.Text = TotalAbonoDeuda.ToString("$#,##0.00")
        gridFormasPago.Focusable = False
    End Sub
    ''' <summary>
    ''' Setting Datos to Nothing first makes the grid rebind the same list instance; focus then goes
    ''' back to the given row and advances one.
    ''' </summary>
    Private Sub RefrescarGridFormasPago(index As Integer)
        gridFormasPago.Datos = Nothing
        gridFormasPago.Datos = ListaFormaPagoTesoreria
        gridFormasPago.SetItemEnfocado(index, 0)
        gridFormasPago.EnfocarSiguienteItem()
    End Sub
    ''' <summary>
    ''' Only edits to the Valor column change totals and write back to the debt.
    ''' </summary>
    Private Sub gridFormasPago_EditarValorCelda(sender As Object, e As DevExpress.Xpf.Grid.CellValueChangedEventArgs)
        If e.Column.FieldName = "Valor" Then
            Dim c As FormasPagoTesoreria = e.Row
            Dim dNuevo = Convert.ToDecimal(e.Value)
            Dim dAnterior = Convert.ToDecimal(e.OldValue)

            ' With no debt focused the value is reset to 0 and nothing is recorded.
            If DeudaActual Is Nothing Then
                c.Valor = 0
                PeldenixMensaje.Mostrar("Debe seleccionar una deuda antes de ingresar un valor.")
                Return
            End If
            ' Negative amounts are treated as 0.
            If dNuevo < 0 Then
                c.Valor = 0
                dNuevo = 0
            End If

            ' Cap = balance minus what the other methods already pay. Example: SaldoFinal 1000,
            ' TotalFormasPago 600, old value 200 gives 1000 - 400 = 600, so typing 900 stores 600.
            Dim maximoPermitido As Decimal = DeudaActual.SaldoFinal - (TotalFormasPago - dAnterior)

            If dNuevo > maximoPermitido Then
                dNuevo = maximoPermitido
                c.Valor = dNuevo
            End If


            ' Only the difference is applied to both totals; in the example 600 - 200 = 400 raises
            ' TotalFormasPago to 1000 and TotalAbonoDeuda by 400.
            If dNuevo <> dAnterior Then
                Dim diferencia As Decimal = dNuevo - dAnterior
                TotalFormasPago += diferencia
                TotalAbonoDeuda += diferencia
                ActualizarTotalAbonar()
            End If
            ' Stores the grid's current rows, the debt total and the selected concept on the debt,
            ' replaces its entry in ListaCuentasCP and refreshes gridDeudas so its Abono column
            ' and row colours update.
            DeudaActual.FormasPago = gridFormasPago.GetDatosFiltrados(Of FormasPagoTesoreria)()
            DeudaActual.TotalFormasPago = TotalFormasPago
            DeudaActual.Concepto = txbConcepto.ItemSeleccionado
            ListaCuentasCP(index) = DeudaActual
            gridDeudas.Datos = ListaCuentasCP
            gridDeudas.RefrescarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Blocks editing of the reference or cheque number for payment methods that do not require it.
    ''' </summary>
    Private Sub gridFormasPago_MostrarEditor(sender As Object, e As ShowingEditorEventArgs)
        Dim f As FormasPagoTesoreria = gridFormasPago.grid.GetRow(e.RowHandle)
        If Not IsNothing(f) Then
            ' Field names are compared upper-cased, so the casing of FieldName does not matter.
            Dim columna As String = e.Column.FieldName.ToUpper()
            If columna = NameOf(FormasPagoTesoreria.NumReferencia).ToUpper() Then
                If f.RequiereReferencia = False Then
                    e.Cancel = True
                End If
            ElseIf columna = NameOf(FormasPagoTesoreria.NumCheque).ToUpper() Then
                If f.RequiereNumeroCheque = False Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Colours debt rows: coral when ValorFormasPago is above 0, green with bold when it equals
    ''' SaldoFinal.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim formatoConditionCanceled As New DevExpress.Xpf.Grid.FormatCondition() With {
                    .ApplyToRow = True,
                    .Expression = "([ValorFormasPago] = [SaldoFinal])"}
        CType(formatoConditionCanceled, DevExpress.Xpf.Grid.ExpressionConditionBase).Format =
        New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
            .FontWeight = Windows.FontWeights.Bold,
            .Background = Media.Brushes.LightGreen
        }
        Dim formatoConditionDelayed As New DevExpress.Xpf.Grid.FormatCondition() With {
        .ApplyToRow = True,
        .Expression = "([ValorFormasPago] > 0)"}
        CType(formatoConditionDelayed, DevExpress.Xpf.Grid.ExpressionConditionBase).Format =
        New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
            .FontWeight = Windows.FontWeights.Bold,
            .Background = Media.Brushes.LightCoral
        }

        ' A fully paid row with a positive balance matches both expressions; the coral condition
        ' is added first, then the green one.
        gridDeudas.FormatoCondiciones.Add(formatoConditionDelayed)

        gridDeudas.FormatoCondiciones.Add(formatoConditionCanceled)
    End Sub
    ''' <summary>
    ''' Snapshots of the debt list per concept, keyed by the concept's CuentaContable, so concepts
    ''' that share a ledger account share one entry.
    ''' </summary>
    Private CacheConceptos As New Dictionary(Of String, List(Of CuentasCP))

    Private Sub btnAceptar_Click(sender As System.Object, e As RoutedEventArgs)

        ' Snapshots the concept still on screen so its latest edits are included in the merge.
        If Not String.IsNullOrEmpty(ConceptoActual) AndAlso ListaCuentasCP IsNot Nothing Then
            CacheConceptos(ConceptoActual) = ClonarLista(ListaCuentasCP)
        End If

        Dim ListaPagos As New List(Of CuentasCP)
        For Each kvp In CacheConceptos
            ListaPagos.AddRange(kvp.Value)
        Next
        ' Documents without any payment are left out of the result.
        ListaPagos = ListaPagos.Where(Function(c) c.ValorFormasPago > 0).ToList()

        ' Checks every payment method with a value; the first missing reference or cheque number
        ' shows a warning and returns without closing, so the user can correct it.
        For Each c In ListaPagos
            If c.FormasPago IsNot Nothing Then
                For Each item In c.FormasPago
                    If item.Valor > 0 Then

                        If item.RequiereReferencia AndAlso String.IsNullOrWhiteSpace(item.NumReferencia) Then
                            PeldenixMensaje.Mostrar($"La forma de pago '{item.NombreFormaPago}' en el documento {c.NumDoc} requiere número de referencia.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                            Return
                        End If

                        If item.RequiereNumeroCheque AndAlso String.IsNullOrWhiteSpace(item.NumCheque) Then
                            PeldenixMensaje.Mostrar($"La forma de pago '{item.NombreFormaPago}' en el documento {c.NumDoc} requiere número de cheque.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                            Return
                        End If
                    End If
                Next
            End If
        Next

        ' The window returns the paid documents; btnCancelar returns Nothing instead.
        PeldenixVentana.Cerrar(ListaPagos, Me)
    End Sub
    ''' <summary>
    ''' Concept type to offer; CargarConceptos keeps only concepts whose Tipo equals it, so it must
    ''' be set before loading.
    ''' </summary>
    Public TipoComprobante As String
    ''' <summary>
    ''' Loads run one after another behind a busy indicator, and the grid columns and formats are
    ''' built only after the data has arrived.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        txbTercero.SoloLectura = True
        PeldenixCargando.SetCargando(Me, "Cargando Documentos...")

        Await CargarTerceros()
        Await CargarConceptos()
        Await CargarFormasPagoTesoreria()
        CrearGrillaDeuda()
        CrearGrillaFormasPago()
        CrearCondicionesGrilla()
        PeldenixCargando.RemoveCargando(Me)
        txbConcepto.Enfocar()
    End Sub

    Private Sub btnCancelar_Click(sender As System.Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Loads every third party and preselects the one given in Tercero; it returns True on every
    ''' path, and failures are reported only through a message.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing, BelneLio.TipoPersona.Todos))

        If resultado.Item1.Resultado = ApiEstado.OK Then
            txbTercero.ListaDatos = resultado.Item2
            txbTercero.ValordelControl = Tercero

        Else
            AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarFormasPagoTesoreria() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ElreNor.ApiTesoreria.GetFormasPagoTesoreria())

        If resultado.Item1.Resultado = ApiEstado.OK Then
            ' Keeps only payment methods whose TipoAplicacion is "I".
            ListaFormaPagoTesoreria = resultado.Item2.Where(Function(x) x.TipoAplicacion = "I").ToList()
            gridFormasPago.Datos = ListaFormaPagoTesoreria
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarConceptos() As Task(Of Boolean)

        Dim resultado = Await Task.Run(Function() ElreNor.ApiTesoreria.GetConceptos())

        If resultado.Item1.Resultado = ApiEstado.OK Then
            ' With no concepts it shows a notification and leaves the concept picker's list
            ' unchanged.
            If (resultado.Item2.Count = 0) Then
                AlbeNor.PeldenixNotificacion.Mostrar("No hay Conceptos.", "Tesoreria", 3, Nothing, Media.Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
                Return True
            End If
            txbConcepto.ListaDatos = resultado.Item2.Where(Function(x) x.Tipo = TipoComprobante).ToList()
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando los conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private ConceptoActual As String = Nothing
    Private ConceptoAnteriorObj As ConceptoTesoreria = Nothing
    Private ConceptoAnteriorValor As String = Nothing
    ''' <summary>
    ''' Switches concepts when focus leaves the concept box: it snapshots the current list, then
    ''' restores the new concept's cached copy or queries its documents, and finally refreshes
    ''' counts and totals.
    ''' </summary>
    Private Async Sub txbConcepto_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbConcepto.ValordelControl) Then Exit Sub
        Dim cPrv As ConceptoTesoreria = TryCast(txbConcepto.ItemSeleccionado, ConceptoTesoreria)
        If cPrv Is Nothing Then Exit Sub

        Dim cuentaNueva = cPrv.CuentaContable
        If ListaCuentasCP IsNot Nothing Then
            ' When payments exist, answering No restores the previous concept text and keeps the
            ' current list.
            If ListaCuentasCP.Any(Function(c) c.ValorFormasPago > 0) AndAlso PeldenixMensaje.Mostrar("Se guardarán los abonos realizados en este concepto. ¿Desea continuar?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Warning) = MessageBoxResult.No Then
                txbConcepto.ValordelControl = ConceptoAnteriorValor
                Exit Sub
            End If
            ' Clones into the cache so later edits to ListaCuentasCP do not change the snapshot.
            If Not String.IsNullOrEmpty(ConceptoActual) Then
                CacheConceptos(ConceptoActual) = ClonarLista(ListaCuentasCP)
            End If
        End If
        ConceptoActual = cuentaNueva
        If CacheConceptos.ContainsKey(cuentaNueva) Then
            ' Restores a clone rather than the cached list itself, so the cache entry stays an
            ' independent snapshot.
            ListaCuentasCP = ClonarLista(CacheConceptos(cuentaNueva))
        Else
            ' On a failed query ConceptoActual is cleared, so the empty list is not cached under
            ' that account on the next switch.
            If Not Await CargarDocumentos(cuentaNueva) Then ConceptoActual = Nothing
        End If

        gridDeudas.Datos = ListaCuentasCP
        lbCant.Text = ListaCuentasCP.Count
        lbTotal.Text = ListaCuentasCP.Sum(Function(c) c.SaldoFinal).ToString("$#,##0.00")
        ' The concept-wide total is rebuilt from the debts' payments, since cached lists keep
        ' their earlier entries.
        TotalAbonoDeuda = ListaCuentasCP.Sum(Function(c) c.ValorFormasPago)
        ActualizarTotalAbonar()
        ' Remembered so a declined switch can put the previous concept text back.
        ConceptoAnteriorValor = txbConcepto.ValordelControl

    End Sub

    ''' <summary>
    ''' Queries the payable documents of Tercero and Oficina for the given ledger account and stamps
    ''' each one with the selected concept. The flag is true only while the query runs.
    ''' </summary>
    Private Async Function CargarDocumentos(cuentaConcepto As String) As Task(Of Boolean)
        CargardoDocumentos = True
        Dim resultado = Await Task.Run(Function() ElreNor.ApiContabilidad.GetCuentasCPBasico(Tercero, Oficina, "C", 0, cuentaConcepto, True))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ListaCuentasCP = resultado.Item2
            gridDeudas.Datos = ListaCuentasCP

            Dim conceptoSeleccionado As ConceptoTesoreria = TryCast(txbConcepto.ItemSeleccionado, ConceptoTesoreria)
            If conceptoSeleccionado IsNot Nothing Then
                For Each c In ListaCuentasCP
                    c.Concepto = conceptoSeleccionado
                Next
            End If
            gridDeudas.Datos = ListaCuentasCP
            lbCant.Text = ListaCuentasCP.Count
            lbTotal.Text = ListaCuentasCP.Sum(Function(c) c.SaldoFinal).ToString("$#,##0.00")
        Else
            ' On failure the list is emptied so later Count and Sum calls still work, and False is
            ' returned.
            ListaCuentasCP = New List(Of CuentasCP)
            AlbeNor.PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando los documentos", MessageBoxButton.OK, MessageBoxImage.Error)
            CargardoDocumentos = False
            Return False
        End If
        CargardoDocumentos = False
        Return True
    End Function

    Private ListaCuentasCP As List(Of CuentasCP)
    ''' <summary>
    ''' Shows the focused debt's payment methods: its own list if it has entries, otherwise a fresh
    ''' list from the API, which the debt adopts on its first value edit.
    ''' </summary>
    Private Async Sub gridDeudas_EnfocaItem(sender As Object, e As EventArgs)
        DeudaActual = gridDeudas.ItemSeleccionado
        index = ListaCuentasCP.IndexOf(DeudaActual)

        If DeudaActual.FormasPago.Count > 0 Then
            gridFormasPago.Datos = DeudaActual.FormasPago
        Else
            Await CargarFormasPagoTesoreria()
        End If

        ' Uses the stored total when positive; otherwise it sums the debt's method values, which
        ' gives 0 for an empty list.
        If DeudaActual.TotalFormasPago > 0 Then
            TotalFormasPago = DeudaActual.TotalFormasPago
            ActualizarTotalAbonar()
        Else
            TotalFormasPago = DeudaActual.FormasPago.Sum(Function(x) x.Valor)
            ActualizarTotalAbonar()
        End If
    End Sub
End Class
