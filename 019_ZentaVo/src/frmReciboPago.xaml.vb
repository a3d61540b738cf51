' Builds and saves an accounting receipt or payment document. The user picks a voucher type and a
' third party, then adds movement lines by hand or through the abono window that lists the third
' party's receivables or payables. On save, any difference between debits and credits is closed
' with a balancing line on the document's own account, the document is sent to the accounting API
' and then printed. Detalla ("C" to collect, "P" to pay), set on load from the menu parameter,
' decides the nature of abono lines, the side of the balancing line and which sign of difference
' is allowed. DocumentoActual.Movimientos is the one list that adding, editing, removing and the
' grid all share; after each change the grid is reset, and CalcularDiferencia and
' CalcularNumeroItemMov recompute the totals and the next item number.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports System.Data
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports AlbeNor.Helpers

''' <summary>
''' Implements IObserver so that, once UserControl_Loaded attaches it, Observable pushes
''' list-refresh events to UpdateFromObservable; the screen also raises one itself after a
''' successful save.
''' </summary>
Public Class frmReciboPago : Implements IObserver

#Region "Variables"

    ''' <summary>
    ''' Voucher type chosen at startup. It supplies the default document account and cost center,
    ''' whether the account and third party may change, automatic numbering, and the prefix for
    ''' cross-document numbers. Most methods read it without a null check, so they expect
    ''' SeleccionarComprobante to have succeeded.
    ''' </summary>
    Private Property ComprobanteActual As Comprobante
    ''' <summary>
    ''' Document being built. On clear, only its Movimientos list is replaced. ValidarDocumento
    ''' rewrites the header fields each time it runs, and a Secuencial above 0 stops the timer from
    ''' overwriting the number.
    ''' </summary>
    Public Property DocumentoActual As Documento = New Documento
    ''' <summary>
    ''' Line shown in the movement form. While editing, it is the same object held in
    ''' DocumentoActual.Movimientos, so form values are written straight into that list entry.
    ''' LimpiarFormularioMovimientos replaces it with a blank Movimiento, and AgregarMovimiento sets
    ''' it to Nothing after a successful add.
    ''' </summary>
    Public Property MovimientoActual As Movimiento
    ''' <summary>
    ''' Next item number to hand out. CalcularNumeroItemMov keeps it at Movimientos.Count + 1, and
    ''' AbrirMenuAbonos increments it for each line it appends.
    ''' </summary>
    Private NumItem As Integer = 1
    ''' <summary>
    ''' True from EditarMovimiento until the next add or clear. It makes AgregarMovimiento replace
    ''' the line with the same Item instead of appending, and it stops ValidarCuentaMovimiento from
    ''' defaulting the nature.
    ''' </summary>
    Private EditandoMovimiento As Boolean
    ''' <summary>
    ''' Debit total from the last CalcularDiferencia run; CreditosActual holds the matching credit
    ''' total.
    ''' </summary>
    Private DebitosActual As Decimal
    Private CreditosActual As Decimal
    ''' <summary>
    ''' Menu entry that opened the screen; its Parametro "cobrar" or "pagar" sets Detalla on load.
    ''' </summary>
    Public MenuActual As PeldenixMenu
    ''' <summary>
    ''' The control that hosts this screen, when another screen embeds it (031_LanroRio's frmReciboPago).
    ''' </summary>
    Public FormularioPadre As UserControl
    ''' <summary>
    ''' "C" when collecting receivables or "P" when paying payables. It is set once in
    ''' UserControl_Loaded and read wherever a debit or credit side has to be chosen.
    ''' </summary>
    Private Detalla As String
    ''' <summary>
    ''' Accounts loaded by CargarCuentas; the same list feeds both the document account field and
    ''' the line account field.
    ''' </summary>
    Private listaCuentas As List(Of PlanDeCuentas)
    ''' <summary>
    ''' Vouchers for the current office; used by the startup picker and by the voucher field.
    ''' </summary>
    Private listaComprobantes As List(Of Comprobante)
    <PermisoSistema(PermisosSistema.RecibosPago.GuardarDoc)>
    Private PuedeGuardar As Boolean = True
    <PermisoSistema(PermisosSistema.RecibosPago.ModificarDoc)>
    Private PuedeModificar As Boolean = True
    ''' <summary>
    ''' Polls for the next document number every 5 seconds while the document has no sequence yet.
    ''' </summary>
    Private TimerActualizaNumSiguiente As DispatcherTimer
    ''' <summary>
    ''' Set at the end of the first load so that later Loaded events do nothing.
    ''' </summary>
    Private CargoForm As Boolean = False
    Private editoNaturaleza = False
    ''' <summary>
    ''' Guards GuardarDocumento against running twice: pressing F9 or clicking again during the
    ''' awaited save call finds it True and returns without saving.
    ''' </summary>
    Private guardadoDoc As Boolean = False
    ''' <summary>
    ''' True while the last element of Movimientos is the balancing line added by
    ''' AgregarMovimientoContraParte; after a failed save it tells GuardarDocumento to remove that
    ''' line.
    ''' </summary>
    Private seAgregoContraParte As Boolean
    ''' <summary>
    ''' Receivable or payable picked in the document field for the line being entered. When it is
    ''' set, AgregarMovimiento takes the line's document number, installment and due date from it.
    ''' </summary>
    Private CuentaCPActual As CuentasCP
    ''' <summary>
    ''' Result of the last reversed-balance query. An OK answer replaces it (Nothing when it has no
    ''' rows); an error keeps it.
    ''' </summary>
    Private TableSaldosRojos As DataTable

#End Region

#Region "MÉTODOS Y FUNCIONES"

#Region "Eventos Generales"

    ''' <summary>
    ''' Handled at preview level, so these keys act wherever focus is inside the screen. F2 opens
    ''' abonos only while that button is enabled, that is, when the third party has open items. F9
    ''' saves. Delete asks to remove the selected grid line even when a text field has focus.
    ''' </summary>
    Private Sub UserControl_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F2 Then
            If btnAbonos.IsEnabled Then
                AbrirMenuAbonos()
                e.Handled = True
            End If
        ElseIf e.Key = Key.F9 Then
            GuardarDocumento()
            e.Handled = True
        ElseIf e.Key = Key.Delete Then
            QuitarMovimiento()
            e.Handled = True
        End If
    End Sub

#End Region

