' Builds a budget reservation document made of future-year lines and saves it through the API.
' Each line ties a budget item, picked from a list loaded at startup, to an amount, a note and a
' future year that must be later than the base year. Validated lines are appended to
' DocumentoActual, or written back over the grid row being edited, and then shown in the grid. The
' header is filled in only when the document is saved, and a successful save clears the form. The
' control listens to Observable so it can reload the item and area lists when they change
' elsewhere.
Imports System.ComponentModel
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports BelneLio
Imports GarroRa
Imports ObsaFen
Imports AlbeNor

Public Class frmReservaPresupuestal
    Implements IObserver

#Region "01. Variables del FORM"
    ''' <summary>
    ''' Makes the setup in UserControl_Loaded run only once. It is set at the end of that setup, so
    ''' a later Loaded event does not load the lists again or attach the observer a second time.
    ''' </summary>
    Private CargoForm As Boolean = False
    ''' <summary>
    ''' When True, AgregarMovimientoGrid writes the line to position IndexMovimiento instead of
    ''' appending it. LimpiarMovimiento sets both fields back to False and 0.
    ''' </summary>
    Private EditandoMovimiento As Boolean = False

    Private IndexMovimiento As Integer
    ''' <summary>
    ''' Collects the lines in MovimientoPresupuestalFuturo. Its header fields are copied from the
    ''' controls only by GetDocumento at save time, and LimpiarFormulario replaces it with a new
    ''' instance.
    ''' </summary>
    Private DocumentoActual As New DocumentoPresupuestoFuturo
    ''' <summary>
    ''' The line bound to the entry controls. When a row is being edited this is the same object
    ''' taken from the grid selection, so AgregarMovimientoGrid writes straight onto that listed
    ''' line.
    ''' </summary>
    Private MovimientoActual As New MovimientoPresupuestalFuturo
    ''' <summary>
    ''' Holds a copy of the last line added, taken with Helpers.ToCopy. CargarCopiaMovimiento uses
    ''' it to refill the entry controls, and LimpiarFormulario clears it.
    ''' </summary>
    Private CopiaUltimoMovimientoActual As MovimientoPresupuestalFuturo
    ''' <summary>
    ''' Holds the last balance fetched by CargarSaldosRubroPresupuestal. LimpiarMovimiento resets it
    ''' to a new instance.
    ''' </summary>
    Private SaldoRubro As New SaldoRubroPresupuestal


#End Region

