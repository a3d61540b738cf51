' Lets the user assemble a list of treasury movements of type "NC" for one office, one third party
' and one cost centre, then saves them as an optional budget document, an accounting document and
' a treasury document. On load it fetches offices, bank accounts, concepts, the chart of accounts,
' third parties and cost centres; choosing an office then loads that office's document
' configuration and the accounting voucher kept in ComprobanteActual for the save. Rows are added
' or edited through btnConfirmarMovimiento_Click, which keeps listaMovimientos, NumItem and the
' grid in step. A concept whose account has Detalla "C" or "P" first opens a document picker, and
' its result, held in CuentaCPActual, is copied into the row. btnGuardar_Click saves the budget
' documents, then the accounting ones, each with an added balancing line, and last the treasury
' document carrying the accounting sequential.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports GarroRa
Imports AlbeNor

Public Class frmNotasCredito
    ''' <summary>
    ''' Set at the end of UserControl_Loaded so that later Loaded events, which WPF can raise again
    ''' when the control is reattached, skip the whole data load and grid setup.
    ''' </summary>
    Dim CargoForm As Boolean = False

    ''' <summary>
    ''' Filled by CargarConfigTipo when an office is chosen; its first entry supplies the default
    ''' document type and TipoCompPresupuestal, which btnGuardar_Click reads, so it stays Nothing
    ''' until an office has been loaded.
    ''' </summary>
    Dim listaConfigOficina As List(Of ConfigTipoDocOficina)
    ''' <summary>
    ''' Replaced by CargarCuentasBancarias; ConstruirDocumentosContables looks up the first
    ''' movement's NumCuenta here to get the CodCuenta used for the balancing line.
    ''' </summary>
    Public listaCuentasBancarias As New List(Of CuentaBancariaVista)
    ''' <summary>
    ''' Rows bound to the grid. Their Item values are kept numbered 1 to n by QuitarMovimiento and
    ''' btnBuscar_Click, and NumItem holds the next number.
    ''' </summary>
    Private listaMovimientos As New List(Of MovimientosTesoreria)
    ''' <summary>
    ''' Supplies TipoComprobante and IdComprobante to every accounting document;
    ''' CargarComprobanteContable replaces it only on an OK response, otherwise the previous or
    ''' empty value stays.
    ''' </summary>
    Private ComprobanteActual As New Comprobante
    ''' <summary>
    ''' Reference to the grid row being edited, so ActualizarMovimiento changes the row inside
    ''' listaMovimientos directly; LimpiarMovimiento sets it back to Nothing.
    ''' </summary>
    Private MovimientoActual As New MovimientosTesoreria
    ''' <summary>
    ''' Full concept list of every type, kept apart from the "NC" subset shown in
    ''' txbConceptoTesoreria so btnBuscar_Click can map any stored IdConcepto back to its Codigo.
    ''' </summary>
    Private ListaConceptos As List(Of ConceptoTesoreria)
    ''' <summary>
    ''' Used only by ObtenerCuentaDelConcepto to read the Detalla flag of a concept's account.
    ''' </summary>
    Private ListaPlanCuentas As New List(Of PlanDeCuentas)
    ''' <summary>
    ''' Document picked for the current concept, or rebuilt from an edited row by SetMovimiento; its
    ''' NumDoc, Cuota and FechaVence are copied into the movement on confirm.
    ''' </summary>
    Private CuentaCPActual As CuentasCP
    ''' <summary>
    ''' Id of the concept that CuentaCPActual was chosen for; together they let
    ''' txbConceptoTesoreria_SaleControl skip reopening the picker for the same concept.
    ''' </summary>
    Private ConceptoCuentaCP As String = Nothing
    ''' <summary>
    ''' True only while the picker window is open, so a leave event raised by focus moving into the
    ''' modal window does not open a second picker.
    ''' </summary>
    Private ProcesandoCuentaCP As Boolean = False
    ''' <summary>
    ''' Chooses between the add path and the update path in btnConfirmarMovimiento_Click, and tells
    ''' the picker to start from the edited row's values.
    ''' </summary>
    Private EditandoMovimiento As Boolean = False
    ''' <summary>
    ''' Next Item number for a new row; after a removal or a search it is reset to the row count
    ''' plus one.
    ''' </summary>
    Private NumItem As Integer = 1
    ''' <summary>
    ''' True while txbOficina_SaleControl loads the office configuration; the leave handlers of the
    ''' third party, cost centre and concept controls exit while it is set.
    ''' </summary>
    Private CargandoFormulario As Boolean = False

    ''' <summary>
    ''' Icons come from pack URIs in the AlbeNor assembly, so the images must be compiled there as
    ''' resources or the buttons stay blank.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnBuscar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Builds the five fixed columns, keeps any columns the grid already had after them, and adds
    ''' the context menu entry that removes the selected row.
    ''' </summary>
    Private Sub CrearGrillaNotasCredito()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "CuentaBanco", .Titulo = "Cuenta Banco", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Concepto", .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Left})
        ' Dato names must match MovimientosTesoreria property names, since the grid reads each
        ' row's value through them.
        Columnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Ancho = 100})

        ' Columns already on the grid are appended after the fixed five, so the fixed ones always
        ' come first in the final order.
        For Each Columna In gridNotasCredito.Columnas
            Columnas.Add(Columna)
        Next
        gridNotasCredito.Columnas = Columnas

        Dim MenuQuitar As New DevExpress.Xpf.Bars.BarButtonItem With {
            .Content = "Quitar Movimiento",
            .Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        }
        AddHandler MenuQuitar.ItemClick, AddressOf MenuQuitar_ItemClick
        gridNotasCredito.AccionesMenu.Add(MenuQuitar)
    End Sub

    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        QuitarMovimiento()
    End Sub

    Private Sub QuitarMovimiento()
        ' With no row selected Movimiento is Nothing and the method does nothing, without asking
        ' for confirmation.
        Dim Movimiento As MovimientosTesoreria = gridNotasCredito.ItemSeleccionado
        Try
            If Not IsNothing(Movimiento) AndAlso PeldenixMensaje.Mostrar("¿Esta seguro que desea eliminar el movimiento seleccionado?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                ' Removes by reference, so the exact object the grid returned is the one taken out
                ' of the list.
                listaMovimientos.Remove(Movimiento)
                ' Renumbers the remaining rows from 1; removing item 2 of 1, 2, 3 leaves items 1
                ' and 2, and NumItem becomes 3 so the next row is 3.
                Dim Contador = 1
                For Each item In listaMovimientos
                    item.Item = Contador
                    Contador += 1
                Next
                NumItem = Contador

                ' The same list instance is assigned again; clearing Datos first makes the grid
                ' take it as a new value and reload the rows.
                gridNotasCredito.Datos = Nothing
                gridNotasCredito.Datos = listaMovimientos
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a sum of the Total field under the Total column, formatted as currency with two
    ''' decimals; it follows the bound rows, so it changes as rows are added, edited or removed.
    ''' </summary>
    Private Sub AgregarTotalesGrid()
        Dim ListaResultadoSum As New List(Of GridSummaryItem)
        Dim Suma As New GridSummaryItem With {
            .FieldName = "Total",
            .SummaryType = DevExpress.Data.SummaryItemType.Sum,
            .DisplayFormat = "{0:c2}",
            .ShowInColumn = "Total"
        }

        ListaResultadoSum.Add(Suma)
        gridNotasCredito.AgregarSumasTotalesAgrid(ListaResultadoSum)
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no concept, its account code is blank or no account in
    ''' ListaPlanCuentas has exactly that Codigo.
    ''' </summary>
    Private Function ObtenerCuentaDelConcepto(concepto As ConceptoTesoreria) As PlanDeCuentas
        If concepto Is Nothing OrElse String.IsNullOrWhiteSpace(concepto.CuentaContable) Then Return Nothing
        Return ListaPlanCuentas.FirstOrDefault(Function(c) c.Codigo = concepto.CuentaContable)
    End Function

    ''' <summary>
    ''' Runs when focus leaves the concept control. For concepts whose account is flagged "C" or "P"
    ''' it opens a picker filtered by third party, establishment and office, and keeps the chosen
    ''' document in CuentaCPActual.
    ''' </summary>
    Private Sub txbConceptoTesoreria_SaleControl(sender As Object, e As EventArgs)
        If CargandoFormulario Then Exit Sub
        If ProcesandoCuentaCP Then Exit Sub

        Dim ConceptoSeleccionado As ConceptoTesoreria = TryCast(txbConceptoTesoreria.ItemSeleccionado, ConceptoTesoreria)
        If ConceptoSeleccionado Is Nothing Then Exit Sub

        Dim CuentaContable As PlanDeCuentas = ObtenerCuentaDelConcepto(ConceptoSeleccionado)

        ' Any other account, or an account not found, needs no document, so a document left over
        ' from a previous concept is dropped here and will not reach the new row.
        If CuentaContable Is Nothing OrElse (CuentaContable.Detalla <> "C" AndAlso CuentaContable.Detalla <> "P") Then
            CuentaCPActual = Nothing
            ConceptoCuentaCP = Nothing
            Exit Sub
        End If

        ' Same concept as the held document: the picker is not opened again, which also keeps a
        ' row loaded by SetMovimiento from reopening it when focus passes through.
        If CuentaCPActual IsNot Nothing AndAlso ConceptoCuentaCP = ConceptoSeleccionado.Id Then Exit Sub

        ' The third party and office are checked first because the picker is filtered by them; the
        ' user is sent to the missing field and the concept stays selected.
        Dim TerceroSeleccionado As ClientesEstabConsulta = TryCast(txbTercero.ItemSeleccionado, ClientesEstabConsulta)
        If TerceroSeleccionado Is Nothing Then
            txbTercero.TieneErrorControl = True
            PeldenixMensaje.Mostrar("Seleccione el tercero antes de escoger un concepto de cartera.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbTercero.Enfocar()
            Exit Sub
        End If

        Dim OficinaNum As Integer = 0
        ' TryParse leaves OficinaNum at 0 when the text is blank or not a number, so both cases
        ' fail the check below.
        Integer.TryParse(txbOficina.ValordelControl, OficinaNum)
        If OficinaNum <= 0 Then
            txbOficina.TieneErrorControl = True
            PeldenixMensaje.Mostrar("Seleccione la oficina antes de escoger un concepto de cartera.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbOficina.Enfocar()
            Exit Sub
        End If

        ' Defaults for a new row: no document, cuota 1, due date 30 days after
        ' Parametros.FechaTrabajo and abono 0.
        Dim DocSugerido As String = Nothing
        Dim CuotaSugerida As Integer = 1
        Dim FechaVenceSugerida As DateTime = Parametros.FechaTrabajo.AddDays(30)
        Dim AbonoSugerido As Decimal = 0

        ' When editing a row that already has a document, the picker starts from that row's
        ' document, cuota, due date and total instead of the defaults.
        If EditandoMovimiento AndAlso MovimientoActual IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(MovimientoActual.Documento) Then
            DocSugerido = MovimientoActual.Documento
            CuotaSugerida = MovimientoActual.Cuota
            FechaVenceSugerida = MovimientoActual.FechaVence
            AbonoSugerido = MovimientoActual.Total
        End If

        ' The title's word comes from Detalla: "C" gives COBRAR, and "P", the only other value
        ' that reaches here, gives PAGAR.
        Dim TituloCP As String = "Seleccionar Cuenta por " & IIf(CuentaContable.Detalla = "C", "COBRAR", "PAGAR")
        ' Set before the modal call and cleared right after it.
        ProcesandoCuentaCP = True

        Dim resp = PeldenixVentana.Mostrar(New ZentaVo.frmCuentaCPSeleccionar With {
            .TipoCP = CuentaContable.Detalla,
            .Tercero = TerceroSeleccionado.Identificacion,
            .Establecimiento = TerceroSeleccionado.Establecimiento,
            .Oficina = OficinaNum,
            .Nombredocumento = DocSugerido,
            .Cuota = CuotaSugerida,
            .FechaVence = FechaVenceSugerida,
            .Abono = AbonoSugerido
        }, TituloCP, Me)
        ProcesandoCuentaCP = False

        ' A cancelled picker clears both the held document and the concept, so the user must pick
        ' a concept again before confirming.
        If IsNothing(resp) Then
            CuentaCPActual = Nothing
            ConceptoCuentaCP = Nothing
            txbConceptoTesoreria.ValordelControl = Nothing
            txbConceptoTesoreria.Enfocar()
            Exit Sub
        End If

        ' The picked Abono becomes the suggested value in txbValor; the user can still change it
        ' before confirming.
        CuentaCPActual = resp
        ConceptoCuentaCP = ConceptoSeleccionado.Id
        txbValor.ValordelControl = CuentaCPActual.Abono
        txbDetalle.Enfocar()
    End Sub

    ''' <summary>
    ''' Walks the whole visual tree under grid and marks every required empty field rather than
    ''' stopping at the first, so all missing fields show at once; it returns True only when none
    ''' were found.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim tieneErrores = False

        For i = 0 To Media.VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child = Media.VisualTreeHelper.GetChild(grid, i)
            If TypeOf child Is PeldenixTexto Then
                Dim campoTexto = DirectCast(child, PeldenixTexto)
                If campoTexto.EsObligatorio AndAlso String.IsNullOrWhiteSpace(campoTexto.ValordelControl) Then
                    campoTexto.TieneErrorControl = True
                    tieneErrores = True
                End If
            ElseIf TypeOf child Is PeldenixBusq Then
                Dim campoBusq = DirectCast(child, PeldenixBusq)
                If campoBusq.EsObligatorio AndAlso String.IsNullOrWhiteSpace(campoBusq.ValordelControl) Then
                    campoBusq.TieneErrorControl = True
                    tieneErrores = True
                End If
            ElseIf TypeOf child Is PeldenixTexto AndAlso DirectCast(child, PeldenixTexto).ModoComboBox Then
                Dim campoCombo = DirectCast(child, PeldenixTexto)
                If campoCombo.EsObligatorio AndAlso String.IsNullOrWhiteSpace(campoCombo.ValordelControl) Then
                    campoCombo.TieneErrorControl = True
                    tieneErrores = True
                End If
            End If

            ' Each child with children of its own is searched too, and any error found there makes
            ' this level's result False as well.
            If Media.VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then
                    tieneErrores = True
                End If
            End If
        Next

        Return Not tieneErrores
    End Function

    ''' <summary>
    ''' The third party control becomes read-only when it has a value and at least one row exists,
    ''' because every row must share the header's third party.
    ''' </summary>
    Private Sub txbTercero_SaleControl(sender As Object, e As EventArgs)
        If CargandoFormulario Then Exit Sub
        If Not String.IsNullOrWhiteSpace(txbTercero.ValordelControl) AndAlso listaMovimientos IsNot Nothing AndAlso listaMovimientos.Count > 0 Then
            txbTercero.SoloLectura = True
        Else
            txbTercero.SoloLectura = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule as for the third party: the cost centre is locked once rows exist.
    ''' </summary>
    Private Sub txbCentrodeCostoDocumento_SaleControl(sender As Object, e As EventArgs)
        If CargandoFormulario Then Exit Sub
        If Not String.IsNullOrWhiteSpace(txbCentrodeCostoDocumento.ValordelControl) AndAlso listaMovimientos IsNot Nothing AndAlso listaMovimientos.Count > 0 Then
            txbCentrodeCostoDocumento.SoloLectura = True
        Else
            txbCentrodeCostoDocumento.SoloLectura = False
        End If
    End Sub

    ''' <summary>
    ''' Resets only the entry fields and the edit state; the header fields and the rows are kept.
    ''' </summary>
    Private Sub LimpiarMovimiento()
        txbCuentaBancaria.ValordelControl = Nothing
        txbConceptoTesoreria.ValordelControl = Nothing
        txbDetalle.ValordelControl = Nothing
        txbValor.ValordelControl = Nothing
        MovimientoActual = Nothing
        CuentaCPActual = Nothing
        ConceptoCuentaCP = Nothing
        EditandoMovimiento = False
        btnConfirmarMovimiento.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Also turns the save button back on, which btnBuscar_Click turns off when it loads a saved
    ''' document.
    ''' </summary>
    Private Sub LimpiarCampos()
        LimpiarMovimiento()

        txbTercero.Enfocar()
        btnGuardar.IsEnabled = True
        btnConfirmarMovimiento.IsEnabled = True
    End Sub

    Private Sub BtnLimpiarMovimiento_Click(sender As Object, e As Windows.RoutedEventArgs)
        LimpiarMovimiento()
        txbCuentaBancaria.Enfocar()
    End Sub

    ''' <summary>
    ''' Full reset: rows, numbering, grid, header fields and their read-only locks, then the entry
    ''' fields through LimpiarCampos.
    ''' </summary>
    Private Sub LimpiarFormulario()
        listaMovimientos.Clear()
        If listaMovimientos IsNot Nothing Then
            listaMovimientos.Clear()
        End If
        NumItem = 1
        gridNotasCredito.Datos = Nothing
        txbTercero.ValordelControl = Nothing
        txbCentrodeCostoDocumento.ValordelControl = Nothing
        txbTercero.SoloLectura = False
        txbCentrodeCostoDocumento.SoloLectura = False
        txbDescripcionDocumento.ValordelControl = Nothing

        LimpiarCampos()
    End Sub

    ''' <summary>
    ''' Compares only the first row with the header. Every row added on the add path passes this
    ''' same check first, so the first row stands for them all; with no rows it returns True.
    ''' </summary>
    Private Function ValidarMismoTerceroYCentroCosto() As Boolean
        If listaMovimientos Is Nothing OrElse listaMovimientos.Count = 0 Then Return True
        Dim PrimerMovimiento As MovimientosTesoreria = listaMovimientos.FirstOrDefault()

        If PrimerMovimiento Is Nothing Then Return True

        Dim TerceroActual = txbTercero.ValordelControl
        Dim CentroCostoActual = txbCentrodeCostoDocumento.ValordelControl

        If PrimerMovimiento.Tercero <> TerceroActual Then
            PeldenixMensaje.Mostrar("El tercero debe ser el mismo para todos los movimientos.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        If PrimerMovimiento.CentroCosto <> CentroCostoActual Then
            PeldenixMensaje.Mostrar("El centro de costo debe ser el mismo para todos los movimientos.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks the selected items, not the typed text, so text that matches no list item fails and
    ''' focus goes to that field.
    ''' </summary>
    Private Function ValidarSeleccionMovimiento(cuentaBancaria As CuentaBancariaVista, concepto As ConceptoTesoreria) As Boolean
        If cuentaBancaria Is Nothing Then
            txbCuentaBancaria.TieneErrorControl = True
            PeldenixMensaje.Mostrar("Seleccione una cuenta bancaria válida.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbCuentaBancaria.Enfocar()
            Return False
        End If

        If concepto Is Nothing Then
            txbConceptoTesoreria.TieneErrorControl = True
            PeldenixMensaje.Mostrar("Seleccione un concepto válido.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbConceptoTesoreria.Enfocar()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Adds a new row from the header and entry fields; Total and Valor both take txbValor, and Id
    ''' is a new GUID string. It returns False, with nothing added, when the bank account or the
    ''' concept is not selected.
    ''' </summary>
    Private Function GetMovimientoNotaCredito() As Boolean
        Dim cuentaBancariaSeleccionado = TryCast(txbCuentaBancaria.ItemSeleccionado, CuentaBancariaVista)
        Dim conceptoSeleccionado = TryCast(txbConceptoTesoreria.ItemSeleccionado, ConceptoTesoreria)

        If Not ValidarSeleccionMovimiento(cuentaBancariaSeleccionado, conceptoSeleccionado) Then Return False

        Dim Movimiento As New MovimientosTesoreria With {
            .Id = Guid.NewGuid().ToString(),
            .Item = NumItem,
            .Tercero = txbTercero.ValordelControl,
            .NumCuenta = txbCuentaBancaria.ValordelControl,
            .CuentaBanco = cuentaBancariaSeleccionado.NombreBancoCaja,
            .CentroCosto = txbCentrodeCostoDocumento.ValordelControl,
            .IdConcepto = conceptoSeleccionado.Id,
            .CuentaConcepto = conceptoSeleccionado.CuentaContable,
            .Codigo = conceptoSeleccionado.Codigo,
            .Concepto = conceptoSeleccionado.Nombre,
            .CtaPto = conceptoSeleccionado.CuentaPresupuestal,
            .Total = txbValor.ValordelControl,
            .Descripcion = txbDetalle.ValordelControl,
            .Valor = txbValor.ValordelControl,
            .TipoMovimiento = "NC"
        }

        ' Document, cuota and due date are filled only when a document was picked for this
        ' concept; otherwise they keep the defaults of MovimientosTesoreria.
        If CuentaCPActual IsNot Nothing Then
            Movimiento.Documento = CuentaCPActual.NumDoc
            Movimiento.Cuota = CuentaCPActual.Cuota
            Movimiento.FechaVence = CuentaCPActual.FechaVence
        End If

        listaMovimientos.Add(Movimiento)
        NumItem += 1

        gridNotasCredito.Datos = Nothing
        gridNotasCredito.Datos = listaMovimientos
        Return True
    End Function

    ''' <summary>
    ''' Updates MovimientoActual in place; Tercero and CentroCosto are left as they are, since the
    ''' header is locked while rows exist. It returns False when there is no row being edited or the
    ''' selection fails.
    ''' </summary>
    Private Function ActualizarMovimiento() As Boolean
        If MovimientoActual Is Nothing Then Return False

        Dim cuentaBancariaSeleccionado = TryCast(txbCuentaBancaria.ItemSeleccionado, CuentaBancariaVista)
        Dim conceptoSeleccionado = TryCast(txbConceptoTesoreria.ItemSeleccionado, ConceptoTesoreria)

        If Not ValidarSeleccionMovimiento(cuentaBancariaSeleccionado, conceptoSeleccionado) Then Return False

        MovimientoActual.NumCuenta = txbCuentaBancaria.ValordelControl
        MovimientoActual.CuentaBanco = cuentaBancariaSeleccionado.NombreBancoCaja
        MovimientoActual.IdConcepto = conceptoSeleccionado.Id
        MovimientoActual.CuentaConcepto = conceptoSeleccionado.CuentaContable
        MovimientoActual.Codigo = conceptoSeleccionado.Codigo
        MovimientoActual.Concepto = conceptoSeleccionado.Nombre
        MovimientoActual.CtaPto = conceptoSeleccionado.CuentaPresupuestal
        MovimientoActual.Descripcion = txbDetalle.ValordelControl
        MovimientoActual.Total = txbValor.ValordelControl
        MovimientoActual.Valor = txbValor.ValordelControl

        If CuentaCPActual IsNot Nothing Then
            MovimientoActual.Documento = CuentaCPActual.NumDoc
            MovimientoActual.Cuota = CuentaCPActual.Cuota
            MovimientoActual.FechaVence = CuentaCPActual.FechaVence
        Else
            MovimientoActual.Documento = Nothing
            MovimientoActual.Cuota = 0
        End If

        gridNotasCredito.Datos = Nothing
        gridNotasCredito.Datos = listaMovimientos
        EditandoMovimiento = False
        Return True
    End Function

    ''' <summary>
    ''' Selecting a grid row switches the form to edit mode and loads that row into the entry
    ''' fields.
    ''' </summary>
    Private Sub gridNotasCredito_SeleccionaItem(sender As Object, e As EventArgs)
        If IsNothing(gridNotasCredito.ItemSeleccionado) Then Exit Sub
        MovimientoActual = gridNotasCredito.ItemSeleccionado
        EditandoMovimiento = True
        SetMovimiento(MovimientoActual)
        txbCuentaBancaria.Enfocar()
    End Sub

    ''' <summary>
    ''' Rebuilds CuentaCPActual and ConceptoCuentaCP from the row, so the concept leave handler
    ''' finds the same concept already resolved and does not reopen the picker.
    ''' </summary>
    Private Sub SetMovimiento(Movimiento As MovimientosTesoreria)
        If Not String.IsNullOrWhiteSpace(Movimiento.Documento) Then
            CuentaCPActual = New CuentasCP With {
                .Cuenta = Movimiento.CuentaConcepto,
                .NumDoc = Movimiento.Documento,
                .Cuota = Movimiento.Cuota,
                .FechaVence = Movimiento.FechaVence,
                .Abono = Movimiento.Total
            }
            ConceptoCuentaCP = Movimiento.IdConcepto
        Else
            CuentaCPActual = Nothing
            ConceptoCuentaCP = Nothing
        End If

        txbCuentaBancaria.ValordelControl = Movimiento.NumCuenta
        ' The concept control is set by Codigo, which is why btnBuscar_Click fills Codigo from
        ' ListaConceptos before calling this.
        txbConceptoTesoreria.ValordelControl = Movimiento.Codigo
        txbDetalle.ValordelControl = Movimiento.Descripcion
        txbValor.ValordelControl = Movimiento.Total
    End Sub

    ''' <summary>
    ''' Both containers are checked before the result is tested, so missing fields are marked in the
    ''' header and in the entry area together.
    ''' </summary>
    Private Sub btnConfirmarMovimiento_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim encabezadoValido = ValidarControles(gridContenedorInfo)
        Dim movimientoValido = ValidarControles(gridContenedorMovimiento)

        ' Order of checks: required fields, then, when adding, the shared third party and cost
        ' centre, then the add; when editing, only the update. Any failure leaves the entry fields
        ' as they are.
        If Not encabezadoValido OrElse Not movimientoValido Then
            PeldenixMensaje.Mostrar("Existen campos obligatorios sin diligenciar.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        ElseIf Not EditandoMovimiento AndAlso Not ValidarMismoTerceroYCentroCosto() Then
            Exit Sub
        ElseIf Not EditandoMovimiento AndAlso Not GetMovimientoNotaCredito() Then
            Exit Sub
        ElseIf EditandoMovimiento AndAlso Not ActualizarMovimiento() Then
            Exit Sub
        End If
        ' Deshabilitar el campo Tercero y Centro de Costo si ya hay movimientos
        If listaMovimientos.Count > 0 Then
            txbTercero.SoloLectura = True
            txbCentrodeCostoDocumento.SoloLectura = True
        End If

        LimpiarCampos()
    End Sub

    ''' <summary>
    ''' Builds a single treasury document from the header and all rows; ValorTotal is the sum of the
    ''' rows' Total, and the document, update and due dates are all the current time.
    ''' </summary>
    Private Function ConstruirDocumentosTesoreria() As List(Of DocumentoTesoreria)
        Dim listaDocumentos As New List(Of DocumentoTesoreria)
        Dim documento As New DocumentoTesoreria With {
            .IdOficina = txbOficina.ValordelControl,
            .IdTipoConfigDoc = cbxTipoConfigDoc.ValordelControl,
            .Tercero = txbTercero.ValordelControl,
            .ValorTotal = listaMovimientos.Sum(Function(x) x.Total),
            .UsuarioCrea = Parametros.UsuarioIngreso.Login,
            .Estado = True,
            .Observaciones = txbDescripcionDocumento.ValordelControl,
            .Terminal = Parametros.UsuarioIngreso.Terminal,
            .FechaDoc = Now,
            .FechaUlActualizacion = Now,
            .Movimientos = listaMovimientos,
            .CentroCosto = txbCentrodeCostoDocumento.ValordelControl,
            .FechaVence = Now
        }

        listaDocumentos.Add(documento)

        Return listaDocumentos
    End Function

    ''' <summary>
    ''' Builds one accounting document per treasury document: each row becomes a credit line, and
    ''' one debit line on the bank account balances them. For rows of 100 and 50 the lines are item
    ''' 1 C 100, item 2 C 50 and item 3 D 150.
    ''' </summary>
    Private Function ConstruirDocumentosContables(listaDocsTesoreria As List(Of DocumentoTesoreria)) As List(Of Documento)
        Dim listaDocsContable As New List(Of Documento)
        Dim contador = 1

        For Each DocTesoreria In listaDocsTesoreria
            Dim Documento As New Documento With {
                .Oficina = DocTesoreria.IdOficina,
                .TipoComprobante = ComprobanteActual.TipoComprobante,
                .IdComprobante = ComprobanteActual.IdComprobante,
                .FechaDocumento = Now,
                .Detalle = DocTesoreria.Observaciones,
                .Tercero = DocTesoreria.Tercero,
                .CentroCostoPredeterminado = DocTesoreria.CentroCosto,
                .Movimientos = New List(Of Movimiento)
            }

            ' Rows are copied into a new list so the balancing line added below is not added to
            ' the treasury document's own rows.
            Dim listaMovTesoreria As New List(Of MovimientosTesoreria)
            listaMovTesoreria.AddRange(DocTesoreria.Movimientos)
            Dim MovimientoBanco = listaMovTesoreria.FirstOrDefault

            ' These exceptions reach the Catch in btnGuardar_Click before any save call is made,
            ' so nothing is stored.
            If MovimientoBanco Is Nothing Then
                Throw New Exception("No existen movimientos para generar la contrapartida")
            End If

            ' The bank account of the first row is used for the whole document, so every credit
            ' line balances against that one account.
            Dim cuentaBancariaSeleccionado = listaCuentasBancarias.FirstOrDefault(Function(c) c.NumCuenta = MovimientoBanco.NumCuenta)

            If cuentaBancariaSeleccionado Is Nothing Then
                Throw New Exception(String.Format("No se encontró cuenta bancaria: {0}", MovimientoBanco.CuentaBanco))
            End If

            Dim CuentaBank = cuentaBancariaSeleccionado.CodCuenta

            Dim ValorTotalMovimientos = listaMovTesoreria.Sum(Function(x) x.Total)

            ' Item is set here, but the loop below renumbers every line from 1, so the final order
            ' is the rows followed by this line.
            Dim MovimientoContrapartida As New MovimientosTesoreria With {
                .Item = listaMovTesoreria.Count + 1,
                .Cuenta = CuentaBank,
                .CuentaConcepto = CuentaBank,
                .CuentaBanco = MovimientoBanco.CuentaBanco,
                .Concepto = "CONTRAPARTIDA",
                .Tercero = MovimientoBanco.Tercero,
                .Documento = MovimientoBanco.Documento,
                .Descripcion = String.Format("Cuenta bancaria {0}", MovimientoBanco.NumCuenta),
                .Total = ValorTotalMovimientos,
                .IdConcepto = MovimientoBanco.IdConcepto,
                .CentroCosto = MovimientoBanco.CentroCosto
            }
            listaMovTesoreria.Add(MovimientoContrapartida)

            Dim item = 1

            For Each MovimientoContable In listaMovTesoreria
                Dim MovimientoCont As New Movimiento With {
                    .Item = item,
                    .Cuenta = MovimientoContable.CuentaConcepto,
                    .Tercero = MovimientoContable.Tercero,
                    .NumeroFactura = MovimientoContable.Documento,
                    .Detalle = MovimientoContable.Descripcion,
                    .Valor = MovimientoContable.Total,
                    .CentroCosto = MovimientoContable.CentroCosto,
                    .NaturalezaDC = If(MovimientoContable.Concepto = "CONTRAPARTIDA", "D", "C"),
                    .FechaVencimiento = MovimientoContable.FechaVence,
                    .Cuota = MovimientoContable.Cuota,
                    .EsAbonoCancela = True
                }
                Documento.Movimientos.Add(MovimientoCont)
                item += 1
            Next

            listaDocsContable.Add(Documento)
        Next

        Return listaDocsContable
    End Function

    ''' <summary>
    ''' Builds one budget document per treasury document, with one line per row other than a
    ''' "CONTRAPARTIDA" row; Valor is the sum of the lines, so rows of 100 and 50 give 150.
    ''' </summary>
    Private Function ConstruirComprobantePresupuestal(listaDocsTesoreria As List(Of DocumentoTesoreria)) As List(Of DocumentoPresupuesto)
        Dim listaPresup As New List(Of DocumentoPresupuesto)

        For Each DocTesoreria In listaDocsTesoreria
            Dim DocPresupuestal As New DocumentoPresupuesto With {
                .Oficina = DocTesoreria.IdOficina,
                .IDSysTipo = 2,
                .UnidadID = 1,
                .Tercero = DocTesoreria.Tercero,
                .SituacionFondos = "SSF",
                .FechaDoc = Now,
                .FechaVence = Now,
                .Detalle = DocTesoreria.Observaciones,
                .Comentario = "Documento generado desde Nota Credito",
                .Movimientos = New List(Of MovimientoPresupuesto)
            }

            Dim item As Integer = 1

            For Each Movimiento In DocTesoreria.Movimientos
                If Movimiento.Concepto <> "CONTRAPARTIDA" Then
                    Dim MovimientoPres As New MovimientoPresupuesto With {
                        .Item = item,
                        .CtaPto = Movimiento.CtaPto,
                        .FuentePto = If(String.IsNullOrWhiteSpace(Movimiento.FuentePto), "01", Movimiento.FuentePto),
                        .Area = 1,
                        .NombreArea = "AREA GENERAL",
                        .ValorD = Movimiento.Total,
                        .ValorC = Movimiento.Total
                    }
                    DocPresupuestal.Movimientos.Add(MovimientoPres)
                    item += 1
                End If
            Next

            DocPresupuestal.Valor = DocPresupuestal.Movimientos.Sum(Function(x) x.ValorD)
            listaPresup.Add(DocPresupuestal)
        Next

        Return listaPresup
    End Function

    Private Sub btnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Opens the search for saved "NC" documents of the chosen office. A result is shown for
    ''' viewing: the save and confirm buttons stay off until the form is cleared.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As Windows.RoutedEventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            PeldenixMensaje.Mostrar("Debe seleccionar una oficina")
            Exit Sub
        End If

        Dim resp = PeldenixVentana.Mostrar(New frmComprobanteReciboBuscar With {.Oficina = CInt(txbOficina.ValordelControl), .TipoComprobante = "NC"}, "Buscar Comprobante de Tesoreria", Me, 0, 0, False, False, 0, SizeToContent.Manual, 70)

        If Not IsNothing(resp) Then
            Dim DocTesoreria As DocumentoTesoreria = resp

            listaMovimientos.Clear()
            ' A document with no rows is not loaded at all and leaves the form with an empty row
            ' list.
            If DocTesoreria.Movimientos IsNot Nothing Then
                Dim Contador = 1
                ' Saved rows are numbered 1 to n before they are shown, and NumItem becomes n plus
                ' one.
                For Each item In DocTesoreria.Movimientos
                    item.Item = Contador
                    Contador += 1
                Next

                listaMovimientos.AddRange(DocTesoreria.Movimientos)
                NumItem = Contador
                txbTercero.ValordelControl = DocTesoreria.Tercero
                txbCentrodeCostoDocumento.ValordelControl = DocTesoreria.CentroCosto
                txbDescripcionDocumento.ValordelControl = DocTesoreria.Observaciones

                Dim MovimientoNC = DocTesoreria.Movimientos.FirstOrDefault

                If MovimientoNC IsNot Nothing Then
                    ' Concept ids are looked up in the full list, so a row whose concept is not of
                    ' type "NC" still gets its Codigo.
                    Dim ConceptoSeleccionado = ListaConceptos.FirstOrDefault(Function(c) c.Id = MovimientoNC.IdConcepto)
                    If ConceptoSeleccionado IsNot Nothing Then
                        MovimientoNC.Codigo = ConceptoSeleccionado.Codigo
                    End If
                    ' Only the first row is loaded into the entry fields; EditandoMovimiento is
                    ' not set here.
                    SetMovimiento(MovimientoNC)
                End If

                gridNotasCredito.Datos = Nothing
                gridNotasCredito.Datos = listaMovimientos

                btnGuardar.IsEnabled = False
                btnConfirmarMovimiento.IsEnabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the lists one after another while the loading overlay is shown; each loader shows its
    ''' own errors and returns True, so a failed list does not stop the rest.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        If CargoForm Then Return
        PeldenixCargando.SetCargando(Me, "Cargando...")
        Await CargarListadoOficinas()
        Await CargarCuentasBancarias()
        Await CargarConceptos()
        Await CargarCuentasContables()
        Await CargarTerceros()
        Await CargarCentrodeCosto()
        PeldenixCargando.RemoveCargando(Me)

        ' The grid columns and sum are built after the data load, and only on the first Loaded
        ' because of CargoForm.
        CrearGrillaNotasCredito()
        AgregarTotalesGrid()

        CargarImagenesFormulario()
        txbOficina.Enfocar()
        CargoForm = True
    End Sub

    ''' <summary>
    ''' Any exception is shown as a message, and the function returns True either way.
    ''' </summary>
    Public Async Function CargarTerceros() As Task(Of Boolean)
        Try
            Dim response = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD)
            txbTercero.ListaDatos = response
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' On an OK response the cost centres are bound to the header control; otherwise the error text
    ''' is shown.
    ''' </summary>
    Public Async Function CargarCentrodeCosto() As Task(Of Boolean)

        Dim response = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, True))
        If response.Item1.Resultado = ApiEstado.OK Then
            txbCentrodeCostoDocumento.ListaDatos = response.Item2

        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando centros de costos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the company's offices; when there is exactly one it is selected at once, so the user
    ''' need not pick it.
    ''' </summary>
    Private Async Function CargarListadoOficinas() As Task(Of Boolean)
        Dim Response = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetOficinasPorEmpresa(Parametros.EmpresaIngreso.Codigo, Parametros.EmpresaIngreso.Guid))
        If Response.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = Response.Item2
            If Response.Item2.Count = 1 Then
                txbOficina.ValordelControl = Response.Item2.FirstOrDefault.Codigo
            End If
        Else
            PeldenixMensaje.Mostrar(Response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' CargandoFormulario stays True until the configuration and voucher are loaded, keeping the
    ''' other leave handlers from running while focus moves.
    ''' </summary>
    Private Async Sub txbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then Exit Sub
        CargandoFormulario = True
        PeldenixCargando.SetCargando(Me, "Cargando...")

        Await CargarConfigTipo()
        PeldenixCargando.RemoveCargando(Me)
        txbTercero.Enfocar()
        CargandoFormulario = False
    End Sub

    ''' <summary>
    ''' Asks for the office's configurations of a fixed document type id; the first one becomes the
    ''' default in cbxTipoConfigDoc, and its TipoCompContab picks the accounting voucher.
    ''' </summary>
    Private Async Function CargarConfigTipo() As Task(Of Boolean)
        Dim obj = New With {.Oficina = CInt(txbOficina.ValordelControl), .IdTipoDoc = "6320B9B4-8B79-444C-BBEC-8832167C9329"}
        Dim dataJson = JsonConvert.SerializeObject(obj)
        Dim response = Await Task.Run(Function() ApiTesoreria.GetConfigTipoDocOficina(dataJson))

        If response.Item1.Resultado = ApiEstado.OK Then
            If response.Item2.Count > 0 Then
                listaConfigOficina = response.Item2
                cbxTipoConfigDoc.ItemsSource = listaConfigOficina
                cbxTipoConfigDoc.ValordelControl = listaConfigOficina.FirstOrDefault.IdConfigTipoDoc

                Dim IdComprobante As Integer = listaConfigOficina.FirstOrDefault.TipoCompContab
                Await CargarComprobanteContable(IdComprobante)
            Else
                PeldenixMensaje.Mostrar("No hay Configuraciones de un tipo de documento para esta oficina")
            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' ComprobanteActual changes only on an OK response; on failure the previous voucher stays in
    ''' use.
    ''' </summary>
    Public Async Function CargarComprobanteContable(SecContable As Integer) As Task(Of Boolean)
        Dim Response = Await Task.Run(Function() ApiTesoreria.GetComprobanteSec(SecContable))
        If Response.Item1.Resultado = ApiEstado.OK Then
            ComprobanteActual = Response.Item2
        End If
        Return True
    End Function

    ''' <summary>
    ''' The list is replaced only on an OK response with data; errors are shown and the function
    ''' still returns True.
    ''' </summary>
    Public Async Function CargarCuentasBancarias() As Task(Of Boolean)
        Try
            Dim response = Await Task.Run(Function() ApiTesoreria.GetCuentaBancariaVista())

            If response.Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(response.Item2) Then
                listaCuentasBancarias = response.Item2
                txbCuentaBancaria.ListaDatos = listaCuentasBancarias
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en CargarCuentasBancarias: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' ListaConceptos keeps every concept while the control shows only the "NC" ones; the empty
    ''' warning looks at the full response, so it does not appear when concepts exist but none are
    ''' "NC".
    ''' </summary>
    Private Async Function CargarConceptos() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiTesoreria.GetConceptos())

        If response.Item1.Resultado = ApiEstado.OK Then
            ListaConceptos = response.Item2
            txbConceptoTesoreria.ListaDatos = ListaConceptos
            Dim ConceptosTipoNC = ListaConceptos.Where(Function(c) c.Tipo = "NC").ToList()
            txbConceptoTesoreria.ListaDatos = ConceptosTipoNC
            If response.Item2.Count = 0 Then
                PeldenixNotificacion.Mostrar("No hay Conceptos.", "Tesoreria", 3, Nothing, Brushes.Red)
            End If
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando los conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' The chart of accounts is kept only for the Detalla lookups in ObtenerCuentaDelConcepto.
    ''' </summary>
    Private Async Function CargarCuentasContables() As Task(Of Boolean)
        Dim response = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True))
        If response.Item1.Resultado = ApiEstado.OK Then
            ListaPlanCuentas = response.Item2
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "Error consultando el plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Saves in this order: budget documents when the office configuration has a budget voucher
    ''' type, then accounting documents, then the treasury documents. A failed budget or accounting
    ''' save shows a message and the next step still runs.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            If listaMovimientos Is Nothing OrElse listaMovimientos.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay movimientos para guardar")
                Exit Sub
            End If

            Dim listaDocumentosTesoreria = ConstruirDocumentosTesoreria()

            If listaDocumentosTesoreria.Count <= 0 Then
                Exit Sub
            End If

            Dim listaDocumentosContable = ConstruirDocumentosContables(listaDocumentosTesoreria)

            ' Reads the first configuration loaded for the office, so an office must have been
            ' chosen before saving.
            If Not IsNothing(listaConfigOficina.FirstOrDefault.TipoCompPresupuestal) Then
                Dim ListaPresup = ConstruirComprobantePresupuestal(listaDocumentosTesoreria)
                For Each Presupestal In ListaPresup
                    Dim Response = Await Task.Run(Function() ApiPresupuesto.SetDocumentoPresupuesto(Presupestal, False))

                    If Response.Resultado <> ApiEstado.OK Then
                        PeldenixMensaje.Mostrar(Response.DetalleTexto)
                    Else
                        PeldenixNotificacion.Mostrar("Comprobante Presupuestal generado correctamente", "Tesoreria", 3, Nothing, Brushes.Green)
                    End If

                Next
            End If

            'Ahora se insertan los comprobantes Contables
            For i = 0 To listaDocumentosContable.Count - 1
                ' Pairing by index holds because ConstruirDocumentosContables makes exactly one
                ' accounting document per treasury document, in the same order.
                Dim Documento = listaDocumentosContable(i)
                Dim DocTes = listaDocumentosTesoreria(i)
                Dim request = New RequestDocumento With {.Documento = Documento, .NumeroDocumentoAutomatico = True}
                PeldenixCargando.SetCargando(Me, "guardando documento Contable...")
                Dim Resp = Await Task.Run(Function() ApiContabilidad.GuardarDocumento(request))
                PeldenixCargando.RemoveCargando(Me)
                If Resp.Item1.Resultado = ApiEstado.OK Then
                    ' The accounting sequential is stored on the treasury document before the
                    ' treasury insert below sends it.
                    DocTes.SecDocContable = Resp.Item2.Secuencial
                    PeldenixNotificacion.Mostrar("Comprobante Contable generado correctamente", "Tesoreria", 3, Nothing, Brushes.Green)
                Else
                    PeldenixMensaje.Mostrar(Resp.Item1.Detalle.FirstOrDefault)
                    PeldenixNotificacion.Mostrar("No se pudo generar el comprobante contable", "Tesoreria", 3, Nothing, Brushes.Red)
                End If

            Next

            ' The form is cleared only when the treasury insert succeeds; otherwise the rows stay
            ' on screen.
            Dim ResponseTesorero = ApiTesoreria.SetInsertarDocumentoTesoreria(listaDocumentosTesoreria)
            If ResponseTesorero.Resultado = ApiEstado.OK Then
                PeldenixNotificacion.Mostrar("documentos guardados correctamente", "tesoreria", 3, Nothing, Brushes.Green)
                LimpiarFormulario()
            Else
                PeldenixMensaje.Mostrar(ResponseTesorero.DetalleTexto, "error")
            End If

        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