#Region "LOAD FORM"

    ''' <summary>
    ''' Icons come from the AlbeNor assembly resources through relative pack URIs.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnCerrar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnAbonar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/moneda_48.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Builds the movement grid bound to Movimiento properties. The Debits and Credits columns are
    ''' shaded, and a context-menu action removes the selected line.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        Dim ListaColumnas As ListaColumnaGrilla
        Dim MenuQuitar As New DevExpress.Xpf.Bars.BarButtonItem With {
               .Content = "Quitar Movimiento",
               .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
           }

        ' Dato names the Movimiento property each column shows. The third party shows as a whole
        ' number (N0), and Detalle takes the remaining width.
        ListaColumnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .PlantillaTooltip = Resources("tooltipCuenta")},
            New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .PlantillaTooltip = Resources("tooltipTercero")},
            New ColumnaGrilla With {.Dato = "TerceroEstablecimiento", .Titulo = "Est.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "CentroCostoString", .Titulo = "C.C.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NumeroFactura", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NaturalezaDC", .Titulo = "DC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Debitos", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 150, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")},
            New ColumnaGrilla With {.Dato = "Creditos", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 150, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")}
        }
        ' Sorting stays off so grid rows keep the list order, which QuitarMovimiento relies on
        ' when it refocuses a row by its list index.
        gridMovimientos.PermitirOrdenarColumnas = False
        gridMovimientos.Columnas = ListaColumnas
        AddHandler MenuQuitar.ItemClick, AddressOf MenuQuitar_ItemClick
        gridMovimientos.AccionesMenu.Add(MenuQuitar)
    End Sub

    ''' <summary>
    ''' Asks the user for a voucher type of the current office. It returns False when the picker is
    ''' cancelled, when nothing is picked, or when the voucher has no default account; in the last
    ''' case the user is told why. On success it fills the cost center, voucher and document
    ''' account, and locks the account when the voucher does not allow changing it.
    ''' </summary>
    Private Function SeleccionarComprobante() As Boolean
        Dim ListaDatos As List(Of Comprobante) = listaComprobantes
        Dim Columnas As ListaColumnaGrilla
        Dim Buscador As PeldenixBusqueda
        Dim CrearComprobante As Object

        'creo la lista de Columnas del buscador
        Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "", .Visible = False},
            New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo"},
            New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod."},
            New ColumnaGrilla With {.Dato = "DescripcionComprobante", .Titulo = "Nombre", .AutoAncho = True}
        }

        Buscador = New PeldenixBusqueda With {.Datos = ListaDatos, .Columnas = Columnas}
        ' The window title names the session office by code and name, because only that office's
        ' vouchers are offered.
        CrearComprobante = PeldenixVentana.Mostrar(Buscador,
            "Seleccione comprobante, Oficina: " & Parametros.OficinaIngreso.Codigo & "-" & Parametros.OficinaIngreso.Nombre, Me, 0, 0, False, False, 0, SizeToContent.Manual)

        ' A Nothing result means the picker window was closed without confirming.
        If IsNothing(CrearComprobante) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        Else
            ComprobanteActual = Buscador.ItemSeleccionado
            If ComprobanteActual Is Nothing Then
                Return False
            Else
                If String.IsNullOrWhiteSpace(ComprobanteActual.Cuenta) Then
                    PeldenixMensaje.Mostrar("El comprobante Actual no tiene configuarada una cuenta por defecto", "", MessageBoxButton.OK, MessageBoxImage.Information)
                    Return False
                Else
                    txbCentrodeCostoDocumento.ValordelControl = ComprobanteActual.CentroCosto
                    txbTipoComprobante.ListaDatos = ListaDatos
                    txbTipoComprobante.ValordelControl = ComprobanteActual.CodigoConTipo
                    txbCuentaContable.ValordelControl = ComprobanteActual.Cuenta
                    ' This code only ever locks the field; nothing in this class sets it back to
                    ' editable.
                    If Not ComprobanteActual.CambiaCuenta Then
                        txbCuentaContable.SoloLectura = True
                    End If
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Editing is allowed only while the movement panel is enabled.
    ''' </summary>
    Private Sub GridMovimientos_SeleccionaItemDobleClick(sender As Object, e As EventArgs)
        If pnlMovimiento.IsEnabled Then
            Dim movimiento As Movimiento = gridMovimientos.ItemSeleccionado
            EditarMovimiento(movimiento)
        End If
    End Sub

#End Region

#Region "Menu Abonos"

    'Recibe los datos del abono y los pasa al doc de Recibo de Pago
    Private Sub BtnAbonos_Click(sender As Object, e As RoutedEventArgs)
        AbrirMenuAbonos()
    End Sub

    ''' <summary>
    ''' Validates the header first, because the abono window needs the third party, office and
    ''' voucher. It then opens the window for that third party's receivables or payables. Each
    ''' returned item with an Abono above 0 becomes one line on the item's own account, numbered on
    ''' from NumItem.
    ''' </summary>
    Private Sub AbrirMenuAbonos()
        If ValidarDocumento() = True Then
            Dim tercero As ClientesEstabConsulta = txbTercero.ItemSeleccionado
            Dim oficina = txbOficina.ValordelControl
            ' CambiarTercero passes on whether the voucher lets the user switch third party inside
            ' the abono window.
            Dim resultadoAbonos As Object = PeldenixVentana.Mostrar(New frmCuentaCPAbono() With {.TipoCP = Detalla, .Tercero = tercero.Identificacion, .Establecimiento = tercero.Establecimiento, .Oficina = oficina,
                                                                                  .CambiarTercero = ComprobanteActual.CambiaTercero},
                                                      "Abonos a Cuentas por " & IIf(Detalla = "C", "COBRAR", "PAGAR"), Me, 0, 0, False, False, 0, SizeToContent.Manual)
            If Not IsNothing(resultadoAbonos) Then 'If resultadoAbonos Is ListaAbonos return a List(Of CuentasCP) else return Nothing
                Dim ListaAbonos As List(Of CuentasCP) = resultadoAbonos
                Dim abono As Movimiento
                ' Items with a zero abono are skipped, so numbering advances only for lines
                ' actually added.
                For Each item In ListaAbonos
                    If item.Abono > 0 Then '   si el valor del abono a la CP en el Nuevo Doc. > 0
                        abono = New Movimiento With {
                            .Item = NumItem,
                            .Cuenta = item.Cuenta,
                            .Tercero = item.Tercero,
                            .TerceroEstablecimiento = item.Estab,
                            .TerceroEstablecimientoNombre = item.NombreEstab,
                            .CentroCosto = txbCentrodeCostoDocumento.ValordelControl,
                            .NumeroFactura = item.NumDoc,
                            .EsAbonoCancela = True
                        }
                        ' Example: a SaldoFinal of 1,000 with an Abono of 400 gives "Abona a
                        ' Documento: …, Saldo: $600.00". An abono equal to the balance is
                        ' described as cancelling the document instead.
                        If item.Abono = item.SaldoFinal Then
                            abono.Detalle = "Cancela Documento: " & item.NumDoc
                        Else
                            abono.Detalle = "Abona a Documento: " & item.NumDoc & ", Saldo: " & (item.SaldoFinal - item.Abono).ToString("$#,##0.00")
                        End If
                        abono.Cuota = CShort(item.Cuota)
                        abono.FechaVencimiento = item.FechaVence
                        abono.Valor = item.Abono
                        ' Paying off a receivable credits it and paying a payable debits it. Any
                        ' other item Detalla leaves the nature at the Movimiento default.
                        If item.Detalla = "C" Then
                            abono.NaturalezaDC = "C"
                        ElseIf item.Detalla = "P" Then
                            abono.NaturalezaDC = "D"
                        End If
                        DocumentoActual.Movimientos.Add(abono) 'Cada abono que supere al valor del Cruce por Cancelar
                        NumItem += 1
                    End If
                Next

                ' Datos is set to Nothing first so the grid re-reads the same list instance; every
                ' grid refresh in this class works the same way.
                gridMovimientos.Datos = Nothing
                gridMovimientos.Datos = DocumentoActual.Movimientos
                ' The header detail is filled in only when empty, so text the user typed is kept.
                If String.IsNullOrWhiteSpace(txbDetalle.ValordelControl) Then
                    If Detalla = "C" Then
                        txbDetalle.ValordelControl = String.Format("Recibimos pago de {0}", tercero.NombreTercero)
                    Else
                        txbDetalle.ValordelControl = String.Format("Cancelamos deudas a {0}", tercero.NombreTercero)
                    End If
                End If
                HabilitarCamposDocumentoMov(False)
                ' After the bulk add, totals and the next item number are recomputed, the line
                ' form is cleared and focus moves to Save.
                CalcularDiferencia()
                CalcularNumeroItemMov()
                LimpiarFormularioMovimientos()
                EnfocarControlAsync(btnGuardar)
            End If
        End If
    End Sub

#End Region