#Region "02. Helpers"

    ''' <summary>
    ''' Each Dato value names a property of MovimientoPresupuestalFuturo that AgregarMovimientoGrid
    ''' fills in. The totals row is added after the columns are assigned.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "CodigoRubroSnapshot", .Titulo = "Rubro Presupuestal", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreRubroSnapshot", .Titulo = "Nombre Rubro Presupuestal", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "VigenciaBase", .Titulo = "Vigencia Base", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = Windows.HorizontalAlignment.Center, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "VigenciaFutura", .Titulo = "Vigencia Futura", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = Windows.HorizontalAlignment.Center, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorMovimiento", .Titulo = "Valor Reserva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .Alineacion = Windows.HorizontalAlignment.Right, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        GridDetallesReserva.Columnas = Columnas
        AgregarTotalesGrid()
    End Sub

    Private Sub AgregarTotalesGrid()
        Dim Resumen As New List(Of DevExpress.Xpf.Grid.GridSummaryItem)
        ' Adds a footer under ValorMovimiento that sums every row and formats the total as
        ' currency with two decimals in the current culture.
        Resumen.Add(New GridSummaryItem With {.FieldName = "ValorMovimiento", .SummaryType = SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "ValorMovimiento"})
        GridDetallesReserva.AgregarSumasTotalesAgrid(Resumen)
    End Sub

    Private Sub CargarImagenesFormulario()
        ' The icons are pack URIs that point to image resources inside the AlbeNor assembly.
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
#End Region

#Region "03. Botones de Acción Principal"

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnLimpiarMovimiento_Click(sender As Object, e As RoutedEventArgs)
        LimpiarMovimiento()
    End Sub

#End Region

#Region "04. Helpers"

    Private Sub GridDetallesReserva_SeleccionaItem(sender As Object, e As EventArgs)
        EditarMovimiento()
    End Sub

    Private Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        AgregarMovimientoGrid()
    End Sub

    Private Sub BtnVerVigenciasFuturas_Click(sender As Object, e As RoutedEventArgs)
        Dim RubroDeRubro As RubroSaldoAsignacion = txbRubroPresupuestalMov.ItemSeleccionado
        ' Opens the future-year popup only when a budget item is selected. With no selection,
        ' nothing happens.
        If Not IsNothing(RubroDeRubro) Then PeldenixVentana.Mostrar(New frmPopUpVigenciasFuturasRubro With {.RubroPresupuestal = RubroDeRubro}, "Vigencias futuras del rubro", Me, 0, 0, False, False, 0, SizeToContent.Manual, 60D, 0D, 0D)
    End Sub

    ''' <summary>
    ''' A key press in the item box while its text is empty, and after at least one line has been
    ''' added, refills the entry controls from the last added line. This speeds up entering similar
    ''' lines.
    ''' </summary>
    Private Sub txbRubroPresupuestalMov_PresionaTecla(sender As Object, e As KeyEventArgs)
        CargarCopiaMovimiento()
    End Sub

    Private Sub txbRubroPresupuestalMov_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' When the selection is cleared, the budget figures, amount and note are reset. The future
        ' year keeps its current value.
        If IsNothing(txbRubroPresupuestalMov.ItemSeleccionado) Then
            txbPresupuestoAprobado.ValordelControl = 0
            txbSaldoDisponible.ValordelControl = 0
            txbValorMovimientoMov.ValordelControl = 0
            txbObservacionMov.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Balances are fetched when focus leaves the item box, not on every change of its value.
    ''' </summary>
    Private Async Sub txbRubroPresupuestalMov_SaleControl(sender As Object, e As EventArgs)
        Await CargarSaldosRubroPresupuestal()
    End Sub

    Private Sub CargarCopiaMovimiento()
        ' The object held in CopiaUltimoMovimientoActual becomes the current line.
        ' EditandoMovimiento is not touched, so after a clear, adding this line appends it as a
        ' new row.
        If String.IsNullOrWhiteSpace(Me.txbRubroPresupuestalMov.ValordelControl) AndAlso Not IsNothing(CopiaUltimoMovimientoActual) Then
            MovimientoActual = CopiaUltimoMovimientoActual
            CargarMovimientoDetalleForm()
        End If
    End Sub

    Private Sub CargarFechas()
        ' The base year comes from the working date, and the future year defaults to the next
        ' year. For example, a working year N gives base N and future N+1.
        txbVigenciaBase.ValordelControl = Parametros.FechaTrabajo.Year
        txbFechadocumento.ValordelControl = Parametros.FechaTrabajo
        txbVigenciaFuturaMov.ValordelControl = Parametros.FechaTrabajo.Year + 1
    End Sub

    Private Sub LimpiarFormulario()
        CargarFechas()
        ' The line is cleared without moving focus, so that the final focus lands on the area box.
        LimpiarMovimiento(False)
        DocumentoActual = New DocumentoPresupuestoFuturo
        txbArea.ValordelControl = Nothing
        txbObservacionMov.ValordelControl = Nothing
        GridDetallesReserva.Datos = Nothing
        txbComentario.ValordelControl = Nothing
        CopiaUltimoMovimientoActual = Nothing
        txbArea.Enfocar()
    End Sub

    Private Sub LimpiarMovimiento(Optional enfocaControl As Boolean = True)
        MovimientoActual = New MovimientoPresupuestalFuturo
        SaldoRubro = New SaldoRubroPresupuestal
        txbRubroPresupuestalMov.ValordelControl = Nothing
        ' The future year goes back to its default of working year + 1, not to the previous line's
        ' value.
        txbVigenciaFuturaMov.ValordelControl = Parametros.FechaTrabajo.Year + 1
        txbValorMovimientoMov.ValordelControl = 0
        txbObservacionMov.ValordelControl = Nothing

        EditandoMovimiento = False
        IndexMovimiento = 0
        If enfocaControl Then txbRubroPresupuestalMov.Enfocar()
    End Sub

    Private Sub GetDocumento()
        ' The type is always Reserva_Presupuestal and the state is always Aprobado, whatever the
        ' user entered.
        DocumentoActual.TipoDocumentoEnum = TipoDocumentoPresupuestoFuturo.Reserva_Presupuestal
        DocumentoActual.VigenciaBase = txbVigenciaBase.ValordelControl
        DocumentoActual.FechaDocumento = txbFechadocumento.ValordelControl
        DocumentoActual.Observacion = txbComentario.ValordelControl
        DocumentoActual.EstadoDocumentoEnum = EstadoDocumento.Aprobado
    End Sub
    ''' <summary>
    ''' Loads the selected grid row into the entry controls for editing. IndexOf locates that row in
    ''' the document's list, and the row is stored back at that position when the user adds it
    ''' again.
    ''' </summary>
    Private Sub EditarMovimiento()
        Dim MovimientoSelect As MovimientoPresupuestalFuturo = GridDetallesReserva.ItemSeleccionado
        If Not IsNothing(MovimientoSelect) Then
            Dim lstMovimiento As List(Of MovimientoPresupuestalFuturo) = DocumentoActual.MovimientoPresupuestalFuturo
            ' An empty document list means there is nothing to edit, so the method leaves the
            ' entry state unchanged.
            If lstMovimiento.Count = 0 Then Return

            EditandoMovimiento = True
            MovimientoActual = MovimientoSelect
            IndexMovimiento = lstMovimiento.IndexOf(MovimientoSelect)
            CargarMovimientoDetalleForm()
        End If
    End Sub

    Private Sub CargarMovimientoDetalleForm()
        ' Only the line's own fields are pushed to the controls. The budget and balance figures
        ' are refreshed only when focus later leaves the item box.
        txbRubroPresupuestalMov.ValordelControl = MovimientoActual.CodigoRubroSnapshot
        txbValorMovimientoMov.ValordelControl = MovimientoActual.ValorMovimiento
        txbObservacionMov.ValordelControl = MovimientoActual.Observacion
        txbVigenciaFuturaMov.ValordelControl = MovimientoActual.VigenciaFutura
        txbRubroPresupuestalMov.Enfocar()
    End Sub

    ''' <summary>
    ''' Gives immediate feedback when focus leaves the future-year box. Text that is not a number
    ''' parses as 0, so it fails whenever the base year is 0 or more. For example, base 10 with
    ''' future 10 is rejected, while future 11 passes.
    ''' </summary>
    Private Sub txbVigenciaFuturaMov_SaleControl(sender As Object, e As EventArgs)
        Dim VigenciaFutura As Integer = 0
        Dim VigenciaBase As Integer = 0
        Integer.TryParse(txbVigenciaFuturaMov.ValordelControl, VigenciaFutura)
        Integer.TryParse(txbVigenciaBase.ValordelControl, VigenciaBase)

        If VigenciaFutura <= VigenciaBase Then
            txbVigenciaFuturaMov.TieneErrorControl = True
            PeldenixMensaje.Mostrar($"La vigencia futura ({VigenciaFutura}) debe ser mayor a la vigencia base ({VigenciaBase}).", "Vigencia futura inválida", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbVigenciaFuturaMov.Enfocar()
            Return
        End If
    End Sub
#End Region

#Region "05. Validaciones"

    ''' <summary>
    ''' Checks every field instead of stopping at the first failure, so all invalid controls are
    ''' marked at once. It returns False if any check failed, and focus always returns to the item
    ''' box.
    ''' </summary>
    Private Function ValidarMovimiento() As Boolean
        Dim value As Boolean = True

        Dim Valor As Decimal = 0
        ' Text that does not parse as a Decimal leaves Valor at 0, so it is rejected like a zero
        ' or negative amount.
        Decimal.TryParse(txbValorMovimientoMov.ValordelControl, Valor)
        If Valor <= 0 Then
            txbValorMovimientoMov.TieneErrorControl = True
            value = False
        End If

        If IsNothing(txbRubroPresupuestalMov.ItemSeleccionado) Then
            txbRubroPresupuestalMov.TieneErrorControl = True
            value = False
        End If

        If String.IsNullOrWhiteSpace(txbObservacionMov.ValordelControl) Then
            txbObservacionMov.TieneErrorControl = True
            value = False
        End If

        Dim VigenciaFutura As Integer = 0
        Dim VigenciaBase As Integer = 0
        Integer.TryParse(txbVigenciaFuturaMov.ValordelControl, VigenciaFutura)
        Integer.TryParse(txbVigenciaBase.ValordelControl, VigenciaBase)

        ' An empty future year and a future year that is not later than the base year both mark
        ' the same control.
        If String.IsNullOrWhiteSpace(txbVigenciaFuturaMov.ValordelControl) Then
            txbVigenciaFuturaMov.TieneErrorControl = True
            value = False
        ElseIf VigenciaFutura <= VigenciaBase Then
            txbVigenciaFuturaMov.TieneErrorControl = True
            value = False
        End If

        txbRubroPresupuestalMov.Enfocar()
        Return value
    End Function

    Private Sub AgregarMovimientoGrid()
        If Not ValidarMovimiento() Then Return

        ' The control values are assigned straight to the line's typed properties, so they go
        ' through Visual Basic's implicit conversions.
        MovimientoActual.ValorMovimiento = txbValorMovimientoMov.ValordelControl
        MovimientoActual.Observacion = txbObservacionMov.ValordelControl
        MovimientoActual.VigenciaFutura = txbVigenciaFuturaMov.ValordelControl
        MovimientoActual.VigenciaBase = txbVigenciaBase.ValordelControl

        Dim RubroSelect As RubroSaldoAsignacion = txbRubroPresupuestalMov.ItemSeleccionado
        MovimientoActual.CodigoRubroSnapshot = RubroSelect.CodCtaPto
        MovimientoActual.NombreRubroSnapshot = RubroSelect.NomCtaPto
        ' Guid.Parse throws FormatException when Id is not a valid GUID. Nothing in this method
        ' catches that exception.
        MovimientoActual.IdRubroPresupuestoActual = Guid.Parse(RubroSelect.Id)
        ' Every line in this document is recorded as a budget-account movement with debit nature.
        MovimientoActual.TipoMovimientoEnum = TipoMovimientoPresupuestal.CuentasPresupuestales
        MovimientoActual.NaturalezaEnum = TipoMovimientoSaldo.Debito

        ' The edit path replaces the list entry at the index found by EditarMovimiento. The other
        ' path appends a new entry.
        If EditandoMovimiento Then
            DocumentoActual.MovimientoPresupuestalFuturo(IndexMovimiento) = MovimientoActual
        Else
            DocumentoActual.MovimientoPresupuestalFuturo.Add(MovimientoActual)
        End If

        ' The copy is taken after the line has been stored, so a later refill through
        ' CargarCopiaMovimiento works on a separate object from the row now in the list.
        CopiaUltimoMovimientoActual = Helpers.ToCopy(MovimientoActual)

        ' Datos is reassigned and refreshed so the grid shows both appended and replaced rows, and
        ' the totals follow.
        GridDetallesReserva.Datos = DocumentoActual.MovimientoPresupuestalFuturo
        GridDetallesReserva.RefrescarDatos()

        LimpiarMovimiento()
    End Sub

