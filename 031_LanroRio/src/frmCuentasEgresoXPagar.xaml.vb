' Lets the user spread payments over a third party's payable documents, grouped by expense
' concept, and returns the documents that received a payment when the window closes. On load it
' fetches third parties, expense concepts and expense payment methods, then builds both grids and
' the row highlighting. Leaving the concept box loads that concept's documents by its accounting
' account, after storing a cloned copy of the previous concept's list in a cache keyed by account,
' so edits survive switching back and forth. Focusing a document binds its payment methods to the
' lower grid. Each amount edit is capped by the document balance, added to the running totals and
' written back into the document list. Accept merges every cached list, keeps documents with a
' payment and checks reference and cheque numbers before closing.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Core.ConditionalFormatting

Public Class frmCuentasEgresoXPagar
    ''' <summary>
    ''' Must be set before the control loads: it preselects the third party and, with Oficina,
    ''' filters the documents query; Oficina is converted with CInt, so it must hold an integer.
    ''' </summary>
    Public Property Tercero As String
    Public Property Oficina As String
    Public Property listaSaldos As List(Of SaldosDetalles)
    ''' <summary>
    ''' Replaced with a new list on each catalogue reload; a document with no stored methods is
    ''' shown this list, and its Count decides when Enter jumps to Accept.
    ''' </summary>
    Private ListaFormaPagoTesoreria As New List(Of FormasPagoTesoreria)

    ' Conceptos
    Private ConceptoAnteriorValor As String = Nothing
    ''' <summary>
    ''' Accounting account of the concept whose documents are in ListaCuentasCP; it is the cache
    ''' key, and Nothing means there is nothing to store on the next switch or on Accept.
    ''' </summary>
    Private ConceptoActual As String = Nothing
    Private CargardoDocumentos As Boolean = False
    Private ListaCuentasCP As List(Of CuentasCP)
    ''' <summary>
    ''' Cloned document lists per concept account, so the live list can be edited without touching
    ''' the stored copy; concepts that share an account share one entry.
    ''' </summary>
    Private CacheConceptos As New Dictionary(Of String, List(Of CuentasCP))

    ''' <summary>
    ''' Document focused in the upper grid; amount edits are refused while it is Nothing.
    ''' </summary>
    Private DeudaActual As CuentasCP
    ''' <summary>
    ''' TotalAbonoDeuda is the sum of payments across the current concept's documents;
    ''' TotalFormasPago is the sum for the focused document only.
    ''' </summary>
    Private TotalAbonoDeuda As Decimal
    Private TotalFormasPago As Decimal

    ''' <summary>
    ''' Position of DeudaActual in ListaCuentasCP, used to write the edited document back.
    ''' </summary>
    Private index As Integer

    ''' <summary>
    ''' En este metodo se crean las columnas de la grilla, que van a mostrar el detalle de los saldos de cuentas de pagar del tercero seleccionado,
    ''' se definen los tipos de datos de cada columna, la alineacion, el ancho.
    ''' </summary>
    Private Sub CrearGrillaDeuda()
        'CrearGrillas
        Dim ListaColumnas As New ListaColumnaGrilla
        ' Dato names the bound property of CuentasCP; the last three columns are frozen on the
        ' right so amounts stay visible when scrolling.
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "CentroCosto", .Titulo = "CC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "NumDoc", .Titulo = "Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Ancho = 120, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "Cuota", .Titulo = "Cuotas", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Ancho = 60, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "FechaVence", .Titulo = "Fecha Vence", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Ancho = 120, .Alineacion = Windows.HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "Monto", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Ancho = 100, .CongelarColumna = FixedStyle.Right, .Alineacion = Windows.HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "SaldoFinal", .Titulo = "Saldo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Ancho = 100, .CongelarColumna = FixedStyle.Right, .Alineacion = Windows.HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "ValorFormasPago", .Titulo = "Abono", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Ancho = 100, .CongelarColumna = FixedStyle.Right, .Alineacion = Windows.HorizontalAlignment.Right})

        ' Columns already on the grid are appended after the ones defined here.
        For Each c In gridDeudas.Columnas
            ListaColumnas.Add(c)
        Next
        ' Assigning the combined list replaces the grid's column set in one step.
        gridDeudas.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' En este metodo se crean las columnas de la grilla, que van a mostrar las formas de pago con las que se abona a la deuda seleccionada,
    ''' se definen los tipos de datos de cada columna, la alineacion, el ancho.
    ''' </summary>
    Private Sub CrearGrillaFormasPago()
        'CrearGrillas
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "NombreFormaPago", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Left, .AutoAncho = True})

        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "NumReferencia", .Titulo = "Num Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Left, .Ancho = 100, .Alineacion = Windows.HorizontalAlignment.Right, .Editable = True})
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "NumCheque", .Titulo = "Num Cheque", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Left, .Ancho = 100, .Alineacion = Windows.HorizontalAlignment.Right, .Editable = True})
        ' Only Valor, NumReferencia and NumCheque are editable; the two number columns are further
        ' gated per row by gridFormasPago_MostrarEditor.
        ListaColumnas.Add(New ColumnaGrilla() With {.Dato = "Valor", .Titulo = "Vr Abono", .TipoDato = TipoDatoGrilla.Moneda, .Alineacion = Windows.HorizontalAlignment.Right, .Ancho = 100, .Editable = True})


        For Each c In gridFormasPago.Columnas
            ListaColumnas.Add(c)
        Next
        gridFormasPago.Columnas = ListaColumnas
    End Sub

    Private Sub txbConcepto_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub

    ''' <summary>
    ''' A null list gives an empty list; null entries inside it stay Nothing, since ClonarCuenta
    ''' returns Nothing for them.
    ''' </summary>
    Private Function ClonarLista(lista As List(Of CuentasCP)) As List(Of CuentasCP)
        If lista Is Nothing Then Return New List(Of CuentasCP)()
        Return lista.Select(Function(c) ClonarCuenta(c)).ToList()
    End Function

    ''' <summary>
    ''' Copies each field and clones the payment methods and concept too, so the cache and the live
    ''' list never share those objects; a null FormasPago becomes an empty list.
    ''' </summary>
    Private Function ClonarCuenta(c As CuentasCP) As CuentasCP
        If c Is Nothing Then Return Nothing

        Return New CuentasCP() With {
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
            .FormasPago = If(c.FormasPago IsNot Nothing, c.FormasPago.Select(Function(f) ClonarFormaPago(f)).ToList(), New List(Of FormasPagoTesoreria)()),
            .TotalFormasPago = c.TotalFormasPago,
            .Concepto = ClonarConcepto(c.Concepto)
        }
    End Function
    Private Function ClonarFormaPago(f As FormasPagoTesoreria) As FormasPagoTesoreria
        If f Is Nothing Then Return Nothing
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
        Return New ConceptoTesoreria() With {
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
    ''' Formats both totals with a literal dollar sign and two decimals, e.g. 1234.5 becomes
    ''' "$1,234.50" where the culture groups with commas.
    ''' </summary>
    Private Sub ActualizarTotalAbonar()
        lbAbono.Text = TotalFormasPago.ToString("$#,##0.00")
        lbTotalAbonos.Text = TotalAbonoDeuda.ToString("$#,##0.00")
        gridFormasPago.Focusable = False
    End Sub

    ''' <summary>
    ''' Runs after a payment amount changes: it validates the new value, adjusts both totals by the
    ''' difference and stores the methods on the focused document.
    ''' </summary>
    Private Sub gridFormasPago_EditarValorCelda(sender As Object, e As CellValueChangedEventArgs)
        If e.Column.FieldName = "Valor" Then
            Dim formaPagoActual = CType(e.Row, FormasPagoTesoreria)
            Dim valor = Convert.ToDecimal(e.Value)
            Dim valorAnterior = Convert.ToDecimal(e.OldValue)

            ' Without a focused document there is no balance to cap against, so the value is
            ' reset.
            If DeudaActual Is Nothing Then
                formaPagoActual.Valor = 0
                PeldenixMensaje.Mostrar("Debe seleccionar una deuda antes de ingresar un valor.")
                Return
            End If

            ' Negative input counts as zero.
            If valor < 0 Then
                formaPagoActual.Valor = 0
                valor = 0
            End If

            ' Room left on the balance after the other methods of this document. E.g. balance 500,
            ' total 300 of which this row held 100: the cap is 500 - 200 = 300, so an entry of 400
            ' becomes 300.
            Dim maxPermitido = DeudaActual.SaldoFinal - (TotalFormasPago - valorAnterior)
            If valor > maxPermitido Then
                valor = maxPermitido
                formaPagoActual.Valor = valor
            End If


            ' Only the difference is applied: with the example above the delta is 300 - 100 = 200,
            ' raising the document total to 500 and the concept total by 200.
            If valor <> valorAnterior Then
                Dim deltaAbono = valor - valorAnterior
                TotalFormasPago += deltaAbono
                TotalAbonoDeuda += deltaAbono
                ActualizarTotalAbonar()
            End If

            ' Saves the grid's methods, the new total and the selected concept on the document,
            ' then rebinds the upper grid so its Abono column and highlighting update.
            DeudaActual.FormasPago = gridFormasPago.GetDatosFiltrados(Of FormasPagoTesoreria)
            DeudaActual.TotalFormasPago = TotalFormasPago
            DeudaActual.Concepto = CType(txbConcepto.ItemSeleccionado, ConceptoTesoreria)
            ListaCuentasCP(index) = DeudaActual
            gridDeudas.Datos = ListaCuentasCP
            gridDeudas.RefrescarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Blocks editing of the reference or cheque cell when the method does not require it; the
    ''' field names are compared upper-cased, so case does not matter.
    ''' </summary>
    Private Sub gridFormasPago_MostrarEditor(sender As Object, e As ShowingEditorEventArgs)
        Dim item = CType(gridFormasPago.grid.GetRow(e.RowHandle), FormasPagoTesoreria)
        If Not IsNothing(item) Then
            Select Case e.Column.FieldName.ToUpper
                Case "NumReferencia".ToUpper
                    If Not item.RequiereReferencia Then
                        e.Cancel = True
                    End If
                Case "NumCheque".ToUpper
                    If Not item.RequiereNumeroCheque Then
                        e.Cancel = True
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Enter moves through the rows only while a payment method is selected.
    ''' </summary>
    Private Sub gridFormasPago_PresionaTeclaAbajo(sender As Object, e As KeyEventArgs)
        If CType(gridFormasPago.ItemSeleccionado, FormasPagoTesoreria) IsNot Nothing Then
            If e.Key = Key.Enter Then
                Call EventoTeclaEnter()
            End If
        End If
    End Sub

    Private Sub EventoTeclaEnter()
        ' On the last row (index Count - 1 or beyond) focus goes to Accept; e.g. with three
        ' methods, Enter on index 2 focuses the button.
        If gridFormasPago.GetItemEnfocadoIndex >= ListaFormaPagoTesoreria.Count - 1 Then
            Helpers.EnfocarControlAsync(Me.btnAceptar)
        Else
            gridFormasPago.EnfocarSiguienteItem()
        End If
    End Sub

    Private Sub RefrescarGridFormasPago(index As Integer)
        ' Clearing first makes the reassignment of the same list a change of source for the grid.
        gridFormasPago.Datos = Nothing
        gridFormasPago.Datos = ListaFormaPagoTesoreria
        ' Focuses the given row and then advances, so focus ends on the row after index.
        gridFormasPago.SetItemEnfocado(index, 0)
        gridFormasPago.EnfocarSiguienteItem()
    End Sub

    ''' <summary>
    ''' Highlights rows in the document grid: coral when any payment is entered, green when the
    ''' payment equals the balance; a fully paid row matches both, and the green rule is added last.
    ''' </summary>
    Sub CrearCondicionesGrilla()

        Dim fav As New FormatCondition
        fav.ApplyToRow = True
        fav.Expression = "([ValorFormasPago] = [SaldoFinal])"
        fav.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightGreen}

        Dim fac As New FormatCondition
        fac.ApplyToRow = True
        fac.Expression = "([ValorFormasPago] > 0)"
        fac.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}

        gridDeudas.FormatoCondiciones.Add(fac)
        gridDeudas.FormatoCondiciones.Add(fav)
    End Sub


    ''' <summary>
    ''' Gathers the payments from every concept, validates them and closes the window with the paid
    ''' documents as its result.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)

        ' The live list is not in the cache yet, so it is stored first or its payments would be
        ' lost.
        If Not String.IsNullOrEmpty(ConceptoActual) AndAlso ListaCuentasCP IsNot Nothing Then
            CacheConceptos(ConceptoActual) = ClonarLista(ListaCuentasCP)

        End If

        Dim ListaDeudas As New List(Of CuentasCP)
        For Each kvp In CacheConceptos
            ListaDeudas.AddRange(kvp.Value)
        Next

        ' Documents with no payment are dropped from the result.
        ListaDeudas = ListaDeudas.Where(Function(c) c.ValorFormasPago > 0).ToList()

        For Each Deuda In ListaDeudas
            If Deuda.FormasPago IsNot Nothing Then
                For Each f In Deuda.FormasPago
                    ' Only methods carrying an amount are checked; the first one missing a
                    ' required reference or cheque number shows a message and keeps the window
                    ' open.
                    If f.Valor > 0 Then
                        If f.RequiereReferencia AndAlso String.IsNullOrWhiteSpace(f.NumReferencia) Then
                            PeldenixMensaje.Mostrar(
                            $"La forma de pago '{f.NombreFormaPago}' en el documento {Deuda.NumDoc} requiere número de referencia.",
                            "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Return
                        End If

                        If f.RequiereNumeroCheque AndAlso String.IsNullOrWhiteSpace(f.NumCheque) Then
                            PeldenixMensaje.Mostrar(
                            $"La forma de pago '{f.NombreFormaPago}' en el documento {Deuda.NumDoc} requiere número de cheque.",
                            "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                            Return
                        End If
                    End If
                Next
            End If
        Next
        ' The filtered list is the window's result; Cancel returns Nothing instead.
        PeldenixVentana.Cerrar(ListaDeudas, Me)
    End Sub
    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The three loads run one after another behind the loading indicator; the grids are built
    ''' afterwards, and focus is set on the concept box last.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        Me.txbTercero.SoloLectura = True
        PeldenixCargando.SetCargando(Me, "Cargando Documentos...")
        Await CargarTerceros()
        Await CargarConceptos()
        Await CargarFormasPagoTesoreria()
        PeldenixCargando.RemoveCargando(Me)

        Call CrearGrillaDeuda()
        Call CrearGrillaFormasPago()
        Call CrearCondicionesGrilla()

        txbConcepto.Enfocar()

    End Sub

    ''' <summary>
    ''' Fills the read-only third-party box and selects the Tercero property; it returns True even
    ''' when the call fails, after showing the error.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim rs = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.Todos))
        If rs.Item1.Resultado = ApiEstado.OK Then
            Me.txbTercero.ListaDatos = rs.Item2
            Me.txbTercero.ValordelControl = Me.Tercero
        Else
            AlbeNor.PeldenixMensaje.Mostrar(rs.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function


    ''' <summary>
    ''' Keeps only concepts of type "E"; an empty result shows a notification and leaves the list as
    ''' it was. Returns True in every case.
    ''' </summary>
    Private Async Function CargarConceptos() As Task(Of Boolean)
        Dim rs = Await Task.Run(Function() ElreNor.ApiTesoreria.GetConceptos)

        If rs.Item1.Resultado = ApiEstado.OK Then
            If rs.Item2.Count = 0 Then
                PeldenixNotificacion.Mostrar("No hay Conceptos.", "Tesoreria", 3, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
            Else
                txbConcepto.ListaDatos = rs.Item2.Where(Function(x) x.Tipo = "E").ToList()
            End If
        Else
            AlbeNor.PeldenixMensaje.Mostrar(rs.Item1.DetalleTexto, "Error consultando los conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Keeps only methods whose TipoAplicacion is "E", stores them as a new list and binds them to
    ''' the lower grid; on error the previous list stays.
    ''' </summary>
    Private Async Function CargarFormasPagoTesoreria() As Task(Of Boolean)
        Dim rs = Await Task.Run(Function() ElreNor.ApiTesoreria.GetFormasPagoTesoreria)

        If rs.Item1.Resultado = ApiEstado.OK Then
            Me.ListaFormaPagoTesoreria = rs.Item2.Where(Function(x) x.TipoAplicacion = "E").ToList()
            gridFormasPago.Datos = Me.ListaFormaPagoTesoreria
        Else
            AlbeNor.PeldenixMensaje.Mostrar(rs.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Queries the third party's documents for the given concept account, stamps each with the
    ''' selected concept and updates the count and balance labels.
    ''' </summary>
    Private Async Function CargarDocumentos(cuentaConcepto As String) As Task(Of Boolean)
        ' The flag is True while the request runs and is cleared before returning on both paths.
        CargardoDocumentos = True
        Dim rs = Await Task.Run(Function() ElreNor.ApiContabilidad.GetCuentasCPBasico(Me.Tercero, CInt(Me.Oficina), "P", 0, cuentaConcepto, True))

        ' On failure an error is shown and False is returned; the caller keeps the emptied list.
        If rs.Item1.Resultado = ApiEstado.OK Then
            Me.ListaCuentasCP = rs.Item2

            gridDeudas.Datos = Me.ListaCuentasCP

            ' The concept is attached so it travels with each document in the returned list.
            Dim concepto = TryCast(txbConcepto.ItemSeleccionado, ConceptoTesoreria)
            If concepto IsNot Nothing Then
                For Each deuda In Me.ListaCuentasCP
                    deuda.Concepto = concepto
                Next
            End If

            gridDeudas.Datos = Me.ListaCuentasCP
            lbCant.Text = CStr(Me.ListaCuentasCP.Count)
            lbTotal.Text = Me.ListaCuentasCP.Sum(Function(c) c.SaldoFinal).ToString("$#,##0.00")

        Else
            AlbeNor.PeldenixMensaje.Mostrar(rs.Item1.DetalleTexto, "Error consultando los documentos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        CargardoDocumentos = False
        Return rs.Item1.Resultado = ApiEstado.OK
    End Function

    ''' <summary>
    ''' Runs when focus leaves the concept box: it stores the current concept's documents and shows
    ''' the chosen concept's documents from the cache or the server.
    ''' </summary>
    Private Async Sub txbConcepto_SaleControl(sender As Object, e As EventArgs)
        'recibir la busqueda
        If Not String.IsNullOrWhiteSpace(txbConcepto.ValordelControl) Then
            Dim conceptoSeleccionado = TryCast(txbConcepto.ItemSeleccionado, ConceptoTesoreria)
            If conceptoSeleccionado IsNot Nothing Then
                Dim cuentaConcepto = conceptoSeleccionado.CuentaContable

                If ListaCuentasCP IsNot Nothing Then
                    ' Confirmation is asked only when some document of the current concept has a
                    ' payment.
                    If ListaCuentasCP.Any(Function(c) c.ValorFormasPago > 0) Then
                        Dim resultado = PeldenixMensaje.Mostrar("Se guardarán los abonos realizados en este concepto. ¿Desea continuar?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
                        If resultado = MessageBoxResult.No Then
                            ' Declining restores the previous text and leaves the current list,
                            ' totals and ConceptoActual as they were.
                            txbConcepto.ValordelControl = ConceptoAnteriorValor
                            Exit Sub
                        End If
                    End If
                    ' Stores a clone under the outgoing account; choosing the same concept again
                    ' stores and reloads the same data, so payments are kept.
                    If Not String.IsNullOrEmpty(ConceptoActual) Then
                        CacheConceptos(ConceptoActual) = ClonarLista(ListaCuentasCP)
                    End If
                End If

                ConceptoActual = cuentaConcepto

                ' A clone is loaded from the cache so later edits do not change the stored copy
                ' until the next switch.
                If CacheConceptos.ContainsKey(cuentaConcepto) Then
                    ListaCuentasCP = ClonarLista(CacheConceptos(cuentaConcepto))
                Else
                    ListaCuentasCP = New List(Of CuentasCP)()
                    ' A failed load is not cached, so choosing the concept again retries it.
                    If Not Await CargarDocumentos(cuentaConcepto) Then ConceptoActual = Nothing
                End If

                gridDeudas.Datos = ListaCuentasCP
                lbCant.Text = CStr(ListaCuentasCP.Count)
                lbTotal.Text = ListaCuentasCP.Sum(Function(c) c.SaldoFinal).ToString("$#,##0.00")
                ' The concept total is rebuilt from the documents, so payments reloaded from the
                ' cache count again.
                TotalAbonoDeuda = ListaCuentasCP.Sum(Function(c) c.ValorFormasPago)
                ActualizarTotalAbonar()

                ' Remembered so a declined switch can restore this text.
                ConceptoAnteriorValor = txbConcepto.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds the focused document's payment methods to the lower grid and sets the document total
    ''' used to cap further edits.
    ''' </summary>
    Private Async Sub gridDeudas_EnfocaItem(sender As Object, e As EventArgs)
        DeudaActual = CType(gridDeudas.ItemSeleccionado, CuentasCP)
        ' Saved for the write-back after each value edit, before the method list reloads.
        index = ListaCuentasCP.IndexOf(DeudaActual)

        ' Stored methods are reused; otherwise the catalogue is fetched again and shown for entry.
        If DeudaActual.FormasPago.Count > 0 Then
            gridFormasPago.Datos = DeudaActual.FormasPago
        Else
            Await CargarFormasPagoTesoreria()
        End If

        ' A stored total is trusted; otherwise it is summed from the document's own methods, which
        ' gives 0 when it has none.
        If DeudaActual.TotalFormasPago > 0 Then
            TotalFormasPago = DeudaActual.TotalFormasPago
            ActualizarTotalAbonar()
        Else
            TotalFormasPago = DeudaActual.FormasPago.Sum(Function(x) x.Valor)
            ActualizarTotalAbonar()
        End If
    End Sub
End Class