#Region "DOCUMENTO CONTABLE"

    Private Sub HabilitarCamposDocumentoMov(habilitar As Boolean)
    End Sub

    ''' <summary>
    ''' Sums line values by nature, shows both totals and Debits minus Credits (red when not zero),
    ''' and returns that difference. Example: debits of 1,000 and credits of 1,250 give −250. Lines
    ''' with any other nature count in neither sum.
    ''' </summary>
    Private Function CalcularDiferencia() As Decimal
        'creo una variable temporal que almacena las sumas de debito y credito
        Dim SumaDebito As Decimal = DocumentoActual.Movimientos.Where(Function(m) m.NaturalezaDC = "D").Select(Function(m) m.Valor).Sum()
        Dim SumaCredito As Decimal = DocumentoActual.Movimientos.Where(Function(m) m.NaturalezaDC = "C").Select(Function(m) m.Valor).Sum()

        'Con la temporal hago la diferencia
        Dim Diferencia As Decimal = SumaDebito - SumaCredito

        'Muestro la info en pantalla
        Try
            lbSumaDebitos.Text = SumaDebito.ToString("$#,##0.00")
            lbSumaCreditos.Text = SumaCredito.ToString("$#,##0.00")
            lbDiferencia.Text = Diferencia.ToString("$#,##0.00")
            If Diferencia <> 0 Then
                lbDiferencia.Foreground = Brushes.Red
            Else
                lbDiferencia.Foreground = Brushes.Black
            End If

            'actualizo las variables globales
            DebitosActual = SumaDebito
            CreditosActual = SumaCredito
        Catch ex As Exception
        End Try

        Return Diferencia
    End Function

    'Calcula el numerodel siguiente Item para agregar Movimiento
    Private Sub CalcularNumeroItemMov()
        Try
            ' Numbering is dense: after any add or remove, the next item is one past the count, so
            ' three lines give 4.
            NumItem = DocumentoActual.Movimientos.Count + 1
            txbNumeroItem.ValordelControl = NumItem
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the line form without touching the document's lines. The nature field is not cleared,
    ''' so the previous D or C carries over to the next line, and ValidarCuentaMovimiento defaults
    ''' it only when it is empty.
    ''' </summary>
    Private Sub LimpiarFormularioMovimientos()
        MovimientoActual = New Movimiento
        ' The picked receivable or payable belongs to the finished line only.
        CuentaCPActual = Nothing

        txbCuentaContableMovimiento.ValordelControl = ""
        txbDocumento.ValordelControl = ""
        txbDocumento.SoloLectura = True
        txbDetalleMovimiento.ValordelControl = ""
        txbValor.ValordelControl = ""
        txbTipoMovimiento.IsEnabled = True
        CalcularNumeroItemMov()
        CalcularDiferencia()
        EditandoMovimiento = False
    End Sub

    Sub LimpiarMovimientos()
        On Error Resume Next
        ' Replaces the list with a new instance instead of clearing it. A balancing line added
        ' by an earlier save goes with the old list, so its flag is reset too.
        DocumentoActual.Movimientos = New List(Of Movimiento)
        seAgregoContraParte = False
        gridMovimientos.Datos = DocumentoActual.Movimientos
    End Sub

#End Region

