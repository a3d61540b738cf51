' A user control for finding the asignaciones of a rubro and releasing one of their compromisos.
' Loading fills the rubro lookup once and builds both grids. Consultar checks the parameter
' controls, copies them into the shared Request and fills the asignaciones grid. Focusing an
' asignación shows its compromisos, and each row's button builds RequestLiberacion from the
' focused asignación and the selected compromiso, asks for confirmation, calls the service and
' then re-runs the query. The fields hold the requests and selections that these handlers pass
' between each other.
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Xpf.Core
Imports VelraRo
Imports GarroRa
Imports ObsaFen
Imports AlbeNor

Public Class frmLiberacionCompromiso
    Inherits System.Windows.Controls.UserControl
    ''' <summary>
    ''' WPF can raise Loaded more than once for the same control, for example when it is re-added to
    ''' the visual tree, so this flag makes the one-time setup in UserControl_Loaded run only once.
    ''' </summary>
    Private CargoForm As Boolean = False
    ''' <summary>
    ''' A single query object reused by every search. GetRequest overwrites its fields each time,
    ''' and BtnLimpiar_Click replaces it with a new instance.
    ''' </summary>
    Private Request As New ConsultarCompromisosAsignacionesRequest
    ''' <summary>
    ''' Reused for every release. GetRequestLiberacion rewrites all of its fields and replaces its
    ''' detail list before each call.
    ''' </summary>
    Private RequestLiberacion As New LiberacionCompromisoRequest
    ''' <summary>
    ''' Replaced by whatever the asignaciones grid has focused, which can be Nothing.
    ''' GetRequestLiberacion takes the release document number from it.
    ''' </summary>
    Private AsignacionSeleccionada As New AsignacionConCompromisosResponse
    ''' <summary>
    ''' Replaced from the compromisos grid's selection when the row button is clicked. Its ids and
    ''' amount feed the release request and the confirmation text.
    ''' </summary>
    Private CompromisoSeleccionado As New CompromisoAsignacion
    Private RubroSeleccionado As RubroAsignacionDisponible

    ''' <summary>
    ''' Each Dato must match a property name of the items that Consultar puts into
    ''' GridAsignaciones.Datos, or that column stays empty.
    ''' </summary>
    Private Sub CrearGrillaAsignaciones()
        Dim Columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "DocumentoAsignacion", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NombreRubroSnapshot", .AutoAncho = True, .Titulo = "Rubro", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "VigenciaFutura", .AutoAncho = True, .Titulo = "Vigencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "SaldoInicialAsignado", .AutoAncho = True, .Titulo = "Saldo Inicial Asignado", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "ComprometidoActivo", .AutoAncho = True, .Titulo = "Comprometido activo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "SaldoDisponible", .AutoAncho = True, .Titulo = "Saldo disponible", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "CantidadCompromisos", .AutoAncho = True, .Titulo = "Cant. compromisos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Estado", .AutoAncho = True, .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left}
        }
        GridAsignaciones.Columnas = Columnas
    End Sub
    ''' <summary>
    ''' The last column is a per-row button. Its click handler takes no row argument and instead
    ''' reads GridCompromisos.ItemSeleccionado.
    ''' </summary>
    Private Sub CrearGrillaCompronisos()
        Dim Columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Compromiso", .Titulo = "Compromiso", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Contrato", .AutoAncho = True, .Titulo = "Contrato", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Tercero", .AutoAncho = True, .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "DocumentoTercero", .AutoAncho = True, .Titulo = "Documento tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Vigencia", .AutoAncho = True, .Titulo = "Vigencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "ValorComprometido", .AutoAncho = True, .Titulo = "Valor comprometido", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Liberado", .AutoAncho = True, .Titulo = "Liberado", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "SaldoCompromiso", .AutoAncho = True, .Titulo = "Saldo compromiso", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Estado", .AutoAncho = True, .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.TipoDato = TipoDatoGrilla.Boton, .Titulo = "Anular", .BtnVisibleSi = "Anular", .Alineacion = HorizontalAlignment.Center, .IconoBoton = MaterialDesignThemes.Wpf.PackIconKind.Trashcan, .ClickEvento = AddressOf AnularCompromisoPresupuestal}
        }
        GridCompromisos.Columnas = Columnas
    End Sub
    ''' <summary>
    ''' Restores the default filters, clears the rubro lookup, both grids and the selection, and
    ''' starts a fresh Request so that no earlier rubro id carries over into the next query.
    ''' </summary>
    Private Sub BtnLimpiar_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        AsignarValores()
        txbARubroCodigo.ValordelControl = Nothing
        GridAsignaciones.Datos = Nothing
        GridAsignaciones.RefrescarDatos()
        GridCompromisos.Datos = Nothing
        GridCompromisos.RefrescarDatos()
        GridAsignaciones.ItemSeleccionado = Nothing
        Request = New ConsultarCompromisosAsignacionesRequest
        txbARubroCodigo.Enfocar()
    End Sub
    Private Sub btnSalir_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Default filters. The vigencia is the year after the working date, so a working date in year
    ''' N preselects N + 1.
    ''' </summary>
    Private Sub AsignarValores()
        txbTipoOrigen.ValordelControl = "Otros"
        cbxEstado.SelectedIndex = 0
        cbxVigenciaFutura.ValordelControl = Parametros.FechaTrabajo.Year + 1
    End Sub
    ''' <summary>
    ''' Requires the lookup to hold a selected RubroAsignacionDisponible whose Id is GUID text,
    ''' because Guid.Parse throws on any other text.
    ''' </summary>
    Private Sub GetRequest()
        RubroSeleccionado = txbARubroCodigo.ItemSeleccionado
        Request.IdRubroPresupuestoActual = Guid.Parse(RubroSeleccionado.Id)
        Request.VigenciaFutura = cbxVigenciaFutura.ValordelControl
        Request.TipoOrigen = txbTipoOrigen.ValordelControl
        ' The estado value chooses one filter: "1" asks only for asignaciones with compromisos,
        ' "2" only for those without saldo disponible, and any other value leaves both False.
        Request.SoloConCompromisos = If(cbxEstado.ValordelControl = "1", True, False)
        Request.SoloSinSaldoDisponible = If(cbxEstado.ValordelControl = "2", True, False)
    End Sub
    ''' <summary>
    ''' Builds the release from the two current selections. It sends exactly one detail line, whose
    ''' amount is the compromiso's ValorComprometido.
    ''' </summary>
    Private Sub GetRequestLiberacion()
        ' A new list on each call keeps detail lines from an earlier release from being sent
        ' again, since RequestLiberacion is a reused field.
        RequestLiberacion.MovimientoPresupuestalFuturo = New List(Of MovimientoPresupuestal)
        RequestLiberacion.NumeroDocumento = AsignacionSeleccionada.DocumentoAsignacion
        RequestLiberacion.IdCompromisoPresupuestalFuturo = CompromisoSeleccionado.IdCompromisoPresupuestalFuturo.ToString
        RequestLiberacion.TipoDocumento = "LIBERACION_COMPROMISO"
        RequestLiberacion.Observacion = "Liberación de compromiso presupuestal futuro"
        RequestLiberacion.VigenciaBase = CompromisoSeleccionado.VigenciaBase

        Dim Detalle As New MovimientoPresupuestal With {
            .IdCompromisoPresupuestalFuturoDetalle = CompromisoSeleccionado.IdCompromisoPresupuestalFuturoDetalle.ToString,
            .ValorMovimiento = CompromisoSeleccionado.ValorComprometido,
            .Observacion = "Liberacion de compromiso"
        }

        RequestLiberacion.MovimientoPresupuestalFuturo.Add(Detalle)
    End Sub
    ''' <summary>
    ''' Keeps the compromisos grid in step with the focused asignación. When focus is lost
    ''' (Nothing), the grid is cleared rather than left showing the previous rows.
    ''' </summary>
    Private Sub GridAsignaciones_EnfocaItem(sender As Object, e As EventArgs)
        AsignacionSeleccionada = GridAsignaciones.ItemSeleccionado
        If Not IsNothing(AsignacionSeleccionada) Then
            GridCompromisos.Datos = AsignacionSeleccionada.Compromisos
            GridCompromisos.RefrescarDatos()
        Else
            GridCompromisos.Datos = Nothing
            GridCompromisos.RefrescarDatos()
        End If
    End Sub
    Private Sub CargarImagenesFormulario()
        'Botones de acciones generales
        ImgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", System.UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", System.UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Walks the visual tree under grid depth-first and flags every required PeldenixTexto or
    ''' PeldenixBusq whose value is empty or whitespace. It does not stop at the first problem, so
    ''' all empty required fields are marked in one pass. Flags are only set here, never cleared. It
    ''' returns True only when nothing anywhere below was flagged.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim Inconsistencias As Boolean = False
        For index As Integer = 0 To (VisualTreeHelper.GetChildrenCount(grid) - 1)
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, index)
            If TypeOf child Is AlbeNor.PeldenixTexto Then
                Dim Control As AlbeNor.PeldenixTexto = child
                If Control.EsObligatorio AndAlso String.IsNullOrWhiteSpace(Control.ValordelControl) Then
                    Control.TieneErrorControl = True
                    Inconsistencias = True
                End If
            ElseIf TypeOf child Is AlbeNor.PeldenixBusq Then
                Dim Control As AlbeNor.PeldenixBusq = child
                If Control.EsObligatorio AndAlso String.IsNullOrWhiteSpace(Control.ValordelControl) Then
                    Control.TieneErrorControl = True
                    Inconsistencias = True
                End If
            ElseIf TypeOf child Is AlbeNor.PeldenixTexto AndAlso CType(child, AlbeNor.PeldenixTexto).ModoComboBox Then
                Dim Control As AlbeNor.PeldenixTexto = child
                If Control.EsObligatorio AndAlso String.IsNullOrWhiteSpace(Control.ValordelControl) Then
                    Control.TieneErrorControl = True
                    Inconsistencias = True
                End If
            End If
            ' Recursion reaches controls nested inside panels. A False result from any subtree
            ' makes the whole result False.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If ValidarControles(child) = False Then
                    Inconsistencias = True
                End If
            End If
        Next
        Return Not Inconsistencias
    End Function
    ''' <summary>
    ''' Runs the query after validation. The service call runs on a worker thread, and after Await
    ''' the code continues on the UI thread, where it updates the grids.
    ''' </summary>
    Private Async Function Consultar() As Task
        If ValidarControles(gridParams) = False Then
            PeldenixMensaje.Mostrar("Complete los campos obligatorios.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
        Else
            GetRequest()
            Try
                ' The loading overlay is removed on both paths, right after the call returns and
                ' in the Catch, so an exception does not leave the control blocked.
                PeldenixCargando.SetCargando(Me, "Cargando datos")

                Dim resultado = Await Task.Run(Function() ApiVigencia.GetAsignacionesConCompromisos(Request))
                PeldenixCargando.RemoveCargando(Me)
                ' The service returns a pair: Item1 carries the status and error text, and Item2
                ' carries the list of asignaciones.
                If resultado.Item1.Resultado = ApiEstado.OK Then
                    GridAsignaciones.Datos = resultado.Item2
                    GridAsignaciones.RefrescarDatos()
                    ' An empty result is turned into Nothing so the grid looks the same as after a
                    ' clear.
                    If resultado.Item2.Count <= 0 Then
                        GridAsignaciones.Datos = Nothing
                        GridAsignaciones.RefrescarDatos()
                    End If
                Else
                    PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando asignaciones", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Catch ex As Exception
                PeldenixCargando.RemoveCargando(Me)
                PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
            ' Focus goes back to the rubro lookup after success, service error or exception alike.
            txbARubroCodigo.Enfocar()
        End If
    End Function

    ''' <summary>
    ''' The release request is built before the confirmation, so the message and the request
    ''' describe the same compromiso. If the user answers anything but Yes, the built request is
    ''' simply not sent.
    ''' </summary>
    Private Async Sub AnularCompromisoPresupuestal()
        CompromisoSeleccionado = GridCompromisos.ItemSeleccionado

        If IsNothing(CompromisoSeleccionado) Then Return
        GetRequestLiberacion()

        Dim MensajeConfirm As String =
        "Se liberará el compromiso " & CompromisoSeleccionado.Compromiso &
        " del contrato " & CompromisoSeleccionado.Contrato &
        ", correspondiente al tercero " & CompromisoSeleccionado.Tercero &
        vbCrLf & "Valor comprometido activo: " & CompromisoSeleccionado.ValorComprometido &
        vbCrLf & "Esta acción devolverá el saldo a la asignación presupuestal futura " &
        "y generará el documento de liberación correspondiente."

        Dim resultadoMsgConfirmac As MessageBoxResult = AlbeNor.PeldenixMensaje.Mostrar(MensajeConfirm, "Confirmar liberación", MessageBoxButton.YesNo, MessageBoxImage.Question)

        If resultadoMsgConfirmac <> MessageBoxResult.Yes Then Return
        If IsNothing(RequestLiberacion) Then Return
        PeldenixCargando.SetCargando(Me, "Anulando Compromiso")
        Dim resultado = Await Task.Run(Function() ApiVigencia.SetLiberarCompromiso(RequestLiberacion))
        PeldenixCargando.RemoveCargando(Me)

        ' After a successful release the query runs again with the same Request, so the
        ' asignaciones grid shows the updated saldos.
        If resultado.Resultado = ApiEstado.OK Then
            AlbeNor.PeldenixNotificacion.Mostrar("Compromiso anulado correctamente", "Vigencias futuras", 3, Nothing, Brushes.Green)
            Await Consultar()
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resultado.DetalleTexto, "Error anulando compromiso", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
    ''' <summary>
    ''' Grid columns are defined before any data arrives, and the rubro list loads behind an
    ''' overlay. CargoForm is set only after the whole setup has finished.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Return
        CargarImagenesFormulario()
        AsignarValores()
        CrearGrillaAsignaciones()
        CrearGrillaCompronisos()
        PeldenixCargando.SetCargando(Me, "Cargando rubros...")
        Await CargarRubroPresupuestal()
        PeldenixCargando.RemoveCargando(Me)
        txbARubroCodigo.Enfocar()
        CargoForm = True
    End Sub
    ''' <summary>
    ''' When exactly one rubro comes back, its CodCtaPto is written into the lookup so the user does
    ''' not have to pick it. With zero rubros or with two or more, the lookup only receives the
    ''' list.
    ''' </summary>
    Private Async Function CargarRubroPresupuestal() As Task
        Dim resultado = Await Task.Run(Function() ApiPresupuesto.GetRubrosConAsignacionesDisponibles())
        If resultado.Item1.Resultado = ApiEstado.OK Then
            If resultado.Item2.Count = 1 Then
                Dim RubroAuto As RubroAsignacionDisponible = resultado.Item2.First
                txbARubroCodigo.ValordelControl = RubroAuto.CodCtaPto
            End If
            txbARubroCodigo.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando rubros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
    ''' <summary>
    ''' Both grids are cleared before querying, so rows from the previous search are not left on
    ''' screen if validation fails or the service returns an error.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        GridAsignaciones.Datos = Nothing
        GridAsignaciones.RefrescarDatos()
        GridCompromisos.Datos = Nothing
        GridCompromisos.RefrescarDatos()
        Await Consultar()
    End Sub

End Class
