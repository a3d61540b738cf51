' Drives a WPF screen for searching, receiving, annulling and printing inventory transfers between
' offices. On first load it builds the grid columns and fills the office and transfer-type lookups
' from the accounting and general APIs, then sets the default filters to the current working month
' and the logged-in office as destination. Consultar turns the filter controls into a search call
' and feeds the grid, and the receive and annul handlers call it again after a successful save.
' Each action rereads the selected transfer from the server by code before validating or changing
' it, so checks run against current data rather than the grid row. Observable notifications reload
' the office or transfer-type lists while the screen is open.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports VelraRo.Observable
Imports ElreNor
Imports ZalvaBex
Imports MelnoLia
Imports AlbeNor

Public Class frmTrasladoConsultar
    Implements IObserver

    ''' <summary>
    ''' First day of the month of the working date, used as the default start of the search range
    ''' and restored by Limpiar.
    ''' </summary>
    Private ReadOnly FechaDesde As New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Last day of that month: day 1 plus one month minus one day, so a working date on day 17 of a
    ''' 30-day month yields day 30, and leap years come out right.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = (New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)).AddMonths(1).AddDays(-1)

#Region "Properties"

    <PermisoSistema(2067)>
    Private RecibeTrasladoEspera As Boolean = True

    <PermisoSistema(3211)>
    Private PuedeImprimir As Boolean = True

    ''' <summary>
    ''' Set at the end of the first Loaded pass so that later Loaded events, which WPF raises each
    ''' time the control re-enters the visual tree, do not reload lookups or reset filters.
    ''' </summary>
    Private CargoForm As Boolean = False
    ''' <summary>
    ''' Kept after loading because the print handler looks offices up here by code, not only the
    ''' lookup controls.
    ''' </summary>
    Private ListaOficinas As New List(Of Oficina)
    ''' <summary>
    ''' Holds only types whose Clase is Traslados; its first entry is the Enter-key default for an
    ''' empty type box.
    ''' </summary>
    Private ListaTiposTraslados As New List(Of TrasladosTipo)
    ''' <summary>
    ''' Replaced wholesale by Consultar and emptied by Limpiar; it is the list the grid shows.
    ''' </summary>
    Private ListaTraslados As New List(Of TrasladosBusqueda)

#End Region