#Region "Validar Movimiento"

    ''' <summary>
    ''' Checks every header field without stopping at the first failure, flags each control that
    ''' fails, and returns True only if all pass. As a side effect it copies the valid values (cost
    ''' center, voucher, number, third party, working date, office, detail) into DocumentoActual, so
    ''' callers use it both as a gate and to load the header.
    ''' </summary>
    Private Function ValidarDocumento() As Boolean
        Dim Resultado As Boolean = True

        'valida si introdujo un valor en el campo cuenta 
        If String.IsNullOrWhiteSpace(txbCuentaContable.ValordelControl) Then
            txbCuentaContable.TieneErrorControl = True
            Resultado = False
        End If

        'valida si introdujo un codigo del tercero
        If String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            txbTercero.TieneErrorControl = True
            Resultado = False
        End If

        'Valido el centro de Costos de los Movimientos y el Centro Predeterminado del documento
        Dim ccos = 0
        ' A cost center that does not parse leaves ccos at 0; only a blank field counts as an
        ' error.
        Decimal.TryParse(txbCentrodeCostoDocumento.ValordelControl, ccos)

        'Si viene como Cero despues de ingresar el Valor es Null o Vacio
        If String.IsNullOrWhiteSpace(txbCentrodeCostoDocumento.ValordelControl) Then
            txbCentrodeCostoDocumento.TieneErrorControl = True
            Resultado = False
        Else 'Sino, entonces si lo encontro y lo asigno al CCosto general (predeterminado del Doc.)  
            DocumentoActual.CentroCostoPredeterminado = ccos
        End If

        'valida si introdujo algun comprobante y el número del documento
        Dim Comprobante = CType(txbTipoComprobante.ItemSeleccionado, Comprobante)
        If IsNothing(Comprobante) Then
            txbTipoComprobante.TieneErrorControl = True
            Resultado = False
        Else
            DocumentoActual.TipoComprobante = Comprobante.TipoComprobante
            DocumentoActual.IdComprobante = Comprobante.IdComprobante
        End If

        'Valido si introdujo un numero de Documento
        Dim numDoc As Integer = 0
        ' Text that is not numeric, zero or negative fails. With automatic numbering the typed
        ' number is not copied; GuardarDocumento sends NumeroDocumentoAutomatico instead.
        Decimal.TryParse(txbNumero.ValordelControl, numDoc)
        If numDoc <= 0 Then
            txbNumero.TieneErrorControl = True
            Resultado = False
        Else
            If ComprobanteActual.NumeroAutomatica Then
            Else
                DocumentoActual.NumeroDocumento = numDoc
            End If
        End If

        'valida si selecciono algun tercero
        Dim Tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If IsNothing(Tercero) Then
            txbTercero.TieneErrorControl = True
            Resultado = False
        Else
            DocumentoActual.Tercero = Tercero.Identificacion
            DocumentoActual.TerceroEstablecimiento = Tercero.Establecimiento
        End If

        'asigo los valores de la oficina y la fecha
        DocumentoActual.FechaDocumento = Parametros.FechaTrabajo
        DocumentoActual.Oficina = Parametros.OficinaIngreso.Codigo
        DocumentoActual.Detalle = txbDetalle.ValordelControl

        Return Resultado
    End Function

    ''' <summary>
    ''' Leaving the document account blank puts back the voucher's default account.
    ''' </summary>
    Private Sub txbCuentaContable_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaContable.ValordelControl) Then
            txbCuentaContable.ValordelControl = ComprobanteActual.Cuenta
        End If
    End Sub

#End Region

#Region "CREAR MOVIMIENTOS"

    ''' <summary>
    ''' Entering the line account without a third party shows a warning and sends focus back to the
    ''' third-party field.
    ''' </summary>
    Private Sub txbCuentaContableMovimiento_EntraControl(sender As Object, e As EventArgs)
        Dim tercero As ClientesEstabConsulta
        tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)

        If tercero Is Nothing Then
            PeldenixMensaje.Mostrar("Se Requiere un Tercero para agregar movimientos", "ADVERTENCIA", MessageBoxButton.OK, MessageBoxImage.Information)
            txbTercero.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Concept and base are enabled only for accounts that need a retention or VAT concept.
    ''' Disabling also clears both, so an old concept does not reach the next line.
    ''' </summary>
    Private Sub HabilitarCampoConcepto(habilitar As Boolean)
        txbConcepto.IsEnabled = habilitar
        txbBase.IsEnabled = habilitar
        If habilitar = False Then
            txbConcepto.ValordelControl = Nothing
            txbBase.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Only the D and C keys are accepted, and the key name becomes the field's value. Any other
    ''' key is swallowed through Handled.
    ''' </summary>
    Private Sub TxbDC_PresionaKey(sender As Object, e As KeyEventArgs)
        If e.Key = Key.D Or e.Key = Key.C Then
            txbTipoMovimiento.ValordelControl = e.Key.ToString
            txbTipoMovimiento.SeleccionarTodoTexto()
            editoNaturaleza = True
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub BtnConfirmarMovimiento_Click(sender As Object, e As RoutedEventArgs)
        AgregarMovimiento()
    End Sub

    Private Sub CargarDatosGrilla()
        gridMovimientos.Datos = Nothing
        gridMovimientos.Datos = DocumentoActual.Movimientos
    End Sub

    ''' <summary>
    ''' Validates the line form. An account is required. If the account's TerCuenta is not "N", a
    ''' third party is required, and for "R" or "I" a concept as well. A detail and a nature of
    ''' exactly D or C are required. The value fails only when negative: blank or non-numeric text
    ''' parses to 0 and passes.
    ''' </summary>
    Private Function ValidarMovimiento() As Boolean
        Dim Resultado As Boolean = True

        'valido si selecciono una cuenta
        Dim CuentaMovimiento = CType(txbCuentaContableMovimiento.ItemSeleccionado, PlanDeCuentas)
        If IsNothing(CuentaMovimiento) Then
            txbCuentaContableMovimiento.TieneErrorControl = True
            Resultado = False
        Else
            'si se establece el tercero de la cuenta como obligatorio
            If CuentaMovimiento.TerCuenta <> "N" Then
                'Valido si el usuario ingreso el Tercero
                Dim tercero As ClientesEstabConsulta
                tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
                If IsNothing(tercero) Then
                    txbTercero.TieneErrorControl = True
                    Resultado = False
                End If
                If CuentaMovimiento.TerCuenta = "R" Or CuentaMovimiento.TerCuenta = "I" Then
                    'Valido si el Usuario ingreso algun Concepto de retencion o IVA
                    Dim conceptoSeleccionado As Object = txbConcepto.ItemSeleccionado
                    If IsNothing(conceptoSeleccionado) Then
                        txbConcepto.TieneErrorControl = True
                        Resultado = False
                    End If
                End If
            End If
        End If

        'valido si introdujo un detalle del movimiento
        Dim DetalleMovimiento = txbDetalleMovimiento.ValordelControl
        If String.IsNullOrWhiteSpace(DetalleMovimiento) Then
            txbDetalleMovimiento.TieneErrorControl = True
            Resultado = False
        End If

        'valido si introdujo una naturaleza para el movimiento
        Dim Naturaleza = txbTipoMovimiento.ValordelControl
        If String.IsNullOrWhiteSpace(Naturaleza) Then
            txbTipoMovimiento.TieneErrorControl = True
            Resultado = False
        ElseIf Naturaleza <> "D" And Naturaleza <> "C" Then
            txbTipoMovimiento.TieneErrorControl = True
            Resultado = False
        End If

        'valido que el valor ingresado no sea negativo
        Dim Valor As Decimal = 0
        Decimal.TryParse(txbValor.ValordelControl, Valor)
        If Valor < 0 Then
            txbValor.TieneErrorControl = True
            Resultado = False
        End If

        Return Resultado
    End Function

    Private Sub BtnCerrar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Resets the header and line forms for a new document. The selected voucher, document account
    ''' and office are kept. Abonos stay disabled until a third party is chosen again.
    ''' </summary>
    Private Sub LimpiarFormulario()
        NumItem = 1
        txbNumeroItem.ValordelControl = NumItem
        txbTercero.ValordelControl = Nothing
        txbDetalle.ValordelControl = Nothing
        txbCentrodeCostoDocumento.ValordelControl = Nothing
        txbBase.ValordelControl = Nothing
        txbConcepto.ValordelControl = Nothing
        btnAbonos.IsEnabled = False
        LimpiarMovimientos()
        LimpiarFormularioMovimientos()
        HabilitarCampoConcepto(False)
        HabilitarCamposDocumentoMov(True)
        txbTercero.Enfocar()
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        GuardarDocumento()
    End Sub

    ''' <summary>
    ''' Adds the line that balances the document on the document account, in the third party's name,
    ''' with the header detail and cost center. The sign check keeps the document's direction: a
    ''' collection may only be short of debits and a payment only short of credits. Example:
    ''' collecting with credits of 500 and no debits gives −500, so a 500 debit is added. Paying
    ''' with debits of 300 gives +300, so a 300 credit is added. The opposite sign is rejected as
    ''' unbalanced.
    ''' </summary>
    Private Function AgregarMovimientoContraParte(diferencia As Decimal) As Boolean
        Dim Resultado As Boolean = True

        'valido que si el documento es con naturaleza = C + valor de las diferencias = P(Pagado) entonces 
        'muestro el mensaje de error
        If (Detalla = "C" And diferencia > 0) OrElse (Detalla = "P" And diferencia < 0) Then
            PeldenixMensaje.Mostrar("Documento descuadrado", "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            Resultado = False
        Else
            'activo la bandera
            seAgregoContraParte = True

            If diferencia < 0 Then
                diferencia *= -1 'si es negativo lo multiplico por -1, quedaría positivo
            End If

            'declaro una variable temporal para almacenar el tercero seleccionado
            Dim tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
            'agrego un contraparte al aplicado
            Dim ContraParte_Temporal = New Movimiento With {
                .Item = txbNumeroItem.ValordelControl,
                .Cuenta = txbCuentaContable.ValordelControl,
                .Tercero = tercero.Identificacion,
                .TerceroEstablecimiento = tercero.Establecimiento,
                .TerceroNombreCompleto = tercero.NombreTercero,
                .TerceroEstablecimientoNombre = tercero.TerceroEstablecimientoNombre,
                .Valor = diferencia,
                .NaturalezaDC = If(Detalla = "C", "D", "C"),
                .Detalle = txbDetalle.ValordelControl,
                .CentroCosto = txbCentrodeCostoDocumento.ValordelControl
            }

            ' The item number comes from txbNumeroItem, kept at Count + 1. The line is appended
            ' last, which GuardarDocumento relies on when it removes the line after a failed save.
            DocumentoActual.Movimientos.Add(ContraParte_Temporal)
            CalcularDiferencia()
            gridMovimientos.Datos = Nothing
            gridMovimientos.Datos = DocumentoActual.Movimientos
        End If

        Return Resultado
    End Function

#End Region

#Region "Quitar Movimiento"

    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        QuitarMovimiento()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, removes the selected line, renumbers the rest from 1, recomputes
    ''' totals and the next number, and focuses the row above the removed one. Errors are shown to
    ''' the user rather than thrown.
    ''' </summary>
    Private Sub QuitarMovimiento()
        '*                           QUITAR LA LINEA SELECCIONADA
        Dim item As Movimiento = gridMovimientos.ItemSeleccionado
        Try
            If Not IsNothing(item) Then
                Dim resp = PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el movimiento seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question)
                If resp = MessageBoxResult.Yes Then

                    Dim IndexLinea = DocumentoActual.Movimientos.IndexOf(item)
                    ' Removal matches on Item number rather than on the object: the first line
                    ' whose Item equals the selected one is taken out.
                    DocumentoActual.Movimientos.Remove(DocumentoActual.Movimientos.First(Function(m) m.Item = item.Item))

                    'recalculo el numero de item para los movimientos restantes
                    RecalcularNumItemMovimientos(True)

                    'Recalculo la diferencia
                    CalcularDiferencia()
                    'Recalculo el numero del Item para nuevos movimientos
                    CalcularNumeroItemMov()

                    ' Example: removing the line at index 3 focuses index 2; removing index 0
                    ' keeps focus at 0.
                    gridMovimientos.SetItemEnfocado(Math.Max(IndexLinea - 1, 0), 0)
                End If
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites Item as 1 to n in list order so numbers stay dense after a removal, then refreshes
    ''' the grid.
    ''' </summary>
    Private Sub RecalcularNumItemMovimientos(mostrarResultado As Boolean)
        Dim nuevoItem As Integer
        Try
            nuevoItem = 1
            For Each mov In DocumentoActual.Movimientos
                mov.Item = nuevoItem
                nuevoItem += 1
            Next
            gridMovimientos.Datos = Nothing
            gridMovimientos.Datos = DocumentoActual.Movimientos
        Catch ex As Exception
        End Try
    End Sub
#End Region

    'CalculaBase es un metodo que se dispara al salir del Campo Concepto
    'este metodo suma los campos debito de la grilla de Los Movimientos
    Private Sub TxbConcepto_SaleControl(sender As Object, e As EventArgs)

        Try

            If DocumentoActual.Movimientos.Count > 0 Then
                Dim SumaDebitos As Decimal = DocumentoActual.Movimientos.Select(Function(a) a.Debitos).Sum
                ' The base is rounded to 2 decimals. Example: debits of 1,200.456 and 300 give a
                ' base of 1,500.46. With no lines the base is 0.
                txbBase.ValordelControl = Math.Round(SumaDebitos, 2)
            Else
                txbBase.ValordelControl = 0
            End If

        Catch ex As Exception
        End Try

    End Sub

#Region "NUEVAS VALIDACIONES"

    Private Sub BtnLimpiarMovimiento_Click(sender As Object, e As RoutedEventArgs)
        ' Limpio el Movimiento en caso de necesitar desdejarlo libre
        LimpiarFormularioMovimientos()
        txbCuentaContableMovimiento.Enfocar()
    End Sub

