Imports ElreNor
Imports ElreNor.App
Imports AlbeNor
Imports DevExpress.Xpo.DB.Helpers
Imports VelraRo
Imports BelneLio
Imports BelneLio.App
Imports MelnoLia
Imports ZentaVo.UserControlsContabilidad
Imports DevExpress.XtraRichEdit.Fields.Expression
Imports DevExpress.XtraRichEdit.Commands
Imports ElreNor.ServiciosContables
Imports DevExpress.XtraPivotGrid.Data
Imports DevExpress.Xpf.Navigation
Imports DevExpress.Data.PivotGrid
Imports System.Linq.Expressions
Imports System.Windows

Partial Public Class frmComprobanteIngreso
    Inherits System.Windows.Controls.UserControl
    Implements IObserver


#Region "Metodos"

    Private Async Sub CargarMovimientoEnForm(movimiento As Movimiento)

        ' This flag makes the next add replace the matching line instead of appending a new one.
        EditandoMovimiento = True

        txbItem.ValordelControl = movimiento.Item
        txbCuenta.ValordelControl = movimiento.Cuenta
        ' Awaited so the remaining fields are filled only after the account has been validated.
        Await ValidarCuentaMovimiento()

        txbTerceroMovimiento.SetValorConAuxiliar(movimiento.Tercero, movimiento.TerceroEstablecimiento)
        txbActivo.ValordelControl = movimiento.CodigoActivoFijo
        txbDocumento.ValordelControl = movimiento.NumeroFactura
        txbDetalleMovimiento.ValordelControl = movimiento.Detalle
        txbConcepto.ValordelControl = movimiento.ConceptoGeneral
        txbBase.ValordelControl = movimiento.Base
        txbCentrodeCostoMovimiento.ValordelControl = movimiento.CentroCosto
        txbControlP.ValordelControl = movimiento.ControlPerzonalizado
        txbDC.ValordelControl = movimiento.NaturalezaDC
        txbValor.ValordelControl = movimiento.Valor

        txbCuenta.Enfocar()
    End Sub

    ''' <summary>
    ''' The table is assigned only when the service answers ok and returns rows. An answer with
    ''' no rows, or an error, clears it, so an earlier entry's balances are never read again.
    ''' </summary>
    Private Async Function ConsultaSaldosRojos(mov As Movimiento) As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() Contabilidad.ConsultaSaldoRojo(mov))
        TableSaldosRojos = Nothing
        If respuesta.Item1.Resultado = ApiEstado.ok Then
            If respuesta.Item2.Rows.Count > 0 Then
                TableSaldosRojos = respuesta.Item2

            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The accounting calls of this voucher that go with the document on screen: the screen itself.
    ''' </summary>
    Private ReadOnly Property Contabilidad As frmComprobanteIngreso
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The red balances one movement leaves, checked against DocumentoActual (GetConsultaSaldosRojos).
    ''' An OK answer with no rows gives an empty table, which the caller reads with Rows.Count.
    ''' </summary>
    Private Function ConsultaSaldoRojo(mov As Movimiento) As (ApiResponse, DataTable)
        Dim resp = ApiContabilidad.GetConsultaSaldosRojos(mov.Item, DocumentoActual)
        If resp.Item1.Resultado = ApiEstado.OK AndAlso resp.Item2 Is Nothing Then
            resp.Item2 = New DataTable
            TableSaldosRojos = Nothing
        End If
        Return resp
    End Function


    Private Async Sub AgregaMovimiento()

        If IsNothing(MovimientoActual) Then
            MovimientoActual = New Movimiento
        End If

        Dim ValidoDocumento As Boolean = ValidarDocumento()
        Dim ValidoMovimiento As Boolean = ValidarMovimiento()


        ' Both validations have already run on the lines above, so neither is skipped when the
        ' other fails.
        If ValidoDocumento = True And ValidoMovimiento = True Then

            If GeneradoEnInventario = False Then

                Try

                    ' A line being edited is the list's own item and is written over below; this
                    ' copy puts it back if the red-balance check rejects the edit.
                    Dim MovimientoOriginal As Movimiento = If(EditandoMovimiento AndAlso DocumentoActual.Movimientos.Contains(MovimientoActual), Helpers.ToCopy(MovimientoActual), Nothing)
                    Dim CuentaAsociada As PlanDeCuentas = txbCuenta.ItemSeleccionado
                    MovimientoActual.Item = txbItem.ValordelControl
                    MovimientoActual.Cuenta = CuentaAsociada.Codigo
                    MovimientoActual.CuentaNombre = CuentaAsociada.NombreCuenta

                    Dim terceroSeleccionado As ClientesEstabConsulta = txbTerceroMovimiento.ItemSeleccionado

                    If IsNothing(terceroSeleccionado) = False Then
                        MovimientoActual.Tercero = terceroSeleccionado.Identificacion
                        MovimientoActual.TerceroEstablecimiento = terceroSeleccionado.Establecimiento
                        MovimientoActual.TerceroNombreCompleto = terceroSeleccionado.NombreCliente
                        MovimientoActual.TerceroEstablecimientoNombre = terceroSeleccionado.TerceroEstablecimientoNombre
                    Else
                        ' With no third party selected, the line is keyed under third party 0 and
                        ' establishment 0.
                        MovimientoActual.Tercero = 0
                        MovimientoActual.TerceroEstablecimiento = 0
                    End If

                    ' For "I" the concept text is stored as the VAT concept. For "R" the retention
                    ' sequence and code are stored, or 0 when none is picked. Any other account
                    ' clears both retention fields.
                    If CuentaAsociada.TerCuenta = "I" Then
                        'Validar Si se debe guardar concepto IVA


                        MovimientoActual.ConceptoIva = txbConcepto.ValordelControl

                    ElseIf CuentaAsociada.TerCuenta = "R" Then
                        'Mostrar y guardar Concepto de retencion
                        Dim ConceptoRetencionSelec As RetencionConceptos
                        ConceptoRetencionSelec = txbConcepto.ItemSeleccionado
                        If IsNothing(ConceptoRetencionSelec) = False Then
                            MovimientoActual.ConceptoRetencion = ConceptoRetencionSelec.SecConcepto
                            MovimientoActual.CodigoConceptoRetencion = ConceptoRetencionSelec.Codigo
                        Else
                            MovimientoActual.ConceptoRetencion = 0
                            MovimientoActual.CodigoConceptoRetencion = 0
                        End If
                    Else
                        MovimientoActual.ConceptoRetencion = 0
                        MovimientoActual.CodigoConceptoRetencion = 0
                    End If


                    ' On unparseable text, TryParse writes 0 into Base. The line is then kept with
                    ' a zero base rather than rejected. The same holds for the cost center and the
                    ' value below.
                    If Decimal.TryParse(txbBase.ValordelControl, MovimientoActual.Base) = False Then
                        'No se logro convertir a decimal
                    End If



                    MovimientoActual.CodigoActivoFijo = txbActivo.ValordelControl

                    If Integer.TryParse(txbCentrodeCostoMovimiento.ValordelControl, MovimientoActual.CentroCosto) = False Then
                        'No se logro convertir a entero
                    End If

                    MovimientoActual.NumeroFactura = txbDocumento.ValordelControl

                    Dim CtrlPrsn As Integer = 0
                    Integer.TryParse(txbControlP.ValordelControl, CtrlPrsn)
                    ' Zero or unparseable text leaves ControlPerzonalizado as it was, instead of
                    ' writing 0.
                    If CtrlPrsn > 0 Then
                        MovimientoActual.ControlPerzonalizado = CtrlPrsn
                    End If


                    MovimientoActual.Detalle = txbDetalleMovimiento.ValordelControl

                    MovimientoActual.NaturalezaDC = txbDC.ValordelControl

                    If Decimal.TryParse(txbValor.ValordelControl, MovimientoActual.Valor) = False Then
                        'No se logro convertir a decimal

                    End If

                    ' A selected receivable or payable replaces the typed document number and
                    ' supplies the installment and due date.
                    If IsNothing(CuentaCPActual) = False Then
                        MovimientoActual.NumeroFactura = CuentaCPActual.NumDoc
                        MovimientoActual.Cuota = CuentaCPActual.Cuota
                        MovimientoActual.FechaVencimiento = CuentaCPActual.FechaVence
                    End If

                    ' The installment is never left at zero or below; 1 is the floor.
                    If MovimientoActual.Cuota <= 0 Then
                        MovimientoActual.Cuota = 1
                    End If

                    If EditandoMovimiento = True Then
                        ' The line being edited is the list's own item (EditarMovimiento), so it
                        ' is found by reference, not by third party or account, which other lines
                        ' may share; if it is no longer listed, it is appended as a new one.
                        Dim MovimientoEditar = DocumentoActual.Movimientos _
                                        .FirstOrDefault(Function(MovEnLista)
                                                            Return MovEnLista Is MovimientoActual
                                                        End Function)
                        If DocumentoActual.Movimientos.Count > 0 Then

                            Dim index As Integer = DocumentoActual.Movimientos.IndexOf(MovimientoEditar)
                            If index >= 0 Then
                                DocumentoActual.Movimientos(index) = MovimientoActual
                            Else
                                DocumentoActual.Movimientos.Add(MovimientoActual)
                            End If
                        Else
                            DocumentoActual.Movimientos.Add(MovimientoActual)
                        End If

                        EditandoMovimiento = False

                    Else
                        'Si es un movimiento nuevo
                        DocumentoActual.Movimientos.Add(MovimientoActual)
                    End If

                    Dim ProcederAProcesarMovimiento As Boolean = True
                    ' The line is in the document's list before this check runs. If the check
                    ' rejects it, a new line is removed again further down and an edited one is
                    ' put back as it was.
                    Await ConsultaSaldosRojos(MovimientoActual)
                    If IsNothing(TableSaldosRojos) = False Then
                        ' An account with PermiteSaldoCNat off blocks a balance against its nature
                        ' outright. Any other account only asks for confirmation.
                        If CuentaAsociada.PermiteSaldoCNat = False And TableSaldosRojos.Select("SaldoRojo = True").Length > 0 Then
                            'No se permite saldos rojo, y genera saldo rojo
                            PeldenixMensaje.Mostrar("El movimiento que intenta ingresar generaria un saldo contrario a la Naturaleza de la Cuenta. La cuenta está " &
                                        $"parametrizada para NO permitirlo. {vbNewLine} Haga las modificaciones " &
                                        "necesarias al movimiento para corregir esta situación. ", "Error al agregar item")
                            ProcederAProcesarMovimiento = False
                        ElseIf TableSaldosRojos.Select("SaldoRojo = True").Length > 0 Then
                            Dim ResMsg = PeldenixMensaje.Mostrar("El Movimiento que intenta Ingresar generaria un saldo contrario a la naturaleza de la Cuenta. " & vbNewLine &
                                                  "¿Está seguro de agregar este movimiento?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
                            If ResMsg = MessageBoxResult.No Then
                                ProcederAProcesarMovimiento = False
                            End If
                            ' The balances modal opens whether the user answered yes or no.
                            MuestraModalSaldos(MovimientoActual)
                        End If
                    End If

                    If ProcederAProcesarMovimiento = True Then

                        ' Setting this to Nothing makes the next call start from a fresh
                        ' Movimiento, at the check at the top of this method.
                        MovimientoActual = Nothing

                        ' Clearing the source first means the next assignment is a change of
                        ' reference, even though the same list is passed back.
                        gridMovimientos.Datos = Nothing
                        gridMovimientos.Datos = DocumentoActual.Movimientos

                        If DocumentoActual.Movimientos.Count > 0 Then
                            btnVerSaldosDespuesMov.Visibility = Visibility.Visible
                        End If

                        LimpiarFormularioMovimientos()
                        txbCuenta.Enfocar()
                    Else
                        ' A rejected new line was already added to the list above, so it is taken
                        ' back out here. A rejected edit puts the line back as it was and stays
                        ' the line being edited. Focus goes back to the value for correction.
                        If IsNothing(MovimientoOriginal) Then
                            DocumentoActual.Movimientos.Remove(MovimientoActual)
                        Else
                            DocumentoActual.Movimientos(DocumentoActual.Movimientos.IndexOf(MovimientoActual)) = MovimientoOriginal
                            MovimientoActual = MovimientoOriginal
                            EditandoMovimiento = True
                            gridMovimientos.Datos = Nothing
                            gridMovimientos.Datos = DocumentoActual.Movimientos
                        End If
                        txbValor.Enfocar()
                    End If

                Catch ex As Exception
                    PeldenixMensaje.Mostrar(ex.ToString, "Error al agregar item al documento contable")
                End Try

            Else
                PeldenixMensaje.Mostrar("Este tipo de documento no puede ser Ingresado y/o Modificado por contabilidad")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Anula el documento que esta cargado si se cumplen las condiciones
    ''' </summary>
    Private Async Sub AnularDocumento()
        If IsNothing(DocumentoActual) = False Then
            ' Only a document with a sequential above zero is voided. Otherwise nothing happens
            ' and no message is shown.
            If DocumentoActual.Secuencial > 0 Then
                'Realizar el proceso de anular


                PeldenixCargando.SetCargando(Me, "Anulando Documento...")
                ' The service call runs off the UI thread. The loading overlay is removed before
                ' the result is inspected, so it goes away on success and on an error result.
                Dim GuardarRes = Await Task.Run(Function() ApiContabilidad.AnularDocumento(DocumentoActual.Secuencial))
                PeldenixCargando.RemoveCargando(Me)


                If GuardarRes.Item1.Resultado = ApiEstado.ok Then
                    PeldenixMensaje.Mostrar("Documento ANULADO correctamente", "Datos Guardados")
                    ' The document returned by the service is reloaded, so the form shows its
                    ' voided state.
                    If IsNothing(GuardarRes.Item2) = False Then
                        CargarDocumento(GuardarRes.Item2)
                    End If
                Else
                    PeldenixMensaje.Mostrar(GuardarRes.Item1.DetalleTexto, "Error al anular Documento")
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Recupera el documento que esta cargado si se cumplen las condiciones
    ''' </summary>
    Public Async Sub RecuperarDocumento()
        If IsNothing(DocumentoActual) = False Then
            ' As with voiding, only a document with a sequential above zero is restored.
            If DocumentoActual.Secuencial > 0 Then
                'Realizar el proceso de recuperar


                PeldenixCargando.SetCargando(Me, "Recuperando Documento...")
                Dim GuardarRes = Await Task.Run(Function() ApiContabilidad.RecuperarDocumento(DocumentoActual.Secuencial))
                PeldenixCargando.RemoveCargando(Me)


                If GuardarRes.Item1.Resultado = ApiEstado.ok Then
                    PeldenixMensaje.Mostrar("Documento RECUPERADO correctamente", "Datos Guardados")
                    If IsNothing(GuardarRes.Item2) = False Then
                        CargarDocumento(GuardarRes.Item2)
                    End If
                Else
                    PeldenixMensaje.Mostrar(GuardarRes.Item1.DetalleTexto, "Error al recuperar Documento")
                End If

            End If
        End If
    End Sub


#End Region

End Class
