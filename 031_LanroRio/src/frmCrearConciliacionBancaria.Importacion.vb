' Imports data into a bank reconciliation screen through an import wizard and pairs rows
' automatically. Both import buttons open the same wizard with the same column layout and register
' the same confirmation handler. That handler checks the rows, keeps only the selected month, and
' stores them in the ledger list or the bank list according to the wizard's NombreTipoObjeto. The
' two automatic matchers walk the bank list, look for an unselected ledger row that fits, tag both
' rows with _NumConcilia, and call btnConciliar_Click once for each pair.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports VelraRo
Imports PeldenixApiConciliacionBancaria
Imports ZalvaBex
Imports AlbeNor

Partial Public Class frmCrearConciliacionBancaria
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Sums each side of both pending lists and shows the totals with the "$#,##0.00" pattern, so
    ''' 1234.5 shows as "$1,234.50". An empty list sums to 0 and shows "$0.00".
    ''' </summary>
    Private Sub AgregarSumasTotalesNoCociliadas()
        Dim TotalEntrNoSelAux, ToTalSaleNoSelAux, TotalEntrNoSelBCO, ToTalSaleNoSelBCO As Decimal
        TotalEntrNoSelAux = ListaNoConciliadasCuentas.Sum(Function(mov As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria) mov.ValorEntra)
        ToTalSaleNoSelAux = ListaNoConciliadasCuentas.Sum(Function(mov As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria) mov.ValorSale)
        lbTotalEntraNoSelecAux.Text = TotalEntrNoSelAux.ToString("$#,##0.00")
        lbTotalSaleNoSelecAux.Text = ToTalSaleNoSelAux.ToString("$#,##0.00")
        TotalEntrNoSelBCO = ListaNoConciliadasBancos.Sum(Function(mov As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria) mov.ValorEntra)
        ToTalSaleNoSelBCO = ListaNoConciliadasBancos.Sum(Function(mov As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria) mov.ValorSale)
        lbTotalEntraNoSelecBanco.Text = TotalEntrNoSelBCO.ToString("$#,##0.00")
        lbTotalSaleNoSelecBanco.Text = ToTalSaleNoSelBCO.ToString("$#,##0.00")
    End Sub
    ''' <summary>
    ''' Defines the wizard's columns. Each Dato value matches a property of
    ''' ListaConciliacionBancaria that this file reads. Referencia is the only data column whose
    ''' Excel value is not validated.
    ''' </summary>
    Private Function CamposConciliacionBancaria() As ListaColumnaGrilla
        Dim listaCampos As New ListaColumnaGrilla()
        listaCampos.Add(New ColumnaGrilla() With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Fecha del movimiento", .ValidarDatoEnExcel = True})
        listaCampos.Add(New ColumnaGrilla() With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Detalle del Movimiento", .ValidarDatoEnExcel = True})
        listaCampos.Add(New ColumnaGrilla() With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Refer o Doc", .ValidarDatoEnExcel = False})
        listaCampos.Add(New ColumnaGrilla() With {.Dato = "ValorEntra", .Titulo = "Entrada (DB)", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Valor Entra (Débitos)", .ValidarDatoEnExcel = True})
        listaCampos.Add(New ColumnaGrilla() With {.Dato = "ValorSale", .Titulo = "Salida (CR)", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Valor Sale (Crébitos)", .ValidarDatoEnExcel = True})
        ' Holds the per-row message that validarFormatoAImportar and the confirmation handler
        ' read. The column is left out of exports and pinned to the right edge of the grid.
        listaCampos.Add(New ColumnaGrilla() With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right})
        Return listaCampos
    End Function
    ''' <summary>
    ''' The sequence start is read before the month and account checks, so it is fetched even when
    ''' the import is refused.
    ''' </summary>
    Private Sub btnImportarMovimientoContable_Click(sender As Object, e As RoutedEventArgs)
        MaxSecImportaCtas = TraerMaxSecuenciaImporta()
        If cbxCodigoMes.ValordelControl Is Nothing Then
            PeldenixMensaje.Mostrar("Debe Seleccionar el Mes, a Conciliar", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        If txbCodigoCuenta.ValordelControl Is Nothing Then
            PeldenixMensaje.Mostrar("Debe Seleccionar la cuenta, a Conciliar", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        Dim frm As New frmImportarAsistente()
        frm.NombreTipoObjeto = "Importar Movimientos Contables"
        ' The handler tells the two imports apart by NombreTipoObjeto, not by the window title
        ' passed to PeldenixVentana.Mostrar.
        AddHandler frm.ConfirmaImportacion, AddressOf FrmImportarAConciliar_ConfirmaImportacion
        frm.ListaColumnas = CamposConciliacionBancaria()
        PeldenixVentana.Mostrar(frm, "Importar Movimientos Contables", Parametros.PantallaPrincipal, 0, 0, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D)
        ' Once Mostrar returns, every pending ledger row is numbered in order from the stored
        ' maximum. With a maximum of 40 and three rows, the rows get 40, 41 and 42. Rows that were
        ' already numbered are numbered again.
        If ListaNoConciliadasCuentas.Count > 0 Then
            Dim contador As Integer = MaxSecImportaCtas
            For Each itemmov In ListaNoConciliadasCuentas
                itemmov.SecuencialIngreso = contador
                contador += 1
            Next
        End If
        SalvarDatosConciliacionADisco()
    End Sub
    ''' <summary>
    ''' Works like the ledger import, but on the bank list and its own sequence. It also refreshes
    ''' button and auto-reconcile state after saving.
    ''' </summary>
    Private Sub btnImportarExtractoBancario_Click(sender As Object, e As RoutedEventArgs)
        MaxSecImportaBancos = TraerMaxSecuenciaImportaBancos()
        If cbxCodigoMes.ValordelControl Is Nothing Then
            PeldenixMensaje.Mostrar("Debe Seleccionar el Mes, a Conciliar", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        If txbCodigoCuenta.ValordelControl Is Nothing Then
            PeldenixMensaje.Mostrar("Debe Seleccionar la cuenta, a Conciliar", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        Dim frm As New frmImportarAsistente()
        frm.NombreTipoObjeto = "Importar Extracto Bancario"
        ' The type name "Importar Extracto Bancario" differs from the ledger name, so the shared
        ' handler sends these rows to the bank list.
        AddHandler frm.ConfirmaImportacion, AddressOf FrmImportarAConciliar_ConfirmaImportacion
        frm.ListaColumnas = CamposConciliacionBancaria()
        PeldenixVentana.Mostrar(frm, "Importar Extracto Mayor", Parametros.PantallaPrincipal, 0, 0, False, False, 0.0, SizeToContent.Manual, 0D, 0D, 0D)
        If ListaNoConciliadasBancos.Count > 0 Then
            Dim contador As Integer = MaxSecImportaBancos
            For Each itemmov In ListaNoConciliadasBancos
                itemmov.SecuencialIngreso = contador
                contador += 1
            Next
        End If

        SalvarDatosConciliacionADisco()
        HabilitarBotones()
        HabilitarAutoConcilia()
    End Sub

    ''' <summary>
    ''' Returns True as soon as at least one row has a non-empty, non-null ErrorValidacion value. An
    ''' empty table returns False. The table must contain that column.
    ''' </summary>
    Private Function validarFormatoAImportar(tabla As DataTable) As Boolean
        Dim hayErrores As Boolean = False
        For Each dr As DataRow In tabla.Rows
            If Not IsDBNull(dr("ErrorValidacion")) Then
                If Not String.IsNullOrEmpty(dr("ErrorValidacion").ToString) Then
                    hayErrores = True
                End If
            End If
        Next
        Return hayErrores
    End Function
    ''' <summary>
    ''' Matches on date and amount. A ledger row fits a bank row only if it has the same date, the
    ''' same amount on the same side, zero on the other side, and is still unselected.
    ''' </summary>
    Private Sub ConciliarPorMontoyFecha()
        'Debe conciliar
        'Por fecha y por valor
        Dim ListaCtaConciliadas As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria
        Dim FechaMenos90D As Date
        Dim diftotalEntra As Decimal = 0.01

        ' The loop runs by index from the last bank row to the first, so indexes not yet visited
        ' stay put even if rows are removed behind the cursor.
        For x = ListaNoConciliadasBancos.Count - 1 To 0 Step -1
            Dim ListaNoConciliadasBanco As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria = ListaNoConciliadasBancos(x)


            ' A bank row with a positive inflow is matched on ValorEntra. Any other row, including
            ' one with both sides zero, is matched on ValorSale with ValorEntra at zero.
            If ListaNoConciliadasBanco.ValorEntra > 0 Then
                ListaCtaConciliadas = ListaNoConciliadasCuentas.FirstOrDefault(Function(mov) mov.Fecha >= FechaMenos90D AndAlso mov.Fecha <= ListaNoConciliadasBanco.Fecha AndAlso
                                                                    mov.Fecha = ListaNoConciliadasBanco.Fecha AndAlso
                                                                    mov.ValorEntra = ListaNoConciliadasBanco.ValorEntra AndAlso
                                                                    mov.ValorSale = 0.0 AndAlso mov.Seleccionado = False)
            Else
                ListaCtaConciliadas = ListaNoConciliadasCuentas.FirstOrDefault(Function(mov) mov.Fecha >= FechaMenos90D AndAlso mov.Fecha <= ListaNoConciliadasBanco.Fecha AndAlso
                                                                     mov.Fecha = ListaNoConciliadasBanco.Fecha AndAlso
                                                                     mov.ValorEntra = 0.0 AndAlso
                                                                     mov.ValorSale = ListaNoConciliadasBanco.ValorSale AndAlso mov.Seleccionado = False)
            End If

            If Not ListaCtaConciliadas Is Nothing Then
                ListaNoConciliadasBancos(x).Seleccionado = True
                ListaNoConciliadasBancos(x).NumeroConciliacion = _NumConcilia
                ' Runs the same conditions again, keyed on the found row's values, which returns
                ' the first unselected ledger row with that date and those amounts.
                Dim ListaNoConciliadasCuenta = ListaNoConciliadasCuentas.Where(Function(mov) mov.Fecha >= FechaMenos90D AndAlso mov.Fecha <= ListaCtaConciliadas.Fecha AndAlso
                                                                    mov.Fecha = ListaCtaConciliadas.Fecha AndAlso
                                                                    mov.ValorEntra = ListaCtaConciliadas.ValorEntra AndAlso
                                                                    mov.ValorSale = ListaCtaConciliadas.ValorSale AndAlso mov.Seleccionado = False).FirstOrDefault

                ListaNoConciliadasCuenta.Seleccionado = True
                ListaNoConciliadasCuenta.NumeroConciliacion = _NumConcilia

                ' Each pair gets the current _NumConcilia and is reconciled right away, before the
                ' next bank row is checked.
                btnConciliar_Click(Nothing, Nothing)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Matches on reference. A ledger row fits if its Referencia equals the bank row's, its amount
    ''' is the same on the same side, the other side is zero, and it is unselected. Dates are not
    ''' compared when picking the candidate.
    ''' </summary>
    Private Sub ConciliarPorReferenciaExacta()
        Dim ListaCtaConciliadas As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria
        Dim diftotalSale As Decimal = 0.01

        For x = ListaNoConciliadasBancos.Count - 1 To 0 Step -1
            Dim ListaNoConciliadasBanco As PeldenixApiConciliacionBancaria.ListaConciliacionBancaria = ListaNoConciliadasBancos(x)

            ' This matcher branches on a positive outflow, while the date matcher branches on a
            ' positive inflow. A bank row with both sides zero goes to the ValorEntra branch here.
            If ListaNoConciliadasBanco.ValorSale > 0 Then
                ListaCtaConciliadas = ListaNoConciliadasCuentas.FirstOrDefault(Function(mov) mov.Referencia = ListaNoConciliadasBanco.Referencia AndAlso
                                                                 mov.ValorSale = ListaNoConciliadasBanco.ValorSale AndAlso
                                                                 mov.ValorEntra = 0.0 AndAlso mov.Seleccionado = False)
            Else
                ListaCtaConciliadas = ListaNoConciliadasCuentas.FirstOrDefault(Function(mov) mov.Referencia = ListaNoConciliadasBanco.Referencia AndAlso
                                                                     mov.ValorEntra = ListaNoConciliadasBanco.ValorEntra AndAlso
                                                                     mov.ValorSale = 0.0 AndAlso mov.Seleccionado = False)
            End If
            If Not ListaCtaConciliadas Is Nothing Then
                ListaNoConciliadasBancos(x).Seleccionado = True
                ListaNoConciliadasBancos(x).NumeroConciliacion = _NumConcilia
                ' The second lookup also requires the candidate's date. Only when it returns a row
                ' are the pair tagged and btnConciliar_Click called.
                Dim ListaCtaConciliada = ListaNoConciliadasCuentas.Where(Function(mov) mov.Fecha = ListaCtaConciliadas.Fecha AndAlso
                                                                mov.Referencia = ListaCtaConciliadas.Referencia AndAlso
                                                                mov.ValorEntra = ListaCtaConciliadas.ValorEntra AndAlso
                                                                mov.ValorSale = ListaCtaConciliadas.ValorSale AndAlso mov.Seleccionado = False).FirstOrDefault
                If Not ListaCtaConciliada Is Nothing Then
                    ListaCtaConciliada.Seleccionado = True
                    ListaCtaConciliada.NumeroConciliacion = _NumConcilia
                    btnConciliar_Click(Nothing, Nothing)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Marks rows in place and returns the same list. A blank Detalle always gives the detail
    ''' message. If both column totals are zero, every row with a Detalle gets the balance message;
    ''' for example, two described rows with all amounts at 0 are both flagged.
    ''' </summary>
    Private Function ValidarListadoImportado(ByVal listaLibroMayor As List(Of ListaConciliacionBancaria)) As List(Of ListaConciliacionBancaria)
        Dim totalEntraLM = listaLibroMayor.Sum(Function(mov As ListaConciliacionBancaria) mov.ValorEntra)
        Dim totalSaleLM = listaLibroMayor.Sum(Function(mov As ListaConciliacionBancaria) mov.ValorSale)
        For Each movimientoLibroMayor In listaLibroMayor
            If String.IsNullOrWhiteSpace(movimientoLibroMayor.Detalle) Then
                movimientoLibroMayor.ErrorValidacion = "El detalle del Movimiento no debe quedar vacío."
            Else
                If totalEntraLM = 0 And totalSaleLM = 0 Then
                    movimientoLibroMayor.ErrorValidacion = "El saldo final no puede ser '0'."
                End If
            End If
        Next
        Return listaLibroMayor
    End Function
    ''' <summary>
    ''' Runs when the wizard confirms. It checks in order for missing data, format errors, an empty
    ''' list and content errors, then keeps only the selected month and replaces the target list.
    ''' </summary>
    Private Sub FrmImportarAConciliar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim dtLibroMayor = e.ListaDatos
        Dim FeMes = cbxCodigoMes.ValordelControl
        ' Read through late binding on Object before the cast on the next line.
        Dim tipoobjeto = sender.NombreTipoObjeto
        Dim frmImportacion As frmImportarAsistente = CType(sender, frmImportarAsistente)
        Try
            If dtLibroMayor Is Nothing Then
                PeldenixMensaje.Mostrar("No existen datos para importar.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If

            ' Stops when the wizard's own format checks left any ErrorValidacion text in the
            ' table.
            If validarFormatoAImportar(dtLibroMayor) Then
                PeldenixMensaje.Mostrar("La listado presenta errores de Formato, ver lista de errores.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If
            Dim listaLibroMayor = dtLibroMayor.ToLIst(Of ListaConciliacionBancaria)()
            If listaLibroMayor.Count = 0 Then
                PeldenixMensaje.Mostrar("El listado no contiene ningún dato.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If

            ' When a row is flagged, the branch below sends the marked list back to the wizard
            ' grid and leaves the wizard open so the user can see each message.
            Dim listaFiltrada = ValidarListadoImportado(listaLibroMayor)

            If Not listaFiltrada.Any(Function(x) Not String.IsNullOrWhiteSpace(x.ErrorValidacion)) Then
                ' Only the month number is compared with the combo value. A row dated in March is
                ' kept only when the selected value equals 3, whatever its year.
                listaFiltrada = listaFiltrada.Where(Function(x) x.Fecha.Month = FeMes).ToList
                If listaFiltrada.Count > 0 Then

                    ' Any type name other than the ledger one is treated as a bank import. The
                    ' chosen list is replaced, not appended to, and the matching grid is rebound.
                    If tipoobjeto = "Importar Movimientos Contables" Then
                        ListaNoConciliadasCuentas = listaFiltrada
                        gridNoConciliadasCuentas.Datos = ListaNoConciliadasCuentas
                    Else
                        ListaNoConciliadasBancos = listaFiltrada
                        gridNoConciliadasBancos.Datos = ListaNoConciliadasBancos
                    End If
                    AgregarSumasTotalesNoCociliadas()
                    PeldenixMensaje.Mostrar("Registros importados correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                    ' The wizard is closed only after a successful load. When no row falls in the
                    ' month, it stays open.
                    PeldenixVentana.Cerrar(Nothing, frmImportacion)
                Else
                    PeldenixMensaje.Mostrar("El listado que trata de importar no tiene registros que coincidan con el mes seleccionado.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            Else
                PeldenixMensaje.Mostrar("Revise el listado importado para ver el error", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                frmImportacion.ActualizarDatosGrilla(listaFiltrada.ToDataTable)
            End If
        Catch ex As Exception
            ' Any exception in these steps, including the row conversion, is shown as a message,
            ' and the current lists stay unchanged unless the failure came after the assignment.
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub

End Class