#End Region

#Region "06. API"

    Private Async Function CargarRubroPresupuestal() As Task
        ' Task.Run moves the blocking API call off the UI thread. Await resumes on the UI thread,
        ' so ListaDatos can be set directly.
        Dim Resultado As (ApiResponse, List(Of RubroSaldoAsignacion)) = Await Task.Run(Function() ApiVigencia.GetRubrosConSaldoParaAsignar(False, Nothing))
        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            Me.txbRubroPresupuestalMov.ListaDatos = Resultado.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarAreasPresupuestales() As Task
        ' The area list is loaded with the fixed filter arguments shown here. Failures are
        ' reported in a message box and leave the previous list in place.
        Dim Resultado As (ApiResponse, List(Of Area)) = Await Task.Run(Function() ApiGeneral.GetAreas(EstadoAreaEnum.Todos, 0, False, True))
        If Resultado.Item1.Resultado = ApiEstado.Ok Then
            Me.txbArea.ListaDatos = Resultado.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarSaldosRubroPresupuestal() As Task
        Dim RubroSelect As RubroSaldoAsignacion = txbRubroPresupuestalMov.ItemSeleccionado
        If Not IsNothing(RubroSelect) Then
            Dim Resultado As (ApiResponse, SaldoRubroPresupuestal) = Await Task.Run(Function() ApiVigencia.GetSaldosRubroPresupuestoInicial(RubroSelect.CodCtaPto))
            ' Here any state other than Error counts as success, unlike the list loaders, which
            ' accept only Ok.
            If Resultado.Item1.Resultado <> ApiEstado.Error Then
                ' An item with an approved budget of zero or less is rejected with a message. In
                ' that case the displayed figures and SaldoRubro keep their previous values.
                If Resultado.Item2.PresupuestoAprobado <= 0 Then
                    PeldenixMensaje.Mostrar($"El Rubro Presupuestal '{RubroSelect.CodCtaPto}' no tiene Presupuesto Aprobado", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    txbRubroPresupuestalMov.Enfocar()
                    Return
                End If

                SaldoRubro = Resultado.Item2
                txbPresupuestoAprobado.ValordelControl = SaldoRubro.PresupuestoAprobado
                txbSaldoDisponible.ValordelControl = SaldoRubro.SaldoDisponibleParaReservar
            Else
                txbPresupuestoAprobado.ValordelControl = 0
                txbSaldoDisponible.ValordelControl = 0
                PeldenixMensaje.Mostrar(Resultado.Item1.DetalleTexto(), "Error Cargando Saldos del Rubro", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await GuardarDocumento()
    End Sub

    ''' <summary>
    ''' The header is filled in before the spinner appears. The spinner is removed both after the
    ''' call and in Catch, so an exception does not leave it showing. Only a successful save clears
    ''' the form, and focus returns to the area box on every path.
    ''' </summary>
    Private Async Function GuardarDocumento() As Task
        Try
            GetDocumento()
            PeldenixCargando.SetCargando(Me, "Guardando Reserva Presupuestal")
            Dim Resultado As ApiResponse = Await Task.Run(Function() ApiVigencia.SetReservaPresupuestal(DocumentoActual))
            PeldenixCargando.RemoveCargando(Me)
            If Resultado.Resultado = ApiEstado.Ok Then
                LimpiarFormulario()
                PeldenixNotificacion.Mostrar("Reserva Presupuestal guardada correctamente", "Reserva Presupuestal", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            Else
                PeldenixMensaje.Mostrar(Resultado.DetalleTexto(), "Error Guardando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error Guardando Documento", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        txbArea.Enfocar()
    End Function

#End Region

#Region "07. GUI Eventos de la interfaz"

    ''' <summary>
    ''' The first load sets up the grid, icons and dates. It then loads the item list and the area
    ''' list one after the other under a single spinner whose text changes between the two. Finally
    ''' it registers this control with Observable.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not CargoForm Then
            CrearColumnasGrilla()
            CargarImagenesFormulario()
            CargarFechas()

            PeldenixCargando.SetCargando(Me, "Cargando RubroPresupuestal")
            Await CargarRubroPresupuestal()

            PeldenixCargando.SetText("Cargargo Áreas Presupuestales", Me)
            Await CargarAreasPresupuestales()
            PeldenixCargando.RemoveCargando(Me)
            txbArea.Enfocar()
            Observable.Attach(Me)

            CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the list affected by the broadcast event. Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentasPresupuestales
                Await CargarRubroPresupuestal()
            Case TiposEventosObservables.ActualizarAreaTercero
                Await CargarAreasPresupuestales()
        End Select
    End Sub

#End Region

End Class