#Region "Form Method"

    Private Sub Transacciones()
        ' Only the print button is gated here; Limpiar and Consultar later switch it off and on
        ' again by result count.
        Me.btnImprimir.IsEnabled = PuedeImprimir
    End Sub

    Private Sub CargarImagenesBotones()
        Me.imgBtnCosultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        Me.imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        Me.imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.imgBtnRecibir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Recibir_32x32.png", UriKind.Relative))
        Me.imgBtnAnular.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each column binds by the Dato property name of TrasladosBusqueda, so renaming a property
    ''' there breaks its column. Runs on load before any data is assigned.
    ''' </summary>
    Private Sub CrearGrillaTraslados()
        Dim Lista As New ListaColumnaGrilla
        Lista.Add(New ColumnaGrilla With {.Dato = "CodTraslado", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Lista.Add(New ColumnaGrilla With {.Dato = "Tr_NomTipo", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        ' Detalle is the only auto-width column, so it absorbs the spare grid width.
        Lista.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Lista.Add(New ColumnaGrilla With {.Dato = "FechaTras", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Lista.Add(New ColumnaGrilla With {.Dato = "OfiOrigen", .Titulo = "Ofi Origen", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla With {.Dato = "TxtDocOrigen", .Titulo = "Doc Origen", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Lista.Add(New ColumnaGrilla With {.Dato = "OfiDestino", .Titulo = "Ofi Destino", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Lista.Add(New ColumnaGrilla With {.Dato = "TxtDocDestino", .Titulo = "Doc Destino", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Lista.Add(New ColumnaGrilla With {.Dato = "EstadoT", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Lista.Add(New ColumnaGrilla With {.Dato = "UsrRecibe", .Titulo = "Usuario Recibe", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Lista.Add(New ColumnaGrilla With {.Dato = "FecRecibe", .Titulo = "Fecha Recibe", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Lista.Add(New ColumnaGrilla With {.Dato = "UsrAnula", .Titulo = "Usuario Anula", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Lista.Add(New ColumnaGrilla With {.Dato = "FecAnula", .Titulo = "Fecha Anula", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Me.gridTraslados.Columnas = Lista
    End Sub

#End Region

#Region "Events Form"

    Private Sub txbTipoTraslado_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter on an empty type box fills in the first loaded type; a typed value is left
            ' alone, and nothing happens if no types loaded.
            If String.IsNullOrWhiteSpace(Me.txbTipoTraslado.ValordelControl) Then
                If ListaTiposTraslados.Count > 0 Then
                    Me.txbTipoTraslado.ValordelControl = ListaTiposTraslados.First.Tipo
                End If
            End If
        End If
    End Sub

    Private Sub txbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        ' Keeps the range ordered: if the start is after the end when leaving the end box, the end
        ' is pulled up to the start, giving a one-day range.
        If Me.txbFechaDesde.ValordelControl > Me.txbFechaHasta.ValordelControl Then
            Me.txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
    End Sub

    Private Sub cbxEstado_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter on the state combo moves focus to the search button so the user can run the
            ' query from the keyboard.
            Helpers.EnfocarControlAsync(Me.btnConsultar)
        End If
    End Sub

    Private Sub gridTraslados_EnfocaItem(sender As Object, e As EventArgs)
        Dim Actual As TrasladosBusqueda = Me.gridTraslados.ItemSeleccionado
        If Not IsNothing(Actual) Then
            ' State letters as the annul messages name them: "N" annulled, "A" updated, "R"
            ' received, "E" waiting. Any other value leaves both buttons as they were. Both click
            ' handlers recheck the server copy, so these flags only guide the user.
            Select Case Actual.Estado
                Case "N"
                    Me.btnRecibir.IsEnabled = False
                    Me.btnAnular.IsEnabled = False
                Case "A"
                    Me.btnRecibir.IsEnabled = True
                    Me.btnAnular.IsEnabled = True
                Case "R"
                    Me.btnRecibir.IsEnabled = False
                    Me.btnAnular.IsEnabled = True
                Case "E"
                    Me.btnRecibir.IsEnabled = True
                    Me.btnAnular.IsEnabled = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Restores the default month range and clears the filters and results. All action buttons are
    ''' disabled until a new search or row focus enables them.
    ''' </summary>
    Private Sub Limpiar()
        Me.txbTipoTraslado.ValordelControl = Nothing
        Me.txbOficinaOrigen.ValordelControl = Nothing
        Me.txbOficinaDestino.ValordelControl = Nothing
        Me.txbFechaDesde.ValordelControl = Me.FechaDesde
        Me.txbFechaHasta.ValordelControl = FechaHasta
        Me.gridTraslados.Datos = Nothing
        ListaTraslados = New List(Of TrasladosBusqueda)
        Me.btnRecibir.IsEnabled = False
        Me.btnImprimir.IsEnabled = False
        Me.btnAnular.IsEnabled = False
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        ' The print button opens its context menu anchored to itself instead of printing directly.
        Me.btnImprimir.ContextMenu.PlacementTarget = Me.btnImprimir
        Me.btnImprimir.ContextMenu.IsOpen = True
    End Sub

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        Me.gridTraslados.ExportarExcel("", Nothing)
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Metodos Utilidad"

    Private Async Function CargarOficinas() As Task(Of Boolean)
        ' The response status is not checked; Item2 is used as returned.
        Dim Resp = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, Nothing))
        ListaOficinas = Resp.Item2
        ' With an empty result the lookup controls keep whatever list they had before.
        If ListaOficinas.Count > 0 Then
            Me.txbOficinaOrigen.ListaDatos = ListaOficinas
            Me.txbOficinaDestino.ListaDatos = ListaOficinas
        End If
        Return True
    End Function

    Private Async Function CargarTrasladosTipo() As Task(Of Boolean)
        Dim Resp = Await Task.Run(Function() ApiContabilidad.GetTrasladoTipo(0, "V"))
        If Resp.Item1.Resultado = ApiEstado.OK Then
            ' Only the Traslados class is kept from the "V" query; on a non-OK status the previous
            ' list and lookup stay unchanged.
            ListaTiposTraslados = Resp.Item2.Where(Function(a) a.Clase = TrasladoClase.Traslados).ToList
            Me.txbTipoTraslado.ListaDatos = ListaTiposTraslados
        End If
        Return True
    End Function

#End Region

#Region "Metodos Async"

    Private Async Function Consultar() As Task(Of Boolean)

        ' Any box that fails to parse keeps these defaults, so an empty origin office is sent as 0
        ' and an unreadable date as Date.MinValue.
        Dim FechaIni As Date = Date.MinValue
        Dim FechaFin As Date = Date.MinValue
        Dim Tipo As Integer = 0
        Dim Origen As Integer = 0
        Dim Destino As Integer = 0
        Dim Estado As String = ""

        Date.TryParse(Me.txbFechaDesde.ValordelControl, FechaIni)
        Date.TryParse(Me.txbFechaHasta.ValordelControl, FechaFin)
        Integer.TryParse(Me.txbTipoTraslado.ValordelControl, Tipo)
        Integer.TryParse(Me.txbOficinaOrigen.ValordelControl, Origen)
        Integer.TryParse(Me.txbOficinaDestino.ValordelControl, Destino)
        Estado = Me.cbxEstado.ValordelControl
        PeldenixCargando.SetCargando(Me, "Consultando Traslados")
        ' The API call runs off the UI thread; the loading overlay blocks the form meanwhile and
        ' is removed before the result is inspected.
        Dim Res = Await Task.Run(Function() ApiContabilidad.GetTrasladosBusqueda(Tipo, Origen, Destino, FechaIni, FechaFin, Estado, True))
        PeldenixCargando.RemoveCargando(Me)
        If Res.Item1.Resultado = ApiEstado.OK Then
            Me.ListaTraslados = Res.Item2
            ' An empty result clears the grid and disables printing, since there is no row to
            ' print.
            If Me.ListaTraslados.Count > 0 Then
                Me.gridTraslados.Datos = Me.ListaTraslados
                Me.btnImprimir.IsEnabled = True
            Else
                Me.gridTraslados.Datos = Nothing
                Me.btnImprimir.IsEnabled = False
            End If
        Else
            ' On failure the grid and ListaTraslados keep the previous search results.
            PeldenixMensaje.Mostrar(Res.Item1.DetalleTexto, "Error al consultar traslados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Always returns True; callers only await it for ordering.
        Return True
    End Function

#End Region

#Region "Async Events"

    Private Async Sub btnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub

    Private Async Sub btnRecibir_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ItemSelect As TrasladosBusqueda = Me.gridTraslados.ItemSeleccionado
            If Not IsNothing(ItemSelect) Then
                If PeldenixMensaje.Mostrar("Esta Seguro de Recibir el traslado seleccionado", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Consultando Traslado Actual")
                    ' The server copy is read fresh so state, date and office checks use current
                    ' data rather than the grid row.
                    Dim Res = Await Task.Run(Function() ApiContabilidad.GetTrasladoPorCodigo(ItemSelect.CodTraslado, 0, 0))
                    PeldenixCargando.RemoveCargando(Me)
                    If Not IsNothing(Res.Item2) Then
                        Dim Tras As Traslados = Res.Item2
                        ' EsInventario is set on the copy before either save path sends it.
                        Tras.EsInventario = True
                        ' Only the destination office can receive: the grid row's destination must
                        ' equal the office the user logged into.
                        If ItemSelect.OfiDestino <> Parametros.OficinaIngreso.Codigo Then
                            PeldenixMensaje.Mostrar("No puede recibir el Traslado. Este debe ser recibido estando en la Oficina: " & ItemSelect.OfiDestino, "Error")
                            Return
                        End If
                        ' The comparison is inclusive, so a transfer dated on the lock day itself
                        ' is also refused.
                        If Tras.FechaTraslado <= Parametros.EmpresaIngreso.FechaBloqueoContabilidad Then
                            PeldenixMensaje.Mostrar("No se puede recibir el traslado, porque la contabilidad en esa fecha esta bloqueada", "Error")
                            Return
                        End If
                        ' Only "E" and "A" have a receive path; any other state closes the
                        ' confirmation and does nothing.
                        Select Case Tras.Estado
                            Case "E"
                                If Not RecibeTrasladoEspera Then
                                    PeldenixMensaje.Mostrar("Transaccion no autorizada (2067) no puede recibir traslados en espera ", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                                    ' Exit Try leaves the handler without calling the receive API.
                                    Exit Try
                                End If
                                PeldenixCargando.SetCargando(Me, "Recibiendo Traslado")
                                ' Waiting transfers go through the dedicated RecibeTraslado call,
                                ' which on success refreshes the grid before confirming to the
                                ' user.
                                Dim resGuardar = Await Task.Run(Function() ApiContabilidad.RecibeTraslado(Tras))
                                PeldenixCargando.RemoveCargando(Me)
                                If resGuardar.Item1.Resultado = ApiEstado.OK Then
                                    Await Consultar()
                                    PeldenixMensaje.Mostrar("El traslado fue Recibido y Actualizado", "OK")
                                Else
                                    PeldenixMensaje.Mostrar(resGuardar.Item1.DetalleTexto, "Error")
                                End If
                            Case "A"
                                ' Updated transfers are received by marking the copy as "R",
                                ' stamping the current user and local time, and saving the whole
                                ' record with GuardarTraslado. Success only refreshes the grid,
                                ' with no message.
                                Tras.Estado = "R"
                                Tras.UsuarioRecibe = Parametros.UsuarioIngreso.Login
                                Tras.FechaRecibe = DateTime.Now
                                PeldenixCargando.SetCargando(Me, "Recibiendo Traslado")
                                Dim resGuardar = Await Task.Run(Function() ApiContabilidad.GuardarTraslado(Tras))
                                PeldenixCargando.RemoveCargando(Me)
                                If resGuardar.Item1.Resultado = ApiEstado.OK Then
                                    Await Consultar()
                                Else
                                    PeldenixMensaje.Mostrar(resGuardar.Item1.DetalleTexto, "Error")
                                End If
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            ' Removes the overlay in case the exception was thrown while it was shown, so the form
            ' is not left blocked.
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
    End Sub

    Private Async Sub btnImprimirTraslado_Click(sender As Object, e As RoutedEventArgs)
        Dim OfiIni As Oficina = Me.txbOficinaOrigen.ItemSeleccionado
        Dim OfiFin As Oficina = Me.txbOficinaDestino.ItemSeleccionado
        Dim ItemSelect As TrasladosBusqueda = Me.gridTraslados.ItemSeleccionado
        If Not IsNothing(ItemSelect) Then
            Dim Lista As New List(Of TrasladosBusqueda) From {ItemSelect}
            PeldenixCargando.SetCargando(Me, "Cargando...")
            ' GetImprimeTraslado is used here to check that the transfer has printable data.
            Dim ResConsulta = Await Task.Run(Function() ApiContabilidad.GetImprimeTraslado(ItemSelect.CodTraslado, True))
            PeldenixCargando.RemoveCargando(Me)
            If IsNothing(OfiIni) Then
                If Me.ListaOficinas.Count > 0 AndAlso Not IsNothing(ResConsulta.Item2) AndAlso ResConsulta.Item2.Count > 0 Then
                    OfiIni = Me.ListaOficinas.FirstOrDefault(Function(a) a.Codigo = ResConsulta.Item2(0).OfiOrigen)
                End If
            End If
            If IsNothing(OfiFin) Then
                If Me.ListaOficinas.Count > 0 AndAlso Not IsNothing(ResConsulta.Item2) AndAlso ResConsulta.Item2.Count > 0 Then
                    OfiFin = Me.ListaOficinas.FirstOrDefault(Function(a) a.Codigo = ResConsulta.Item2(0).OfiDestino)
                End If
            End If
            ' A null result ends the handler silently; the overlay was already removed.
            If IsNothing(ResConsulta.Item2) Then
                Exit Sub
            End If
            If ResConsulta.Item2.Count > 0 Then
                PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
                ' The full transfer is needed because the report is built from the movements of
                ' its destination document, not from the grid row.
                Dim Res = Await Task.Run(Function() ApiContabilidad.GetTrasladoPorCodigo(ItemSelect.CodTraslado, 0, 0))
                If IsNothing(Res.Item2) Then
                    ' The overlay must be removed on this early exit, since it was set just above.
                    PeldenixCargando.RemoveCargando(Me)
                    Exit Sub
                End If
                Dim TrasMov = Await Task.Run(Function() ApiFacturacion.GetMovimientosTrasladoInventario(Res.Item2.DocumentoDestino))
                ' The report object is built on the UI thread here, unlike the document print
                ' handler, which builds it in a background task.
                Dim Rep As XtraReport = ReportControllerFacturacion.GetRptTrasladoInventario(TrasMov.Item2, Parametros.GetReportSesion)
                PeldenixCargando.RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(Rep, Nothing, True)
            End If
        End If
    End Sub

    Private Async Sub btnImprimirDocumento_Click(sender As Object, e As RoutedEventArgs)
        Dim ItemSelect As TrasladosBusqueda = Me.gridTraslados.ItemSeleccionado
        If Not IsNothing(ItemSelect) Then
            ' Prints the movements of the origin document named in the grid row, without rereading
            ' the transfer.
            Dim Res = Await Task.Run(Function() ApiFacturacion.GetMovimientosTrasladoInventario(ItemSelect.DocOrigen))
            ' A failed query or an empty movement list ends silently, with no message.
            If Res.Item1.Resultado = ApiEstado.OK Then
                If Res.Item2.Count > 0 Then
                    PeldenixCargando.SetCargando(Me, "Preparando Impresion...")
                    Dim Rep = Await Task.Run(Function() ReportControllerFacturacion.GetRptTrasladoInventario(Res.Item2, Parametros.GetReportSesion))
                    PeldenixCargando.RemoveCargando(Me)
                    PeldenixRptVisualizar.PrevisualizarReporte(Rep, Nothing, True)
                End If
            End If
        End If
    End Sub

    Private Async Sub btnAnular_Click(sender As Object, e As RoutedEventArgs)
        Dim ItemSelect As TrasladosBusqueda = Me.gridTraslados.ItemSeleccionado
        If IsNothing(ItemSelect) Then
            Exit Sub
        End If
        ' Reread from the server so the office and state checks use current values.
        Dim Resp = Await Task.Run(Function() ApiContabilidad.GetTrasladoPorCodigo(ItemSelect.CodTraslado, 0, 0))
        If Resp.Item1.Resultado = ApiEstado.OK Then
            Dim Actual As Traslados = Resp.Item2
            If Not IsNothing(Actual) Then
                ' A code of 0 or less is treated as no transfer found and ends silently.
                If Actual.CodigoTraslado > 0 Then
                    ' Only the origin office may annul; this is checked before the state so a
                    ' wrong-office user sees that message first.
                    If Actual.OficinaOrigen <> Parametros.OficinaIngreso.Codigo Then
                        PeldenixMensaje.Mostrar("El traslado solo puede ser anulado en la oficina que fue generado: " & Actual.OficinaOrigen, "Error")
                        Exit Sub
                    End If
                    ' States "R", "A" and "N" each block annulment with their own message; only
                    ' "E" or an unlisted state reaches the confirmation.
                    If Actual.Estado = "R" Then
                        PeldenixMensaje.Mostrar("El traslado ya fue recibido, no se puede anular", "Error")
                        Exit Sub
                    End If
                    If Actual.Estado = "A" Then
                        PeldenixMensaje.Mostrar("El traslado ya fue actualizado, no se puede anular", "Error")
                        Exit Sub
                    End If
                    If Actual.Estado = "N" Then
                        PeldenixMensaje.Mostrar("El traslado ya fue anulado, no se puede anular", "Error")
                        Exit Sub
                    End If
                    If PeldenixMensaje.Mostrar("Esta Seguro de Anular el traslado seleccionado", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                        PeldenixCargando.SetCargando(Me, "Anulando Traslado Actual")
                        ' Annulment goes through the billing API, which returns a single status
                        ' object rather than a tuple.
                        Dim ResGuardar = Await Task.Run(Function() ApiFacturacion.AnularTrasladoInventario(Actual))
                        PeldenixCargando.RemoveCargando(Me)
                        If ResGuardar.Resultado = ApiEstado.OK Then
                            PeldenixMensaje.Mostrar("Traslado Anulado Correctamente", "Datos Guardados")
                            ' The grid is refreshed after the success message so the annulled row
                            ' shows its new state.
                            Await Consultar()
                        Else
                            PeldenixMensaje.Mostrar(ResGuardar.DetalleTexto, "Error")
                        End If
                    End If
                End If
            End If
        Else
            PeldenixMensaje.Mostrar(Resp.Item1.DetalleTexto, "Error")
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.CargoForm Then
            Me.CargarImagenesBotones()
            Me.CrearGrillaTraslados()
            ' Offices then transfer types load one after the other under one overlay, whose text
            ' is swapped between steps.
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await Me.CargarOficinas()
            PeldenixCargando.SetText("Cargando Tipos de Traslado...", Me)
            Await Me.CargarTrasladosTipo()
            PeldenixCargando.RemoveCargando(Me)
            ' The form subscribes for updates only after both lookups have loaded.
            Observable.Attach(Me)
            Me.cbxEstado.ValordelControl = "TODOS"
            Me.txbFechaDesde.ValordelControl = Me.FechaDesde
            Me.txbFechaHasta.ValordelControl = Me.FechaHasta
            ' The destination filter defaults to the current office, so the first search lists
            ' transfers arriving here.
            Me.txbOficinaDestino.ValordelControl = Parametros.OficinaIngreso.Codigo
            Me.txbFechaDesde.Enfocar()
            ' Applied after the defaults are set, so the print permission is in effect once the
            ' form is ready.
            Me.Transacciones()
            Me.CargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so the notifier does not wait for the reload; each event reloads only the list it
    ''' concerns, and other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.FrmTrasladosEspera
                Await CargarTrasladosTipo()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
        End Select
    End Sub

#End Region

End Class