#Region "Cartera por Pagar"
    ''' <summary>
    ''' When the line's account tracks receivables or payables (its Detalla is not blank), entering
    ''' the document field opens the picker for that third party and office. The defaults are a
    ''' cross-document built by CalcularDocCruce from the header number, installment 1, a due date
    ''' 30 days from now, and an abono of 0. When the current line already has a document number,
    ''' its own values are passed instead. A confirmed pick becomes CuentaCPActual and fills the
    ''' document and value fields.
    ''' </summary>
    Private Sub TxbDocumento_EntraControl(sender As Object, e As RoutedEventArgs)

        'Primero validare si puedo acceder
        If ValidarDocumento() = True Then
            'Valido si el movimiento que estoy agrengando toca manejarlo por cuentas
            Dim CuentaMovimiento As PlanDeCuentas = CType(txbCuentaContableMovimiento.ItemSeleccionado, PlanDeCuentas)

            'Si la cuenta NO esta Nula y Tambien Detalla Cuentas por cobrar o Pagar 
            If Not IsNothing(CuentaMovimiento) Then
                ' This Detalla belongs to the account and is separate from the screen's Detalla
                ' field; "C" here gives the receivables title.
                If Not String.IsNullOrWhiteSpace(CuentaMovimiento.Detalla) Then

                    Dim vb_ErrorCuentas = False
                    Dim Oficina As Integer = 0
                    Integer.TryParse(txbOficina.ValordelControl, Oficina)

                    'Entonces debo pedir los datos para aplicar el Saldo o Abono a esta Cuenta
                    Dim tercero As ClientesEstabConsulta
                    tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)

                    If IsNothing(tercero) Then
                        vb_ErrorCuentas = True
                        txbTercero.TieneErrorControl = True
                    End If

                    ' An office that is missing or not numeric blocks the picker without a
                    ' message.
                    If Oficina <= 0 Then
                        vb_ErrorCuentas = True
                    End If

                    Dim vs_NumDoc = txbNumero.ValordelControl.ToString

                    Dim vd_FechaEmision As Date = Now
                    Dim vs_DocumentoCruce As String = CalcularDocCruce(vs_NumDoc)

                    Dim vn_Cuota As Integer = 1
                    Dim vd_FechaVence As Date = vd_FechaEmision.AddDays(30)
                    Dim vn_Abono As Integer = 0

                    'verifico si se modifica un movimiento y si tiene una cuota ya definida
                    If Not IsNothing(MovimientoActual) Then
                        ' While editing, MovimientoActual is the list entry, so its stored
                        ' document, installment, due date and value are offered again.
                        If Not String.IsNullOrWhiteSpace(MovimientoActual.NumeroFactura) Then
                            vs_DocumentoCruce = MovimientoActual.NumeroFactura
                            vn_Cuota = MovimientoActual.Cuota
                            vd_FechaVence = MovimientoActual.FechaVencimiento
                            vn_Abono = MovimientoActual.Valor
                        End If
                    End If

                    'Muestro el Form de Cuentas por Aplicar
                    If vb_ErrorCuentas = False Then
                        'configuro el titulo de la ventana, segun sea la cartera a manejar
                        Dim titulo As String = "Seleccionar Cuenta por " & IIf(CuentaMovimiento.Detalla = "C", "COBRAR", "PAGAR")
                        'indico al control que cancele el cambio de foco
                        CType(sender, PeldenixTexto).cancelaFocus = True
                        'Cuentas por Cobrar Seleccionar 
                        Dim CuentasCP_Select = PeldenixVentana.Mostrar(
                                        New frmCuentaCPSeleccionar() With {.TipoCP = CuentaMovimiento.Detalla, .Tercero = tercero.Identificacion, .Establecimiento = tercero.Establecimiento, .Oficina = Oficina,
                                                                            .Nombredocumento = vs_DocumentoCruce, .Cuota = vn_Cuota, .FechaVence = vd_FechaVence, .Abono = vn_Abono},
                                        titulo, Me, 0, 0, False, False, 0, SizeToContent.Manual)
                        'restauro el manejo normal del foco
                        CType(sender, PeldenixTexto).cancelaFocus = False

                        ' Cancelling the picker leaves CuentaCPActual and the fields as they were.
                        If Not IsNothing(CuentasCP_Select) Then
                            CuentaCPActual = CType(CuentasCP_Select, CuentasCP)

                            'Debo Llenar Automaticamente los Campos
                            txbDocumento.ValordelControl = CuentaCPActual.NumDoc
                            txbValor.ValordelControl = CuentaCPActual.Abono

                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the field puts back the picked document number, so free text cannot replace a picked
    ''' receivable or payable.
    ''' </summary>
    Private Sub TxbDocumento_SaleControl(sender As Object, e As EventArgs)
        If Not IsNothing(CuentaCPActual) Then
            txbDocumento.ValordelControl = CuentaCPActual.NumDoc
        End If
    End Sub

    ''' <summary>
    ''' Builds the cross-document key from the voucher type, the voucher id padded to 3 digits and
    ''' the number padded to 7. Example: type "X", id 5 and number "123" give "X0050000123". PadLeft
    ''' never shortens text, so a longer id or number just makes the key longer.
    ''' </summary>
    Function CalcularDocCruce(ByVal numeroDoc As String) As String
        If ComprobanteActual Is Nothing Then Return ""
        Return ComprobanteActual.TipoComprobante & ComprobanteActual.IdComprobante.ToString.PadLeft(3, "0"c) & numeroDoc.PadLeft(7, "0"c)
    End Function

#End Region

    ''' <summary>
    ''' Offers the header detail as the line detail when the line detail is empty.
    ''' </summary>
    Private Sub txbDetalleMovimiento_EntraControl(sender As Object, e As RoutedEventArgs)
        If String.IsNullOrWhiteSpace(txbDetalleMovimiento.ValordelControl) Then
            txbDetalleMovimiento.ValordelControl = txbDetalle.ValordelControl
        End If
    End Sub

    ''' <summary>
    ''' Shows the balances from the last ConsultaSaldosRojos call next to the given line.
    ''' </summary>
    Private Sub MuestraModalSaldos(mov As Movimiento)
        Dim salFinal = PeldenixVentana.Mostrar(
                                New frmPopUpConsultarSaldosMovimiento() With {.ListaSaldos = TableSaldosRojos, .Movimiento = mov},
                                "Saldos Despues del Movimiento", Me, 350, 650, False, False, 0, SizeToContent.Manual)
    End Sub

#End Region

#End Region

#Region "Cargar Datos Necesarios"

    ''' <summary>
    ''' Runs only once. Detalla must be set before CargarComprobantes, which picks its voucher
    ''' filter from it, and the vouchers must be loaded before SeleccionarComprobante reads
    ''' listaComprobantes. The other lists then load behind a progress overlay. After that the
    ''' number timer starts, the line list is reset, the first nature is set ("C" when collecting,
    ''' otherwise "D") and the screen registers as an observer.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            ' A host that embeds this screen hands its menu over before this runs.
            If IsNothing(MenuActual) Then MenuActual = GetTagPeldenixMenu(Me)
            If MenuActual.Parametro = "cobrar" Or MenuActual.Parametro = "cobrar" Then
                Detalla = "C"
            ElseIf MenuActual.Parametro = "pagar" Or MenuActual.Parametro = "pagar" Then
                Detalla = "P"
            End If

            Await CargarComprobantes()
            CargarImagenesFormulario()

            CrearGrillaMovimientos()
            Dim Creado = SeleccionarComprobante()

            ' If no voucher is chosen, the hosting window is closed.
            If Creado = False Then
                PeldenixVentana.Cerrar(Nothing, Me)
            End If

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas")
            Await CargarListaOficinas()

            PeldenixCargando.SetText("Cargando Cuentas", Me)
            Await CargarCuentas()

            PeldenixCargando.SetText("Cargando Terceros", Me)
            Await CargarTerceros()

            PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
            Await CargarCentrodeCosto()

            PeldenixCargando.RemoveCargando(Me)

            TimerActualizaNumSiguiente = New DispatcherTimer()
            AddHandler TimerActualizaNumSiguiente.Tick, AddressOf DispatcherTimer_Tick
            ' Ticks every 5 seconds.
            TimerActualizaNumSiguiente.Interval = New TimeSpan(0, 0, 5)
            TimerActualizaNumSiguiente.Start()

            LimpiarMovimientos()
            HabilitarCampoConcepto(False)
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            txbNumeroItem.ValordelControl = NumItem
            txbTercero.Enfocar()
            txbTipoMovimiento.ValordelControl = If(Detalla = "C", Detalla, "D")

            ' From here on, UpdateFromObservable reloads lists when other screens change them.
            Observable.Attach(Me)

            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the list named by the event; any other event is ignored. Because this screen is
    ''' attached too, its own ActualizarComprobantes notification after a save reloads its voucher
    ''' list.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await CargarCentrodeCosto()
            Case TiposEventosObservables.ActualizarComprobantes
                Await CargarComprobantes()
        End Select
    End Sub

    ''' <summary>
    ''' Loads the office's vouchers, passing 1 when collecting and 2 when paying. If the voucher
    ''' field still has a selection, ComprobanteActual is taken from it again, so reloaded data such
    ''' as the next number replaces the old object.
    ''' </summary>
    Private Async Function CargarComprobantes() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando...")
        Dim imagen = If(Detalla = "C", 1, 2)
        Dim resultado = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, imagen, False, False))

        Me.listaComprobantes = resultado.Item2
        txbTipoComprobante.ListaDatos = Me.listaComprobantes
        If txbTipoComprobante.ItemSeleccionado IsNot Nothing Then
            ComprobanteActual = CType(txbTipoComprobante.ItemSeleccionado, Comprobante)
        End If
        PeldenixCargando.RemoveCargando(Me)

        Return True
    End Function

    ''' <summary>
    ''' While the document has no sequence, keeps the number field in step with the server for
    ''' vouchers numbered automatically. A voucher whose Codigo is 0 or less clears the number
    ''' instead, and vouchers numbered by hand are left alone.
    ''' </summary>
    Private Async Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)
        If DocumentoActual.Secuencial <= 0 Then
            'Hace un Hilo para actualizar el Documento a Guardar
            If Not IsNothing(ComprobanteActual) Then
                If ComprobanteActual.Codigo > 0 Then
                    If ComprobanteActual.NumeroAutomatica Then
                        Await ActualizaNumSiguiente()
                    End If
                Else
                    txbNumero.ValordelControl = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches the next number for the voucher's type and id. Secuencial is checked again after the
    ''' await so a sequence set while waiting is not overwritten. Exceptions are swallowed, and the
    ''' next tick asks again.
    ''' </summary>
    Private Async Function ActualizaNumSiguiente() As Task(Of Boolean)
        Try

            Dim resultado = Await Task.Run(Function() ApiContabilidad.GetComprobanteNumSiguiente(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante))
            If resultado.Item1.Resultado = ApiEstado.OK Then
                If DocumentoActual.Secuencial <= 0 Then
                    ComprobanteActual.NumeroSiguiente = resultado.Item2
                    txbNumero.ValordelControl = resultado.Item2
                End If
            End If

        Catch ex As Exception
        End Try

        Return True
    End Function

