' A WPF user control that builds a budget-assignment document out of future-term reservations and
' saves it through ObsaFen.ApiVigencia. On first load it sets up the grid, fetches budget items
' with balance and areas in the background, and subscribes to VelraRo.Observable so those lists
' reload on notification. Querying a selected budget item opens a popup of available reservations,
' and each one returned becomes a debit reservation movement appended to DocumentoActual and shown
' in the grid. Saving copies the header fields into DocumentoActual and sends it, and success
' resets the form to a new empty document.
Imports System.Windows.Media.Animation
Imports VelraRo
Imports BelneLio
Imports ObsaFen
Imports AlbeNor

Public Class frmAsginacionPresupuestal
    Implements IObserver
    ''' <summary>
    ''' Guards UserControl_Loaded, since WPF raises Loaded again whenever the control re-enters the
    ''' visual tree; without it columns would be rebuilt, lists re-fetched and Attach called again.
    ''' </summary>
    Dim CargoForm As Boolean = False

    ''' <summary>
    ''' Accumulates movements across every reservation query until LimpiarFormulario replaces it;
    ''' GetDocumento fills its header just before saving.
    ''' </summary>
    Dim DocumentoActual As New ObsaFen.DocumentoPresupuestoFuturo
    Dim MovimientoActual As New ObsaFen.MovimientoPresupuestalFuturo

    ''' <summary>
    ''' Each Dato must match a property name of MovimientoPresupuestalFuturo, because the grid is
    ''' bound to the document's movement list; only the name column auto-sizes.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim Lista As New ListaColumnaGrilla
        Lista.Add(New ColumnaGrilla With {
                                          .Dato = "CodigoRubroSnapshot",
                                          .Titulo = "Rubro Presupuestal",
                                          .TipoDato = TipoDatoGrilla.Texto,
                                          .AlineacionHeader = HorizontalAlignment.Center,
                                          .Alineacion = HorizontalAlignment.Left
                                          })
        Lista.Add(New ColumnaGrilla With {
                                          .Dato = "NombreRubroSnapshot",
                                          .Titulo = "Nombre Rubro Presupuestal",
                                          .AutoAncho = True,
                                          .TipoDato = TipoDatoGrilla.Texto,
                                          .AlineacionHeader = HorizontalAlignment.Center
                                          })
        Lista.Add(New ColumnaGrilla With {
                                          .Dato = "VigenciaBase",
                                          .Titulo = "Vigencia Base",
                                          .TipoDato = TipoDatoGrilla.Texto,
                                          .Alineacion = HorizontalAlignment.Center,
                                          .AlineacionHeader = HorizontalAlignment.Center
                                          })
        Lista.Add(New ColumnaGrilla With {
                                          .Dato = "VigenciaFutura",
                                          .Titulo = "Vigencia Futura",
                                          .TipoDato = TipoDatoGrilla.Texto,
                                          .Alineacion = HorizontalAlignment.Center,
                                          .AlineacionHeader = HorizontalAlignment.Center
                                          })
        Lista.Add(New ColumnaGrilla With {
                                          .Dato = "ValorMovimiento",
                                          .Titulo = "Valor Reserva",
                                          .TipoDato = TipoDatoGrilla.Moneda,
                                          .Alineacion = HorizontalAlignment.Right,
                                          .AlineacionHeader = HorizontalAlignment.Center
                                          })
        GridDetallesAsignacion.Columnas = Lista
        ' Runs after Columnas is assigned because the summary is placed in the ValorMovimiento
        ' column.
        AgregarTotalesGrid()
    End Sub
    Private Sub AgregarTotalesGrid()

        Dim SummaryItems As New List(Of DevExpress.Xpf.Grid.GridSummaryItem)

        ' Sums ValorMovimiento across all rows as currency with two decimals in the current
        ' culture, so rows of 500 and 300 show a footer total of 800.00.
        Dim ItemTotalReserva As New DevExpress.Xpf.Grid.GridSummaryItem
        ItemTotalReserva.FieldName = "ValorMovimiento"
        ItemTotalReserva.SummaryType = DevExpress.Data.SummaryItemType.Sum
        ItemTotalReserva.DisplayFormat = "{0:c2}"
        ItemTotalReserva.ShowInColumn = "ValorMovimiento"
        SummaryItems.Add(ItemTotalReserva)
        GridDetallesAsignacion.AgregarSumasTotalesAgrid(SummaryItems)

    End Sub
    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs resolve to image resources compiled into the AlbeNor assembly.
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub txbRubroPresupuestalMov_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
    End Sub
    Private Sub CargarFechas()
        txbVigenciaBase.ValordelControl = Parametros.FechaTrabajo.Year
        txbFechadocumento.ValordelControl = Parametros.FechaTrabajo
    End Sub
    ''' <summary>
    ''' The optional flag lets LimpiarFormulario clear these fields without moving focus, because it
    ''' focuses the area field instead.
    ''' </summary>
    Private Sub LimpiarMovimiento(Optional enfocaControl As Boolean = True)

        MovimientoActual = New ObsaFen.MovimientoPresupuestalFuturo
        txbRubroPresupuestalMov.ValordelControl = Nothing
        txbVigenciaConsulta.ValordelControl = Nothing
        If enfocaControl Then
            txbRubroPresupuestalMov.Enfocar()
        End If
    End Sub
    ''' <summary>
    ''' Replacing DocumentoActual discards every accumulated movement, and Datos is set to Nothing
    ''' so the grid stops showing the old list.
    ''' </summary>
    Private Sub LimpiarFormulario()
        CargarFechas()
        LimpiarMovimiento(False)

        DocumentoActual = New ObsaFen.DocumentoPresupuestoFuturo
        txbArea.ValordelControl = Nothing
        GridDetallesAsignacion.Datos = Nothing
        txbComentario.ValordelControl = Nothing
        txbNumeroOrigen.ValordelControl = Nothing
        txbTipoOrigen.ValordelControl = Nothing
        txbArea.Enfocar()
    End Sub
    ''' <summary>
    ''' The popup returns the reservations the user chose, and Nothing or an empty list adds no
    ''' rows. Each chosen reservation becomes one debit movement whose value is its ValorAsignar and
    ''' whose future term it copies; two picks of 500 and 300 add two rows totalling 800. Querying
    ''' the same item again appends more rows, with no check for duplicates.
    ''' </summary>
    Private Sub AsignarvaloresRubro(rubro As RubroSaldoAsignacion, listaReservas As List(Of SaldoPresupuestalFuturo))

        Dim Reservas As List(Of SaldoPresupuestalFuturo) = PeldenixVentana.Mostrar(New frmPopUpAsignarReserva With {.ListaReservasDisponibles = listaReservas}, $"Reservas disponibles Rubro {rubro.CodCtaPto}-{rubro.NomCtaPto}", Me, 0, 0, False, False, 0, SizeToContent.Manual, 70D, 0D, 0D)
        ' Count is used as a Boolean, so any nonzero count passes.
        If Not IsNothing(Reservas) AndAlso Reservas.Count Then
            Dim Lista As New List(Of MovimientoPresupuestalFuturo)
            For Each itm In Reservas
                Dim nuev As New MovimientoPresupuestalFuturo With {
                    .VigenciaBase = Parametros.FechaTrabajo.Year,
                    .FechaMovimiento = Now,
                    .CodigoRubroSnapshot = rubro.CodCtaPto,
                    .IdRubroPresupuestoActual = Guid.Parse(rubro.Id),
                    .NombreRubroSnapshot = rubro.NomCtaPto,
                    .ValorMovimiento = itm.ValorAsignar,
                    .Observacion = "",
                    .VigenciaFutura = itm.VigenciaFutura,
                    .TipoMovimientoEnum = VelraRo.TipoMovimientoPresupuestal.Reserva,
                    .NaturalezaEnum = VelraRo.TipoMovimientoSaldo.Debito}

                Lista.Add(nuev)
            Next
            DocumentoActual.MovimientoPresupuestalFuturo.AddRange(Lista)
            ' The grid gets the same list instance again, so RefrescarDatos is called to redraw
            ' the appended rows.
            GridDetallesAsignacion.Datos = DocumentoActual.MovimientoPresupuestalFuturo
            GridDetallesAsignacion.RefrescarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Sets the document type to Asignacion_Presupuestal and its state to Aprobado on every save,
    ''' then copies the header fields from the controls.
    ''' </summary>
    Private Sub GetDocumento()
        DocumentoActual.TipoDocumentoEnum = VelraRo.TipoDocumentoPresupuestoFuturo.Asignacion_Presupuestal
        DocumentoActual.VigenciaBase = txbVigenciaBase.ValordelControl
        DocumentoActual.FechaDocumento = txbFechadocumento.ValordelControl
        DocumentoActual.Observacion = txbComentario.ValordelControl
        DocumentoActual.EstadoDocumentoEnum = EstadoDocumento.Aprobado


        DocumentoActual.NumeroOrigen = txbNumeroOrigen.ValordelControl
        ' When the text is not an integer TryParse outputs 0, which is written back to
        ' TipoOrigenEnum through the ByRef property argument.
        Int32.TryParse(txbTipoOrigen.ValordelControl, DocumentoActual.TipoOrigenEnum)

    End Sub

    ''' <summary>
    ''' GuardarDocumento catches its own exceptions, so this Async Sub handler only awaits it.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await GuardarDocumento()
    End Sub

    ''' <summary>
    ''' Loading the future-term years when focus leaves the field makes them follow the item just
    ''' chosen.
    ''' </summary>
    Private Async Sub txbRubroPresupuestalMov_SaleControl(sender As Object, e As EventArgs)
        Await CargarVigenciasFuturas()
    End Sub

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await ConsultarReservas()
    End Sub

    Private Async Function CargarRubroPresupuestal() As Task
        ' Task.Run keeps the blocking API call off the UI thread, and Await resumes on the UI
        ' context, so the control's list can be assigned directly.
        Dim resp As (ApiResponse, List(Of RubroSaldoAsignacion)) = Await Task.Run(Function() ObsaFen.ApiVigencia.GetRubrosConSaldoParaAsignar(True, Nothing))

        If resp.Item1.Resultado = ApiEstado.OK Then

            txbRubroPresupuestalMov.ListaDatos = resp.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
    Private Async Function CargarAreasPresupuestales() As Task

        Dim resp As (ApiResponse, List(Of Area)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetAreas(EstadoAreaEnum.Todos, 0, False, True))

        If resp.Item1.Resultado = ApiEstado.OK Then

            txbArea.ListaDatos = resp.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
    Private Async Function ConsultarReservas() As Task

        ' The query works from the item chosen in the selector and stops with a message when none
        ' is chosen.
        Dim RubroEncontrado As RubroSaldoAsignacion = txbRubroPresupuestalMov.ItemSeleccionado
        If IsNothing(RubroEncontrado) Then
            AlbeNor.PeldenixMensaje.Mostrar("Debe seleccionar el Rubro Presupuestal", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Function
        End If

        ' The loading overlay is removed before the result is checked, so it is gone for both the
        ' success path and the error message.
        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Reservas disponibles")
        Dim resp As (ApiResponse, List(Of SaldoPresupuestalFuturo)) = Await Task.Run(Function() ObsaFen.ApiVigencia.GetReservasDisponiblesAsignar(RubroEncontrado.Id))
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        If resp.Item1.Resultado = ApiEstado.OK Then
            AsignarvaloresRubro(RubroEncontrado, resp.Item2)

        Else
            AlbeNor.PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error Consultado información", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
    ''' <summary>
    ''' Returns without a message when no item is selected, because it runs on every exit from the
    ''' field.
    ''' </summary>
    Private Async Function CargarVigenciasFuturas() As Task

        Dim RubroEncontrado As RubroSaldoAsignacion = txbRubroPresupuestalMov.ItemSeleccionado

        If IsNothing(RubroEncontrado) Then
            Exit Function
        End If

        ' Unlike the reservation query, which passes Id as text, this call parses the Id to a Guid
        ' first.
        Dim resp As (ApiResponse, List(Of ObsaFen.AñoVigenciaFutura)) = Await Task.Run(Function() ObsaFen.ApiVigencia.GetAñosVigenciasFuturasRubro(Guid.Parse(RubroEncontrado.Id)))

        If resp.Item1.Resultado = ApiEstado.OK Then

            txbVigenciaConsulta.ItemsSource = resp.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    ''' <summary>
    ''' On an API error the document and its movements stay in place, so the user can correct the
    ''' data and save again. RemoveCargando also runs in the Catch block because an exception can
    ''' occur before the overlay is removed. Focus returns to the area field in every outcome.
    ''' </summary>
    Private Async Function GuardarDocumento() As Task
        Try
            GetDocumento()

            AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando Reserva Presupuestal")

            Dim resp As ApiResponse = Await Task.Run(Function() ObsaFen.ApiVigencia.SetAsignacionPresupuestalFutura(DocumentoActual))
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If resp.Resultado = ApiEstado.OK Then
                ' Clearing runs only after a confirmed OK, so a failed save never discards the
                ' rows.
                LimpiarFormulario()
                AlbeNor.PeldenixNotificacion.Mostrar("Reserva Presupuestal guardada correctamente", "Reserva Presupuestal", 3, Nothing, Brushes.Green, AlbeNor.TipoNotificacion.NoAplica, Nothing, False)

            Else
                AlbeNor.PeldenixMensaje.Mostrar(resp.DetalleTexto, "Error Guardando Documento", MessageBoxButton.OK, MessageBoxImage.Error)

            End If

        Catch ex As Exception
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            AlbeNor.PeldenixMensaje.Mostrar(ex.Message, "Error Guardando Documento", MessageBoxButton.OK, MessageBoxImage.Error)

        End Try
        txbArea.Enfocar()

    End Function

    ''' <summary>
    ''' The budget items and then the areas load one after the other under one overlay whose text
    ''' changes between the two loads.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not CargoForm Then
            CrearColumnasGrilla()
            CargarImagenesFormulario()
            CargarFechas()
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando RubroPresupuestal")
            Await CargarRubroPresupuestal()
            AlbeNor.PeldenixCargando.SetText("Cargargo Áreas Presupuestales", Me)
            Await CargarAreasPresupuestales()
            AlbeNor.PeldenixCargando.RemoveCargando(Me)

            txbArea.Enfocar()
            ' Preselects the first origin type, so GetDocumento reads a value even when the user
            ' never touches that field.
            txbTipoOrigen.SelectedIndex = 0
            ' Subscribing after both lists have loaded means a notification cannot trigger a
            ' reload while the first load is still running.
            VelraRo.Observable.Attach(Me)
            CargoForm = True
        End If

    End Sub

    ''' <summary>
    ''' Reloads only the list tied to the event type and ignores every other type of event.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        If tipoEvento = TiposEventosObservables.ActualizarCuentasPresupuestales Then
            Await CargarRubroPresupuestal()
        ElseIf tipoEvento = TiposEventosObservables.ActualizarAreaTercero Then
            Await CargarAreasPresupuestales()
        End If
    End Sub
End Class
