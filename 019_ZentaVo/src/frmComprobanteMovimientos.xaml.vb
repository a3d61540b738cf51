' Lets the user search accounting vouchers by office, date range, number range and voucher type,
' then inspect and print their entry lines. On load the form builds both grids, sets the dates to
' the working month, fills the office and voucher-type lookups from the API, and registers itself
' as an observer so those lookups reload when notified. Consulting fills the voucher grid with
' headers only. Focusing a row fetches that voucher's lines into the second grid, keeps them in
' ListaMovimientosComprobantes and totals debits and credits. Printing either reuses those stored
' lines for the selected voucher or queries again for every matching voucher with its lines.
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports BelneLio
Imports VelraRo
Imports ElreNor
Imports AlbeNor
Imports MelnoLia

Public Class frmComprobanteMovimientos
    Implements IObserver

    ''' <summary>
    ''' Office preselected in the office lookup once the office list has loaded, read once when the
    ''' form is constructed.
    ''' </summary>
    Private ReadOnly CodOficina As Object = Parametros.OficinaIngreso.Codigo
    ''' <summary>
    ''' First day of the month of the working date; for example, the 15th of a 30-day month gives
    ''' the 1st of that month.
    ''' </summary>
    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Last day of the working month, found by moving to the 1st of the next month and stepping
    ''' back one day, so the 15th of a 30-day month gives the 30th and a February gives the 28th or
    ''' 29th.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)

    ''' <summary>
    ''' Headers returned by the last consult; the grid binds to this list.
    ''' </summary>
    Private ListaComprobantes As List(Of ElreNor.Documento) = New List(Of ElreNor.Documento)
    ''' <summary>
    ''' Entry lines of the voucher last focused in the grid. CalcularSaldos totals this list, and
    ''' printing the selected voucher attaches it to that voucher.
    ''' </summary>
    Private ListaMovimientosComprobantes As List(Of ElreNor.Movimiento) = New List(Of ElreNor.Movimiento)

    ''' <summary>
    ''' Carries an attribute with a permission number; UserControl_Loaded reads the value to decide
    ''' whether the office lookup stays editable or becomes read-only.
    ''' </summary>
    <PermisoSistema(2280)>
    Private ModificarOficina As Boolean = True

    ''' <summary>
    ''' Set at the end of the first Loaded pass so that later Loaded events do not rebuild the
    ''' grids, reload the lookups or attach the observer a second time.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnInforme.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaComprobantes()
        ' Each Dato names the Documento property bound to the column, and TipoDato picks the
        ' formatting, so Valor is shown as currency.
        Dim lColumnas As ListaColumnaGrilla = New ListaColumnaGrilla From
        {
                        New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Id", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "NumeroDocumento", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
                        New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
                        New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Items", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Realizó", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "ManejoTexto", .Titulo = "Manejo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "TextoAnulado", .Titulo = "Anulado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
                }

        grillaComprobantes.Columnas = lColumnas
    End Sub
    Private Sub CrearGrillaMovimientos()
        ' Columns bind to Movimiento properties; Debitos and Creditos are currency columns that
        ' are right-aligned to line up with the totals.
        Dim lColumnas As ListaColumnaGrilla = New ListaColumnaGrilla From
        {
                        New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
                        New ColumnaGrilla With {.Dato = "NumeroFactura", .Titulo = "Doc Cruce", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
                        New ColumnaGrilla With {.Dato = "Debitos", .Titulo = "Debitos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right},
                        New ColumnaGrilla With {.Dato = "Creditos", .Titulo = "Creditos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right}
        }

        grillaMovimientos.Columnas = lColumnas
    End Sub

    Private Sub PeldenixTexto_SaleControl(sender As Object, e As EventArgs)
        ' Leaving the text control moves focus to the consult button, so the user can run the
        ' query next.
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub CalcularSaldos()
        ' Sums over the stored entry lines, not over the grid, so both totals match the voucher
        ' fetched last. An empty list gives 0.
        Dim sumaDebitos = ListaMovimientosComprobantes.Sum(Function(d) d.Debitos)
        Dim SumaCreditos = ListaMovimientosComprobantes.Sum(Function(d) d.Creditos)
        ' The custom format adds a currency sign, group separators and two decimals, so 1234.5
        ' shows as "$1,234.50" with the current culture's separators.
        lbSumaDebitos.Text = sumaDebitos.ToString("$#,##0.00")
        lbSumaCreditos.Text = SumaCreditos.ToString("$#,##0.00")
    End Sub

    ''' <summary>
    ''' Returns the filters and results to their starting state. The office and number fields are
    ''' left as they are, and the two dates go back to the working month.
    ''' </summary>
    Private Sub Limpiar()
        txbTipo.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        grillaComprobantes.Datos = Nothing
        grillaMovimientos.Datos = Nothing
        lbSumaCreditos.Text = ""
        lbSumaDebitos.Text = ""
        ' Printing and export stay disabled until a consult has filled the voucher grid.
        btnInforme.IsEnabled = False
        btnExportar.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        ' Exports only the voucher header grid, not the entry lines.
        grillaComprobantes.ExportarExcel("", Nothing)
    End Sub
    Private Sub BtnInforme_Click(sender As Object, e As RoutedEventArgs)
        ' Shows the button's context menu anchored to the button, where the user picks what to
        ' print.
        btnInforme.ContextMenu.IsOpen = True
        btnInforme.ContextMenu.PlacementTarget = btnInforme
    End Sub

    Private Async Function CargarOficinas() As Task(Of Boolean)
        ' The API returns a pair: Item1 holds the status and error detail, and Item2 holds the
        ' data. The call runs on a worker thread so the UI stays responsive.
        Dim oficinasReponse = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, Nothing))

        If oficinasReponse.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = oficinasReponse.Item2
        Else
            PeldenixMensaje.Mostrar(oficinasReponse.Item1.DetalleTexto, "Error cargando Oficinas", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End If

        ' Returns True even after an error; callers only await completion, and on failure the
        ' lookup keeps its previous list.
        Return True
    End Function

    Public Async Function CargarComprobantes() As Task(Of Boolean)
        ' Fills the voucher-type lookup the same way as CargarOficinas, reporting failures in a
        ' message box and returning True.
        Dim comprobanteResponse = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 0, False, False))

        If comprobanteResponse.Item1.Resultado = ApiEstado.OK Then
            txbTipo.ListaDatos = comprobanteResponse.Item2
        Else
            PeldenixMensaje.Mostrar(comprobanteResponse.Item1.DetalleTexto, "Error consultando comprobantes", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        ' The button stays disabled while the query runs, so repeated clicks cannot start
        ' overlapping queries.
        btnConsultar.IsEnabled = False
        PeldenixCargando.SetCargando(Me, "Consultando...")
        ' Headers only (False); each voucher's lines are fetched separately when its row is
        ' focused.
        ListaComprobantes = Await GetListaComprobantes(False)
        PeldenixCargando.RemoveCargando(Me)

        grillaComprobantes.Datos = ListaComprobantes

        ' When the query finds nothing, the lines and totals of a previously focused voucher are
        ' cleared so they no longer appear next to an empty header grid.
        If ListaComprobantes.Count = 0 And Not IsNothing(grillaMovimientos.Datos) Then
            grillaMovimientos.Datos = Nothing
            lbSumaCreditos.Text = ""
            lbSumaDebitos.Text = ""
        End If

        ' Print and export are enabled after every consult, even one that returned no rows.
        btnInforme.IsEnabled = True
        btnExportar.IsEnabled = True
        btnConsultar.IsEnabled = True
        btnConsultar.Focus()
    End Sub
    ''' <summary>
    ''' Reads every filter from the controls at call time, so consulting and printing all vouchers
    ''' use whatever the form currently shows. On an API error it shows the detail and returns an
    ''' empty list, never Nothing.
    ''' </summary>
    Private Async Function GetListaComprobantes(Optional incluirMovimientos As Boolean = False) As Task(Of List(Of ElreNor.Documento))
        Dim documentos = New List(Of ElreNor.Documento)

        Dim tipo As String = ""
        Dim idComprobante As Integer = 0

        ' A type filter applies only when the type box has text; then the selected Comprobante
        ' supplies both the type code and its id. Otherwise the empty type and id 0 are sent.
        If Not String.IsNullOrWhiteSpace(txbTipo.ValordelControl) Then
            Dim selComp As ElreNor.Comprobante = txbTipo.ItemSeleccionado
            tipo = selComp.TipoComprobante
            idComprobante = selComp.IdComprobante
        End If

        Dim oficina As String = txbOficina.ValordelControl
        Dim fechaDesde As Date = txbFechaDesde.ValordelControl
        Dim fechaHasta As Date = txbFechaHasta.ValordelControl
        Dim numeroDesde As Long = 0
        ' Long.TryParse leaves 0 when the box is empty or not numeric, so an unusable number bound
        ' is sent as 0.
        Long.TryParse(txbnumDesde.ValordelControl, numeroDesde)
        Dim numeroHasta As Long = 0
        Long.TryParse(txbnumHasta.ValordelControl, numeroHasta)

        Dim respuestaApi = Await Task.Run(Function() ApiContabilidad.GetDocumentosBusqueda(oficina,
                                               fechaDesde,
                                               fechaHasta,
                                               numeroDesde, numeroHasta, tipo, idComprobante, Nothing, 0, 0, Nothing, incluirMovimientos))

        If respuestaApi.Item1.Resultado = ApiEstado.OK Then
            documentos = respuestaApi.Item2
        Else
            PeldenixMensaje.Mostrar(respuestaApi.Item1.DetalleTexto, "Error Consultando Comprobantes", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End If

        Return documentos
    End Function

    Private Async Sub GrillaComprobantes_EnfocaItem(sender As Object, e As EventArgs)
        ' Raised when the focused voucher row changes; the row's Secuencial identifies the voucher
        ' whose lines are fetched.
        Dim documento As Documento = grillaComprobantes.ItemSeleccionado

        If IsNothing(documento) = False Then
            Dim idDoc As Integer = documento.Secuencial

            ' Cleared before the fetch, so an error or empty reply does not leave the previous
            ' voucher's lines to be printed with this one.
            ListaMovimientosComprobantes = New List(Of ElreNor.Movimiento)
            PeldenixCargando.SetCargando(Me, "Consultando...")
            ' Fetches the single voucher with its entry lines. If the call fails or returns no
            ' voucher, ListaMovimientosComprobantes stays empty and the totals keep their previous values.
            Dim respuestaApi = Await Task.Run(Function() ApiContabilidad.GetDocumento(idDoc, True, 0, Nothing, 0, Nothing))
            PeldenixCargando.RemoveCargando(Me)
            ' While the fetch was awaited the user may have focused another row; a reply for a row
            ' that is no longer selected is dropped, so the lines shown always belong to the
            ' current row.
            If grillaComprobantes.ItemSeleccionado IsNot documento Then Return

            If respuestaApi.Item1.Resultado = ApiEstado.OK Then
                If respuestaApi.Item2.Count > 0 Then
                    ' Only the first voucher in the reply is used; its lines go to both the grid
                    ' and the stored list so that the totals and printing use the same data.
                    Dim documentoConsulta = respuestaApi.Item2(0)
                    grillaMovimientos.Datos = documentoConsulta.Movimientos
                    ListaMovimientosComprobantes = documentoConsulta.Movimientos
                    CalcularSaldos()
                End If
            Else
                PeldenixMensaje.Mostrar(respuestaApi.Item1.DetalleTexto, "Error Consultando", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Sub BtnImprimeSeleccionado_Click(sender As Object, e As RoutedEventArgs)
        Dim documento As Documento
        ' Prints only the focused voucher, using the lines stored when its row was focused, so its
        ' lines must have loaded before this runs.
        documento = grillaComprobantes.ItemSeleccionado

        If IsNothing(documento) = False Then
            Dim comprobanteSeleccionado As ElreNor.Comprobante = txbTipo.ItemSeleccionado
            Dim descripcionTipoComprobante As String = Nothing

            Dim fechaDesde As Date = txbFechaDesde.ValordelControl
            Dim fechaHasta As Date = txbFechaHasta.ValordelControl

            ' The report heading gets the type description only when a type is selected in the
            ' filter; otherwise it receives Nothing.
            If IsNothing(comprobanteSeleccionado) = False Then descripcionTipoComprobante = comprobanteSeleccionado.DescripcionComprobante

            If IsNothing(documento) = False Then
                ' Assigns the stored lines to the grid's own Documento object, so the voucher in
                ' the grid keeps these lines after printing.
                documento.Movimientos = ListaMovimientosComprobantes
            End If

            Dim documentos As List(Of ElreNor.Documento) = New List(Of ElreNor.Documento)
            documentos.Add(documento)

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            ' Builds the report on a worker thread and passes the dates as short date strings in
            ' the current culture.
            Dim rptDatalleComprobantes = Await Task.Run(Function() ReportControllerContabilidad.GetRptMovimientosComprobante(Parametros.GetReportSesion(), documentos, fechaDesde.ToShortDateString, fechaHasta.ToShortDateString, descripcionTipoComprobante))

            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rptDatalleComprobantes, Nothing, True)
        End If
    End Sub

    Private Async Sub BtnImprimirTodos_Click(sender As Object, e As RoutedEventArgs)
        Dim documentos As List(Of ElreNor.Documento)
        ' Dates are captured before the query, but GetListaComprobantes reads the date boxes again
        ' itself.
        Dim fechaDesde As Date = txbFechaDesde.ValordelControl
        Dim fechaHasta As Date = txbFechaHasta.ValordelControl
        ' Stays Nothing, so the report for all vouchers is built without a type description.
        Dim descripcionTipoComprobante As String = Nothing

        PeldenixCargando.SetCargando(Me, "Preparando datos...")
        ' Queries again with lines included (True) for every voucher matching the current filters,
        ' instead of reusing the grid's header list. The report therefore reflects the filters as
        ' they are now, even if they changed after the last consult.
        documentos = Await GetListaComprobantes(True)
        PeldenixCargando.RemoveCargando(Me)

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim rptDatalleComprobantes = Await Task.Run(Function() ReportControllerContabilidad.GetRptMovimientosComprobante(Parametros.GetReportSesion(), documentos, fechaDesde.ToShortDateString, fechaHasta.ToShortDateString, descripcionTipoComprobante))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rptDatalleComprobantes, Nothing, True)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaComprobantes()
            CrearGrillaMovimientos()

            ' The date boxes start at the first and last day of the working month.
            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            ' The office value is set only after the office list has loaded, so it is applied
            ' against the loaded offices.
            Await Me.CargarOficinas()

            txbOficina.ValordelControl = CodOficina

            ' Updates the text of the loading overlay instead of opening a second one, and the
            ' overlay is removed after both lookups finish.
            PeldenixCargando.SetText("Cargando Tipos de Comprobante...", Me)
            Await Me.CargarComprobantes()
            PeldenixCargando.RemoveCargando(Me)

            ' With permission the user starts at the office lookup. Without it, the office is
            ' locked to the preselected one and focus goes to the voucher type.
            If ModificarOficina Then
                txbOficina.Enfocar()
            Else
                txbOficina.SoloLectura = Not ModificarOficina
                txbTipo.Enfocar()
            End If

            ' Registers for UpdateFromObservable notifications; the cargoForm guard keeps this
            ' registration to a single one.
            Observable.Attach(Me)

            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the lookup named by the event; other event types are ignored. As an Async Sub,
    ''' the caller does not wait for the reload to finish.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarComprobantes
                Await CargarComprobantes()
        End Select
    End Sub
End Class