#Region "CARGAR DATOS NECESARIOS"

    ''' <summary>
    ''' Loads active accounts into both the document and line account fields. An empty result leaves
    ''' the fields' previous lists in place, and an API error is shown to the user.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If resultado.Item1.Resultado = ApiEstado.OK Then

            Me.listaCuentas = resultado.Item2

            If Me.listaCuentas.Count > 0 Then
                txbCuentaContable.ListaDatos = Me.listaCuentas
                txbCuentaContableMovimiento.ListaDatos = Me.listaCuentas
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando las cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads third parties with their establishments; any exception is shown rather than thrown.
    ''' </summary>
    Public Async Function CargarTerceros() As Task(Of Boolean)
        Dim Ter As List(Of ClientesEstabConsulta)

        Try
            Ter = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD())
            Me.txbTercero.ListaDatos = Ter
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function

#Region "Cargar Oficinas"

    ''' <summary>
    ''' Loads offices into the office field; an API error is shown to the user.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, True))

        If resultado.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads cost centers for the document-level field, whose value every line copies.
    ''' </summary>
    Public Async Function CargarCentrodeCosto() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, True))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbCentrodeCostoDocumento.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando centros de costos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

#End Region

#End Region

#Region "EDITAR MOVIMIENTO"

    ''' <summary>
    ''' Loads a grid line into the form for editing. Its item number is shown so AgregarMovimiento
    ''' can find and replace the line with that Item. ValidarCuentaMovimiento is awaited before the
    ''' other fields are filled, so the concept and document fields are enabled or disabled first.
    ''' For accounts whose Detalla is "N", the document data it clears is what then appears.
    ''' </summary>
    Private Async Sub EditarMovimiento(movimiento As Movimiento)
        Try
            If Not IsNothing(movimiento) Then
                MovimientoActual = movimiento
                EditandoMovimiento = True
                txbNumeroItem.ValordelControl = movimiento.Item
                txbCuentaContableMovimiento.ValordelControl = movimiento.Cuenta
                Await ValidarCuentaMovimiento()
                txbDocumento.ValordelControl = movimiento.NumeroFactura
                txbDetalleMovimiento.ValordelControl = movimiento.Detalle
                txbConcepto.ValordelControl = movimiento.ConceptoGeneral
                txbBase.ValordelControl = movimiento.Base
                txbTipoMovimiento.ValordelControl = movimiento.NaturalezaDC
                txbValor.ValordelControl = movimiento.Valor
                txbCuentaContableMovimiento.Enfocar()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ' Este evento se dispara cuando el cursor sale del campo {TERCERO} que Contiene un Codigo al cual esta asociado nombre y Establecimiento
    Private Async Sub txbTercero_SaleControl(sender As Object, e As EventArgs)
        Dim ter As ClientesEstabConsulta
        ter = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If ter Is Nothing Then
            btnAbonos.IsEnabled = False
        Else
            ' The query covers only this third party (the range runs from and to the same id), the
            ' session office and current balances. The Abonos button is enabled only when rows
            ' come back.
            Dim vb_TenCP = Await ConsultaCP(Detalla, ter.Identificacion, ter.Identificacion, Nothing, Nothing, Parametros.OficinaIngreso.Codigo, True, False, False, False, False, False, False, 0, 0)
            btnAbonos.IsEnabled = vb_TenCP
            txbCentrodeCostoDocumento.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Wraps the account-status report and only answers whether it returned any rows.
    ''' </summary>
    Private Async Function ConsultaCP(TipoDetalle As String, NitDesde As String, NitHasta As String, CuentaDesde As String, CuentaHasta As String, Oficina As Integer, SaldoActual As Boolean, IncluyeObservaciones As Boolean, IncluyeTodos As Boolean, IncluyeDireccionTelefonos As Boolean, AunCorte As Boolean,
                  muestraCuotasYEstab As Boolean,
                  aCualquierFecha As Boolean, Corte As Integer, Fecha As String, Optional carteraVendedor As Boolean = False, Optional vendedorDesde As Integer = 0, Optional vendedorHasta As Integer = 0, Optional vendedorDelTercero As Boolean = False, Optional SoloCarteraVencida As Boolean = False, Optional CalculaComercial As Boolean = True, Optional EsCarteraMunicipio As Boolean = False, Optional GenRangosEdades As Boolean = False,
                  Optional Municipio As String = "", Optional Zona As String = "") As Task(Of Boolean)

        'consulto los datos del servidor
        Dim resultado = Await Task.Run(Function() ApiContabilidad.GetEstadoCuentasCP(TipoDetalle, NitDesde, NitHasta, CuentaDesde, CuentaHasta, Oficina, SaldoActual, IncluyeObservaciones, IncluyeTodos, IncluyeDireccionTelefonos, AunCorte, muestraCuotasYEstab, aCualquierFecha, Corte, Fecha, "", carteraVendedor, vendedorDesde, vendedorHasta, vendedorDelTercero, SoloCarteraVencida, CalculaComercial, EsCarteraMunicipio, GenRangosEdades, Municipio, Zona))

        If resultado.Item2.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Refuses the document's own account on a line, because that account receives the receipt
    ''' total through the balancing line; any other account goes on to ValidarCuentaMovimiento.
    ''' Nothing happens unless both accounts are selected.
    ''' </summary>
    Private Async Sub txbCuentaContableMovimiento_SaleControl(sender As Object, e As EventArgs)
        Dim cuentaMov = CType(txbCuentaContableMovimiento.ItemSeleccionado, PlanDeCuentas)
        Dim cuentaSecundario = CType(txbCuentaContable.ItemSeleccionado, PlanDeCuentas)

        If cuentaMov IsNot Nothing Then
            If cuentaSecundario IsNot Nothing Then
                If cuentaMov.Codigo = cuentaSecundario.Codigo Then
                    PeldenixMensaje.Mostrar("- No se puede realizar Movimientos con la Cuenta Contable asignada al Documento." & vbNewLine &
                                         String.Format("- A esta Cuenta ({0}) se llevara el Total del Recibo", cuentaSecundario.Codigo), "ERROR", MessageBoxButton.OK, MessageBoxImage.Warning)
                    txbCuentaContableMovimiento.ValordelControl = Nothing
                    txbCuentaContableMovimiento.Enfocar()
                Else
                    Await ValidarCuentaMovimiento()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adapts the line form to the selected account. TerCuenta "R" loads retention concepts for
    ''' that account; "I" or "C" loads VAT types, where "C" keeps ClaseImp 1 or 3 and "I" keeps 0.
    ''' Accounts whose Detalla is not "N" open the document field; others close it and, while
    ''' editing, drop the line's document, installment and due date. PermiteMovtoCNat False locks
    ''' the nature field, and a blank nature on a new line takes its default from NaturalezaCuenta
    ''' (True gives "D", False gives "C").
    ''' </summary>
    Private Async Function ValidarCuentaMovimiento() As Task(Of Boolean)
        Dim cuenta = CType(txbCuentaContableMovimiento.ItemSeleccionado, PlanDeCuentas)
        If Not IsNothing(cuenta) Then

            If cuenta.TerCuenta = "R" Then
                'mostrar txbConceptoRetencion
                HabilitarCampoConcepto(True)
                ' The same concept field serves both retention and VAT codes, so the label, the
                ' value and display properties, the search columns and the list are switched
                ' together.
                txbConcepto.TextoLabel = "Retencion:"
                txbConcepto.PropiedadValor = "Codigo"
                txbConcepto.PropiedadMostrar = "NombreConcepto"

                Dim columnas As New ListaColumnaGrilla From {
                    New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                    New ColumnaGrilla With {.Dato = "NombreConcepto", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}
                }

                txbConcepto.ColumnasBusqueda = columnas

                Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetConceptosRetencion(0, 0, 0, Nothing, cuenta.Codigo, Nothing))

                If respuesta.Item1.Resultado = ApiEstado.OK Then
                    txbConcepto.ListaDatos = respuesta.Item2
                End If

                txbConcepto.Enfocar()


            ElseIf cuenta.TerCuenta = "I" Or cuenta.TerCuenta = "C" Then
                'mostrar txbIva
                HabilitarCampoConcepto(True)
                txbConcepto.TextoLabel = "Tipo Iva:"
                txbConcepto.PropiedadValor = "CodIva"
                txbConcepto.PropiedadMostrar = "NomIva"

                Dim columnas As New ListaColumnaGrilla From {
                    New ColumnaGrilla With {.Dato = "CodIva", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                    New ColumnaGrilla With {.Dato = "NomIva", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}
                }

                txbConcepto.ColumnasBusqueda = columnas

                Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, True, Nothing))

                If respuesta.Item1.Resultado = ApiEstado.OK Then
                    Dim listaIva As List(Of IvaTipo) = respuesta.Item2.Where(Function(i) If(cuenta.TerCuenta = "C", i.ClaseImp = 1 Or i.ClaseImp = 3, i.ClaseImp = 0)).ToList
                    txbConcepto.ListaDatos = listaIva
                End If

                txbConcepto.Enfocar()

            ElseIf cuenta.TerCuenta = "N" Then
            End If

            If cuenta.Detalla <> "N" Then
                txbDocumento.IsEnabled = True
                txbDocumento.SoloLectura = False
                txbDocumento.Enfocar()
            Else
                txbDocumento.IsEnabled = False
                txbDocumento.SoloLectura = True
                If EditandoMovimiento Then
                    If Not IsNothing(MovimientoActual) Then
                        MovimientoActual.NumeroFactura = Nothing
                        MovimientoActual.Cuota = Nothing
                        MovimientoActual.FechaVencimiento = Nothing
                    End If
                End If
            End If

            If Not cuenta.PermiteMovtoCNat Then
                txbTipoMovimiento.IsEnabled = False
            Else
                txbTipoMovimiento.IsEnabled = True
            End If

            If Not EditandoMovimiento Then
                If String.IsNullOrWhiteSpace(txbTipoMovimiento.ValordelControl) Then
                    If Not cuenta.NaturalezaCuenta Then
                        txbTipoMovimiento.ValordelControl = "C"
                    Else
                        txbTipoMovimiento.ValordelControl = "D"
                    End If
                End If
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Validates the header and the line, copies the form into MovimientoActual, then appends it
    ''' or, when editing, replaces the entry with the same Item. The line goes into the list before
    ''' the reversed-balance check because the server evaluates the whole document; if the check
    ''' turns it down, that same object is removed again. A successful add clears the form,
    ''' refreshes the grid and disables the concept fields.
    ''' </summary>
    Private Async Sub AgregarMovimiento()
        If IsNothing(MovimientoActual) Then
            MovimientoActual = New Movimiento
        End If
        ' Both validations run before either message appears, so every missing field is flagged at
        ' once.
        Dim ValidoDoc As Boolean = ValidarDocumento()
        Dim validado As Boolean = ValidarMovimiento()
        If ValidoDoc = False Then
            PeldenixMensaje.Mostrar("Faltan datos del Documento por ingresar", "", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            If validado = False Then
                PeldenixMensaje.Mostrar("Faltan datos del Movimiento por ingresar", "", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                Try
                    Dim cuenta = CType(txbCuentaContableMovimiento.ItemSeleccionado, PlanDeCuentas)
                    'Datos Obligatorios Siempre
                    MovimientoActual.Item = txbNumeroItem.ValordelControl
                    MovimientoActual.Cuenta = cuenta.Codigo
                    MovimientoActual.CuentaNombre = cuenta.NombreCuenta
                    MovimientoActual.CentroCosto = txbCentrodeCostoDocumento.ValordelControl

                    'Las Retenciones e Iva se Agregan paar la cuenta de Retencion y de Iva, Las demas no 
                    If cuenta.TerCuenta = "I" Then
                        ' Only TerCuenta "I" writes ConceptoIva here; retention codes are stored
                        ' only for "R" and zeroed for every other kind.
                        MovimientoActual.ConceptoIva = txbConcepto.ValordelControl
                    ElseIf cuenta.TerCuenta = "R" Then
                        Dim concepto = CType(txbConcepto.ItemSeleccionado, RetencionConceptos)
                        If Not IsNothing(concepto) Then
                            MovimientoActual.ConceptoRetencion = concepto.SecConcepto
                            MovimientoActual.CodigoConceptoRetencion = concepto.Codigo
                        Else
                            MovimientoActual.ConceptoRetencion = 0
                            MovimientoActual.CodigoConceptoRetencion = 0
                        End If
                    Else
                        MovimientoActual.ConceptoRetencion = 0
                        MovimientoActual.CodigoConceptoRetencion = 0
                    End If

                    Dim tercero As ClientesEstabConsulta
                    tercero = CType(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
                    If Not IsNothing(tercero) Then
                        MovimientoActual.Tercero = tercero.Identificacion
                        MovimientoActual.TerceroEstablecimiento = tercero.Establecimiento
                        MovimientoActual.TerceroNombreCompleto = tercero.NombreCliente
                        MovimientoActual.TerceroEstablecimientoNombre = tercero.TerceroEstablecimientoNombre
                    Else
                        MovimientoActual.Tercero = 0
                        MovimientoActual.TerceroEstablecimiento = 0
                        MovimientoActual.TerceroNombreCompleto = ""
                        MovimientoActual.TerceroEstablecimientoNombre = ""
                    End If

                    'asigno la base del movimiento
                    Dim Base As Decimal
                    ' Base or value text that does not parse becomes 0.
                    Dim ValidoBase As Boolean = Decimal.TryParse(txbBase.ValordelControl, Base)
                    With MovimientoActual
                        .Base = Base
                    End With
                    If ValidoBase Then
                    Else
                    End If

                    'si se estable la cuenta por cobrar o pagar
                    MovimientoActual.NumeroFactura = txbDocumento.ValordelControl
                    MovimientoActual.Detalle = txbDetalleMovimiento.ValordelControl
                    MovimientoActual.NaturalezaDC = txbTipoMovimiento.ValordelControl
                    'si viene Un Abono
                    Dim ValidoValor As Boolean, Valor As Decimal
                    ValidoValor = Decimal.TryParse(txbValor.ValordelControl, Valor)
                    With MovimientoActual
                        .Valor = Valor
                    End With
                    If ValidoValor Then
                    Else
                    End If
                    'Si hay un valor para el cruce de la CuentaCPPagarCobrar lo Asigno
                    If Not IsNothing(CuentaCPActual) Then
                        MovimientoActual.NumeroFactura = CuentaCPActual.NumDoc
                        MovimientoActual.Cuota = CuentaCPActual.Cuota
                        MovimientoActual.FechaVencimiento = CuentaCPActual.FechaVence
                    End If

                    'valida que si la cuenta detalla comportamiento de la cartera se guarden estos datos

                    If MovimientoActual.Cuota <= 0 Then
                        MovimientoActual.Cuota = 1
                    End If

                    If EditandoMovimiento Then
                        ' When no line has this Item, IndexOf returns −1 and the edited line is
                        ' appended instead.
                        Dim mov = DocumentoActual.Movimientos.FirstOrDefault(Function(m) m.Item = MovimientoActual.Item)
                        If DocumentoActual.Movimientos.Count > 0 Then
                            Dim index As Integer = DocumentoActual.Movimientos.IndexOf(mov)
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
                        DocumentoActual.Movimientos.Add(MovimientoActual)
                    End If

                    Dim AgregarMovimiento As Boolean = True
                    Await ConsultaSaldosRojos(MovimientoActual)
                    If Not IsNothing(TableSaldosRojos) Then
                        ' Any row flagged SaldoRojo means the line would leave an account against
                        ' its nature. With PermiteSaldoCNat False the line is refused outright.
                        ' Otherwise the user must confirm, and the balances window opens whatever
                        ' the answer.
                        If cuenta.PermiteSaldoCNat = False And TableSaldosRojos.Select("SaldoRojo = True").Length > 0 Then
                            PeldenixMensaje.Mostrar("El movimiento que intenta ingresar generaria un saldo contrario a la Naturaleza de la Cuenta. La cuenta está " &
                                                     String.Format("parametrizada para NO permitirlo. {0} Haga las modificaciones ", vbNewLine) &
                                                     "necesarias al movimiento para corregir esta situación. ", "Error al agregar item", MessageBoxButton.OK, MessageBoxImage.Error)
                            AgregarMovimiento = False
                        Else
                            If TableSaldosRojos.Select("SaldoRojo = True").Length > 0 Then
                                If PeldenixMensaje.Mostrar("El Movimiento que intenta Ingresar generaria un saldo contrario a la naturaleza de la Cuenta. " & vbNewLine &
                                                    "¿Está seguro de agregar este movimiento?", "Confirmacion",
                                                   MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.No Then
                                    AgregarMovimiento = False
                                End If
                                MuestraModalSaldos(MovimientoActual)
                            End If
                        End If
                    End If

                    If AgregarMovimiento Then
                        'Limpio el MovimientoActual
                        MovimientoActual = Nothing

                        LimpiarFormularioMovimientos()
                        CargarDatosGrilla()
                        HabilitarCampoConcepto(False)
                        txbCuentaContableMovimiento.Enfocar()
                    Else
                        ' Focus returns to the value so it can be corrected.
                        DocumentoActual.Movimientos.Remove(MovimientoActual)
                        txbValor.Enfocar()
                    End If
                Catch ex As Exception
                    PeldenixMensaje.Mostrar(ex.ToString, "Error al agregar item al documento contable", MessageBoxButton.OK, MessageBoxImage.Error)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs one save at a time. It validates the header, closes any difference with a balancing
    ''' line, and sends the document with the automatic-numbering flag. On success it prints, clears
    ''' the form and tells other screens the vouchers changed. On a server error the balancing line
    ''' is removed, so a later save does not add it twice.
    ''' </summary>
    Private Async Sub GuardarDocumento()
        If guardadoDoc = False Then
            guardadoDoc = True

            Try
                Dim diferencia As Decimal
                Dim agregarMovContraParte As Boolean
                Dim ValidoDoc As Boolean = ValidarDocumento()

                If ValidoDoc = False Then
                    guardadoDoc = False
                    Exit Sub
                Else
                    diferencia = CalcularDiferencia()
                    If diferencia <> 0 Then
                        agregarMovContraParte = AgregarMovimientoContraParte(diferencia)
                        If agregarMovContraParte = False Then
                            guardadoDoc = False
                            Exit Sub
                        End If
                    End If

                    'valida si el documento debe numerarse automaticamente
                    Dim NumDocAuto As Boolean = False
                    ' Automatic numbering is asked for only when the document has no sequence;
                    ' otherwise the number already in the document is sent.
                    If DocumentoActual.Secuencial = 0 Then
                        NumDocAuto = ComprobanteActual.NumeroAutomatica
                    End If

                    Dim rd As New RequestDocumento() With {
                        .Documento = DocumentoActual, .NumeroDocumentoAutomatico = NumDocAuto
                    }
                    PeldenixCargando.SetCargando(Me, "Guardando Documento...")
                    Dim resultado = Await Task.Run(Function() ApiContabilidad.GuardarDocumento(rd))
                    PeldenixCargando.RemoveCargando(Me)

                    If resultado.Item1.Resultado = ApiEstado.OK Then
                        'Esto lo Hace para Imprimir el Documento
                        Dim DocuñImpresion As Documento = resultado.Item2
                        Dim flujoform As New frmComprobantePrint() With {.SecuencialDocumento = DocuñImpresion.Secuencial}
                        PeldenixVentana.Mostrar(flujoform, "Imprimir Documento Contable", Me, 0, 0, False, False, 0, SizeToContent.Manual)

                        LimpiarFormulario()
                        Observable.Notify(TiposEventosObservables.ActualizarComprobantes)
                    Else
                        PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error al guardar Documento", MessageBoxButton.OK, MessageBoxImage.Error)

                        If seAgregoContraParte Then
                            'quito la contraparte puesta para el documento
                            DocumentoActual.Movimientos.RemoveAt(DocumentoActual.Movimientos.Count - 1)
                            gridMovimientos.Datos = Nothing
                            gridMovimientos.Datos = DocumentoActual.Movimientos

                            'reseteo la bandera
                            seAgregoContraParte = False
                        End If
                    End If
                End If

            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message, "ERROR")
            End Try

            ' Released on every path that reaches this point; the early exits above reset it
            ' themselves.
            guardadoDoc = False
        End If
    End Sub

    Private Async Function ConsultaSaldosRojos(mov As Movimiento) As Task(Of Boolean)
        ' The server evaluates the whole document together with the given item number to report
        ' accounts that would end with a reversed balance. No rows, or an error, leave no table,
        ' so an earlier line's balances are never read again.
        Dim resultado = Await Task.Run(Function() ApiContabilidad.GetConsultaSaldosRojos(mov.Item, DocumentoActual))

        TableSaldosRojos = Nothing
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If resultado.Item2 Is Nothing Then
                TableSaldosRojos = Nothing
            ElseIf resultado.Item2.Rows.Count > 0 Then
                TableSaldosRojos = resultado.Item2
            End If
        End If
        Return True
    End Function

#End Region

End Class
