' Lets the user pick a budget rubro, list its reservations with their assignments, and release
' either a reservation or a single assignment through ApiVigencia. On load it builds the columns
' of the three grids, sets the default year and state filters, and fills the rubro picker.
' Consultar copies the filters into the shared Request and fills the reservations grid. Focusing a
' reservation shows its assignments in the middle grid and the first assignment's details in the
' bottom grid, and focusing an assignment replaces those details. Each release asks for a Yes/No
' confirmation, calls the service on a background task and, on an OK result, runs Consultar again
' so the grids show the new balances.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports VelraRo
Imports ObsaFen
Imports AlbeNor
Public Class frmLiberacionAsignacionesReservas
    Inherits UserControl
    ''' <summary>
    ''' Set only after the rubro list loads without an exception. WPF can raise Loaded again each
    ''' time the control re-enters the visual tree, and this flag stops the column setup, the
    ''' defaults and the rubro load from repeating.
    ''' </summary>
    Dim CargoForm As Boolean = False
#Region "Propiedades"
    ''' <summary>
    ''' Filter object kept across queries. GetRequest changes it in place and BtnLimpiar replaces it
    ''' with a new instance, so values from an earlier query stay until the form is cleared.
    ''' </summary>
    Dim Request As New ConsultarReservasAsignacionesRequest
#End Region

#Region "Metodos"
    ''' <summary>
    ''' Pack URIs resolve images embedded in the AlbeNor assembly, so these paths must follow any
    ''' move or rename of those resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        btnAnular.Icono = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cancelar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a property of the ReservaParaLiberacionItem rows shown in this grid, such as
    ''' NumeroDocumento or ValorReservado. Renaming a property on that type means changing the
    ''' matching string here.
    ''' </summary>
    Private Sub CrearColumnasGrillaReserva()
        Dim ListadoColumnas As New AlbeNor.ListaColumnaGrilla

        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "CodigoRubroSnapshot", .Titulo = "Rubro", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "NumeroDocumento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ValorReservado", .Titulo = "Reservado", .AutoAncho = True, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ValorAsignado", .Titulo = "Asignado Disponible", .AutoAncho = True, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ValorLiberadoAsignacion", .Titulo = "Liberado Asignación", .AutoAncho = True, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "SaldoDisponible", .Titulo = "Saldo Disponible", .AutoAncho = True, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "AsignacionesActivas", .Titulo = "Asignaciones Activas", .Ancho = 150, .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "VigenciaBase", .Titulo = "Vigencia Base", .AnchoMinimo = 100, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "VigenciasFuturas", .Titulo = "Vigencia Futura", .AnchoMinimo = 100, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .Ancho = 150, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        ' The click goes to AnularReservaPresupuestal, which reads the grid's ItemSeleccionado
        ' rather than the clicked row, so it acts on whichever reservation the grid reports as
        ' selected.
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.TipoDato = AlbeNor.TipoDatoGrilla.Boton, .Titulo = "Anular", .BtnVisibleSi = "Anular", .Alineacion = Windows.HorizontalAlignment.Center, .IconoBoton = MaterialDesignThemes.Wpf.PackIconKind.BlockHelper, .ClickEvento = AddressOf AnularReservaPresupuestal})

        GridDetallesReserva.Columnas = ListadoColumnas
    End Sub

    Private Sub CrearGrillaAsignaciones()
        Dim ListadoColumnas As New AlbeNor.ListaColumnaGrilla

        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "NumeroDocumento", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "TipoOrigen", .Ancho = 150, .Titulo = "Origen", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "NumeroOrigen", .Ancho = 150, .Titulo = "Contrato / referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ValorTotalAsignado", .Titulo = "Total Asignado", .AutoAncho = True, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Estado", .AutoAncho = True, .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})
        ' The lambda ignores the event arguments. AnularAsignacionPresupuestal also works from the
        ' assignments grid's selected item.
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.TipoDato = AlbeNor.TipoDatoGrilla.Boton, .Titulo = "Anular", .BtnVisibleSi = "Anular", .Alineacion = Windows.HorizontalAlignment.Center, .IconoBoton = MaterialDesignThemes.Wpf.PackIconKind.BlockHelper, .ClickEvento = Sub() AnularAsignacionPresupuestal()})

        GridAsignacionesReserva.Columnas = ListadoColumnas
    End Sub

    ''' <summary>
    ''' These columns show the Detalles list of one assignment, which the two focus handlers supply.
    ''' </summary>
    Private Sub CrearGrillaDetalles()
        Dim ListadoColumnas As New AlbeNor.ListaColumnaGrilla

        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "VigenciaFutura", .Titulo = "Vigencia Futura", .AnchoMinimo = 100, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Center})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ValorAsignado", .AutoAncho = True, .Titulo = "Valor Asignado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "ValorLiberadoAsignacion", .AutoAncho = True, .Titulo = "Liberado", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "SaldoAsignacion", .AutoAncho = True, .Titulo = "Saldo Asignación", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Right})
        ListadoColumnas.Add(New AlbeNor.ColumnaGrilla With {.Dato = "Estado", .AutoAncho = True, .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left})

        GridAsignacionesDetalle.Columnas = ListadoColumnas
    End Sub

    ''' <summary>
    ''' Each grid gets Datos = Nothing followed by RefrescarDatos, the same pair used wherever the
    ''' grids change, so the view redraws with no rows.
    ''' </summary>
    Private Sub limpiarGrillas()
        GridDetallesReserva.Datos = Nothing
        GridDetallesReserva.RefrescarDatos()

        GridAsignacionesReserva.Datos = Nothing
        GridAsignacionesReserva.RefrescarDatos()

        GridAsignacionesDetalle.Datos = Nothing
        GridAsignacionesDetalle.RefrescarDatos()
    End Sub

    ''' <summary>
    ''' The default base year is the year of the working date held in Parametros, not the machine
    ''' clock. BtnLimpiar restores the same value.
    ''' </summary>
    Private Sub CargarFechas()
        txbVigenciaBase.ValordelControl = Parametros.FechaTrabajo.Year
    End Sub

    Private Sub GetRequest()
        ' The cast assumes the picker's items are RubroSaldoAsignacion. An item of any other type
        ' makes CType throw, while an empty selection gives Nothing.
        Dim Rubros = CType(txbARubroCodigo.ItemSeleccionado, RubroSaldoAsignacion)

        ' With no rubro selected, the rubro id is cleared so the query asks for one.
        ' The base year and state are only refreshed together with the rubro.
        If Rubros IsNot Nothing Then
            Request.IdIdRubroPresupuestoActual = Rubros.Id
            Request.VigenciaBase = txbVigenciaBase.ValordelControl
            Request.Estado = cbxEstado.ValordelControl
        Else
            ' VigenciaBase and Estado keep their earlier values here, but Consultar stops before
            ' it sends a request that has no rubro id.
            Request.IdIdRubroPresupuestoActual = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Focusing a reservation fills the middle grid with its assignments and defaults the bottom
    ''' grid to the first assignment's details. For example, a reservation with two assignments
    ''' shows both in the middle grid and the Detalles of index 0 below, until another assignment is
    ''' focused.
    ''' </summary>
    Private Sub GrillaReservas_EnfocaItem(sender As Object, e As EventArgs)
        Dim ReservasLista = CType(GridDetallesReserva.ItemSeleccionado, ReservaParaLiberacionItem)

        If Not IsNothing(ReservasLista) Then
            GridAsignacionesReserva.Datos = ReservasLista.Asignaciones
            GridAsignacionesReserva.RefrescarDatos()

            ' The check covers both a Nothing list and an empty one, so the (0) index is reached
            ' only when at least one assignment exists.
            If ReservasLista.Asignaciones IsNot Nothing AndAlso ReservasLista.Asignaciones.Count > 0 Then
                GridAsignacionesDetalle.Datos = ReservasLista.Asignaciones(0).Detalles
                GridAsignacionesDetalle.RefrescarDatos()
            Else
                GridAsignacionesDetalle.Datos = Nothing
                GridAsignacionesDetalle.RefrescarDatos()
            End If
        Else
            GridAsignacionesReserva.Datos = Nothing
            GridAsignacionesReserva.RefrescarDatos()
            GridAsignacionesDetalle.Datos = Nothing
            GridAsignacionesDetalle.RefrescarDatos()
        End If

        ' The button state depends on the reservation selection, so it is recomputed on every
        ' focus change, including one that clears the selection.
        ComportamientoBotones()
    End Sub

    Private Sub BtnAnular_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Restores the same filter defaults that Loaded sets (working-date year and "Activo"), empties
    ''' all grids and replaces Request, so no earlier rubro id carries into the next query.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        txbARubroCodigo.ValordelControl = Nothing
        txbVigenciaBase.ValordelControl = Parametros.FechaTrabajo.Year
        cbxEstado.ValordelControl = "Activo"

        GridDetallesReserva.Datos = Nothing
        GridDetallesReserva.RefrescarDatos()

        GridAsignacionesReserva.Datos = Nothing
        GridAsignacionesReserva.RefrescarDatos()

        GridAsignacionesDetalle.Datos = Nothing
        GridAsignacionesDetalle.RefrescarDatos()

        ' The selection must be cleared before ComportamientoBotones runs, so that it disables
        ' Anular and Limpiar.
        GridDetallesReserva.ItemSeleccionado = Nothing
        Request = New ConsultarReservasAsignacionesRequest

        ComportamientoBotones()
        txbARubroCodigo.Enfocar()
    End Sub

    ''' <summary>
    ''' Anular and Limpiar are enabled only while a reservation is selected in the top grid. Loaded
    ''' calls this before any data exists, so both start disabled.
    ''' </summary>
    Private Sub ComportamientoBotones()
        If GridDetallesReserva.ItemSeleccionado Is Nothing Then
            btnAnular.IsEnabled = False
            btnLimpiar.IsEnabled = False
        Else
            btnAnular.IsEnabled = True
            btnLimpiar.IsEnabled = True
        End If
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the host window through PeldenixVentana, passing this control as the content to
        ' close.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Focusing another assignment swaps the bottom grid to its Detalles, and losing the selection
    ''' empties that grid.
    ''' </summary>
    Private Sub GridAsignacionesReserva_EnfocaItem(sender As Object, e As EventArgs)
        Dim asignacion = CType(GridAsignacionesReserva.ItemSeleccionado, AsignacionParaLiberacionItem)

        If Not IsNothing(asignacion) Then
            GridAsignacionesDetalle.Datos = asignacion.Detalles
            GridAsignacionesDetalle.RefrescarDatos()
        Else
            GridAsignacionesDetalle.Datos = Nothing
            GridAsignacionesDetalle.RefrescarDatos()
        End If
    End Sub
#End Region
#Region "Debajo de Proceso"
    ''' <summary>
    ''' Releases the assignment selected in the middle grid, keyed by its
    ''' IdDocumentoPresupuestoFuturo. An Async Sub returns no Task for a caller to observe, so
    ''' service errors are caught and shown inside the method.
    ''' </summary>
    Private Async Sub AnularAsignacionPresupuestal()
        Dim asignacion = CType(GridAsignacionesReserva.ItemSeleccionado, AsignacionParaLiberacionItem)

        If asignacion IsNot Nothing Then
            Dim liberacion As New LiberacionObservacion With {.IdDocumentoOriginal = asignacion.IdDocumentoPresupuestoFuturo}

            If liberacion IsNot Nothing Then
                ' The "C" format uses the current thread culture, so the currency symbol and
                ' separators follow the machine's regional settings.
                Dim mensajeConfirmacion As String =
                    "Se liberará la asignación presupuestal futura No. " & asignacion.NumeroDocumento & "." & vbCrLf & vbCrLf &
                    "Origen: " & asignacion.TipoOrigen & " " & asignacion.NumeroOrigen & vbCrLf &
                    "Descripción: " & asignacion.Descripcion & vbCrLf &
                    "Valor asignado: " & asignacion.ValorTotalAsignado.ToString("C") & vbCrLf & vbCrLf &
                    "Esta acción devolverá el saldo al presupuesto disponible y generará el documento de liberación correspondiente." & vbCrLf & vbCrLf &
                    "¿Desea continuar?"

                Dim decision = PeldenixMensaje.Mostrar(mensajeConfirmacion, "Confirmar liberación", MessageBoxButton.YesNo, MessageBoxImage.Question)

                If decision = MessageBoxResult.Yes Then
                    Try
                    ' Task.Run keeps the blocking service call off the UI thread. The Await then
                    ' resumes on the UI thread, so the notification and grid updates after it can
                    ' touch controls.
                    Dim Respuesta = Await Task.Run(Function() ApiVigencia.LiberarAsignacion(liberacion))

                    ' Only ApiEstado.OK counts as success. Any other result shows the response's
                    ' DetalleTexto and leaves the grids unchanged.
                    If Respuesta.Resultado = ApiEstado.OK Then
                        PeldenixNotificacion.Mostrar("Asignacion Liberada correctamente.", "Liberacion de Reservas y Asignaciones", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
                        ' Consultar reads the filters from the controls again, so the refreshed
                        ' list matches what the controls hold now, not necessarily the query that
                        ' produced the released row.
                        Await Consultar()
                    Else
                        PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Error")
                    End If
                    Catch ex As Exception
                        PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End Try
                End If
            End If
        End If
    End Sub
#End Region

#Region "Debajo de Codigo Generado o GASTADO -> Ya toca Mejorar"

#Region "Metodos Primarios"
#Region "Proceso"
    ''' <summary>
    ''' Follows the same confirm, call and refresh flow as the assignment release. The key is
    ''' IdDocumentoReservaPresupuestal as a string, a loading overlay covers the service call, and
    ''' the grids are emptied before the new query.
    ''' </summary>
    Private Async Sub AnularReservaPresupuestal(sender As Object, e As RoutedEventArgs)
        Dim reserva = CType(GridDetallesReserva.ItemSeleccionado, ReservaParaLiberacionItem)

        If IsNothing(reserva) Then Exit Sub

        Dim liberacion As New LiberacionObservacion With {.IdDocumentoOriginal = reserva.IdDocumentoReservaPresupuestal.ToString}
        If IsNothing(liberacion) Then Exit Sub

        Dim mensajeConfirmacion As String =
            "Se liberará la reserva presupuestal futura No. " & reserva.NumeroDocumento & "." & vbCrLf & vbCrLf &
            "Rubro: " & reserva.CodigoRubroSnapshot & " - " & reserva.NombreRubroSnapshot & vbCrLf &
            "Vigencia(s) futura(s): " & reserva.VigenciasFuturas & vbCrLf &
            "Valor reservado: " & reserva.ValorReservado.ToString("C") & vbCrLf & vbCrLf &
            "Esta acción devolverá el saldo a las asignaciones presupuestales futuras correspondientes y generará el documento de liberación correspondiente." & vbCrLf & vbCrLf &
            "¿Desea continuar?"

        Dim decision = PeldenixMensaje.Mostrar(mensajeConfirmacion, "Confirmar liberación", MessageBoxButton.YesNo, MessageBoxImage.Question)

        If decision <> MessageBoxResult.Yes Then Exit Sub

        Try
        PeldenixCargando.SetCargando(Me, "Anulando Reserva Presupuestal")
        Dim Respuesta = Await Task.Run(Function() ApiVigencia.SetLiberarReservaPresupuestalFutura(liberacion))
        ' The overlay is removed right after the call returns, before any result message, so the
        ' message box is not shown under it.
        PeldenixCargando.RemoveCargando(Me)

        If Respuesta.Resultado = ApiEstado.OK Then
            PeldenixNotificacion.Mostrar("Reserva Liberada correctamente.", "Liberacion de Reservas y Asignaciones", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            ' Emptying the grids first means that if Consultar stops early or fails, the released
            ' reservation and its old assignments no longer remain on screen.
            limpiarGrillas()
            Await Consultar()
        Else
            PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Error")
        End If
        Catch ex As Exception
            ' An exception from the awaited task skips the RemoveCargando after the call, so the
            ' overlay is removed here instead. Consultar and the Loaded handler use the same
            ' pairing.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Async Sub is needed only for the event signature. All error handling lives in Consultar.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub
    ''' <summary>
    ''' Sends Request to GetConsultarReservasParaLiberacion, which returns a pair: Item1 carries the
    ''' status and Item2 the rows. For example, zero rows empties all three grids, while three rows
    ''' fill only the top grid and leave the lower grids to the focus handlers.
    ''' </summary>
    Private Async Function Consultar() As Task
        GetRequest()

        ' Without a rubro the method shows a message, focuses the picker and returns before any
        ' service call or overlay.
        If Request.IdIdRubroPresupuestoActual Is Nothing Then
            PeldenixMensaje.Mostrar("Por favor Selecciona algun Rubro Presupuestal", "Parametros Requeridos", MessageBoxButton.OK, MessageBoxImage.Error)
            txbARubroCodigo.Enfocar()
            Exit Function
        End If
        Try

            PeldenixCargando.SetCargando(Me, "Cargando datos")
            Dim OCons = Await Task.Run(Function() ApiVigencia.GetConsultarReservasParaLiberacion(Request))
            PeldenixCargando.RemoveCargando(Me)

            If OCons.Item1.Resultado = ApiEstado.OK Then
                ' Exiting here also skips the picker refocus at the end of the method.
                If OCons.Item2.Count <= 0 Then
                    limpiarGrillas()
                    Exit Function
                Else
                    ' Only the reservations grid is replaced here. The assignments and details
                    ' grids are refilled by the focus handlers.
                    GridDetallesReserva.Datos = OCons.Item2
                    GridDetallesReserva.RefrescarDatos()
                    If OCons.Item2.Count <= 0 Then
                        GridAsignacionesReserva.Datos = Nothing
                        GridAsignacionesReserva.RefrescarDatos()
                    End If
                End If
            Else
                ' A non-OK status shows the service detail and keeps whatever rows the grids
                ' already had.
                PeldenixMensaje.Mostrar(OCons.Item1.DetalleTexto, "Error consultando reservas", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' Runs after a successful fill or a caught exception, so the user can pick the next rubro
        ' at once.
        txbARubroCodigo.Enfocar()
    End Function
#End Region

#Region "Inicio"
    ''' <summary>
    ''' Order matters: buttons are disabled first, the columns exist before any data is bound, and
    ''' the defaults are set before the awaited rubro load gives control back to the UI.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If CargoForm Then Exit Sub

        ComportamientoBotones()
        CargarImagenesFormulario()
        CrearColumnasGrillaReserva()
        CrearGrillaAsignaciones()
        CrearGrillaDetalles()
        CargarFechas()
        cbxEstado.ValordelControl = "Activo"

        Try
            PeldenixCargando.SetCargando(Me, "Cargando RubroPresupuestal")
            Await CargarRubroPresupuestal()
            PeldenixCargando.RemoveCargando(Me)
            txbARubroCodigo.Enfocar()
            ' This line is reached only when no exception occurred. A failed load leaves the flag
            ' False, so the next Loaded repeats the whole setup, including column creation.
            CargoForm = True
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' On a non-OK status the picker's list is left as it was and an error is shown. No exception
    ''' is raised, so Loaded still marks the form as loaded.
    ''' </summary>
    Private Async Function CargarRubroPresupuestal() As Task
        Dim ORubro = Await Task.Run(Function() ApiVigencia.GetRubrosConSaldoParaAsignar(True, Nothing))
        If ORubro.Item1.Resultado = ApiEstado.OK Then
            txbARubroCodigo.ListaDatos = ORubro.Item2
        Else
            PeldenixMensaje.Mostrar(ORubro.Item1.DetalleTexto, "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

#End Region
End Class
