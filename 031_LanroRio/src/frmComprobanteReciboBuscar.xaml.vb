' A search window for treasury documents: the caller sets Oficina and TipoComprobante, and the
' window returns the chosen DocumentoTesoreria when it closes. On load it builds the result grid's
' columns, fills the office and third-party pickers from ApiGeneral, and sets the date pickers to
' a default one-week window. The search button turns the filter controls into a JSON object, sends
' it to ApiTesoreria on a worker thread and binds the rows to the grid. Selecting a row closes the
' window and passes that row back as the result.
Imports System.Windows
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor
Imports Newtonsoft.Json
Public Class frmComprobanteReciboBuscar
    ''' <summary>
    ''' Preselected office code, applied to the office picker once the office list has loaded, so it
    ''' must be set before the control loads.
    ''' </summary>
    Public Oficina As Integer
    Private ReadOnly FechaHasta = Parametros.FechaTrabajo
    ''' <summary>
    ''' The default search window runs from seven days before the working date up to the working
    ''' date itself.
    ''' </summary>
    Private ReadOnly FechaDesde = Parametros.FechaTrabajo.AddDays(-7)
    ''' <summary>
    ''' Sent unchanged as TipoDocumento in every search, so the results are limited to this
    ''' comprobante type.
    ''' </summary>
    Public TipoComprobante As String
    ''' <summary>
    ''' Each column's Dato must match a property name of the rows returned by ConsultarDocTesoreria,
    ''' or that column shows no value.
    ''' </summary>
    Private Sub CrearGrillaBuscarDocumento()
        Dim ListaColumnas As New ListaColumnaGrilla
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "IdOficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NumDocumento", .Titulo = "Num Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "UsuarioCrea", .Titulo = "Elaboró", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "FechaUlActualizacion", .Titulo = "Fecha Doc", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Movimientos", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        grillaBuscarComprobante.Columnas = ListaColumnas
    End Sub

    Private Sub grillaBuscarComprobante_SeleccionaItem(ByVal sender As Object, ByVal e As EventArgs)
        ' A null selection is ignored, so the window stays open until a real row is picked.
        If Not IsNothing(grillaBuscarComprobante.ItemSeleccionado) Then
            ' Closes this window and hands the selected row back to whoever opened it, cast to
            ' DocumentoTesoreria.
            PeldenixVentana.Cerrar(CType(grillaBuscarComprobante.ItemSeleccionado, DocumentoTesoreria), Me)
        End If
    End Sub

    Private Async Sub UserControl_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        CrearGrillaBuscarDocumento()
        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        ' The two lists are loaded one after the other while the loading overlay is shown, and the
        ' overlay is removed only after both calls return.
        Await CargarOficinas()
        Await CargarListaTerceros()
        PeldenixCargando.RemoveCargando(Me)
        ' If the working year is Y, both pickers accept dates from 1 January of Y-1 to 31 December
        ' of Y, and the default dates are assigned after these limits are set.
        dtpFechaInicio.ValorMinimo = New Date(Parametros.FechaTrabajo.Year - 1, 1, 1)
        dtpFechaInicio.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        dtpFechaFin.ValorMinimo = New Date(Parametros.FechaTrabajo.Year - 1, 1, 1)
        dtpFechaFin.ValorMaximo = New Date(Parametros.FechaTrabajo.Year, 12, 31)
        dtpFechaInicio.ValordelControl = FechaDesde
        dtpFechaFin.ValordelControl = FechaHasta
    End Sub

    Private Async Function CargarOficinas() As Task(Of Boolean)
        ' The API call runs on a worker thread so the UI stays responsive, and its result tuple
        ' pairs a status with the data.
        Dim DevOficinas = Await Task.Run(Function() ApiGeneral.GetOficinas(0, True, 0L, True))
        If DevOficinas.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = DevOficinas.Item2
            txbOficina.ValordelControl = Oficina
        Else
            PeldenixMensaje.Mostrar(DevOficinas.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Errors are reported to the user here, and the function returns True in either case.
        Return True
    End Function
    Async Function CargarListaTerceros() As Task(Of Boolean)
        Dim DevListaEter = Await Task.Run(Function() ApiGeneral.GetTercero(0L, Nothing, Nothing, TipoPersona.Todos))
        If DevListaEter.Item1.Resultado = ApiEstado.Ok Then
            txbTerceroDocumento.ListaDatos = DevListaEter.Item2
        Else
            PeldenixMensaje.Mostrar(DevListaEter.Item1.DetalleTexto, "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Dim Oficina As String = txbOficina.ValordelControl
        Dim FechaDesde As Date? = dtpFechaInicio.ValordelControl
        Dim FechaHasta As Date? = dtpFechaFin.ValordelControl
        Dim TerceroDocumento As String = txbTerceroDocumento.ValordelControl
        Dim Numero As String = CStr(txbNumero.ValordelControl)
        ' The dates are compared only when both are filled in, so an empty date skips this check.
        If FechaDesde IsNot Nothing AndAlso FechaHasta IsNot Nothing AndAlso FechaDesde > FechaHasta Then
            PeldenixMensaje.Mostrar($"La Fecha inicio es superior a la Fecha Fin. {vbCrLf}No se ha podido realizar la consulta", "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
            txbOficina.Enfocar()
            Return
        End If
        ' Blank filters are sent as null, and dates are sent as yyyy-MM-dd text; for example, a
        ' start date of the 8th of a month and an end date of the 15th give a seven-day range.
        Dim json = JsonConvert.SerializeObject(New With {Key .IdOficina = If(Oficina = 0, Nothing, Oficina), Key .Tercero = If(String.IsNullOrWhiteSpace(TerceroDocumento), Nothing, TerceroDocumento), Key .NumDocumento = If(String.IsNullOrWhiteSpace(Numero), Nothing, Numero),
                                         Key .FechaDesde = If(FechaDesde Is Nothing, Nothing, FechaDesde.Value.ToString("yyyy-MM-dd")), Key .FechaHasta = If(FechaHasta Is Nothing, Nothing, FechaHasta.Value.ToString("yyyy-MM-dd")), .TipoDocumento = TipoComprobante})
        ' The JSON is serialized before Task.Run, so the worker thread never reads the UI
        ' controls.
        Dim ResultadoDoc = Await Task.Run(Function() ApiTesoreria.ConsultarDocTesoreria(json))
        ' On failure the grid is emptied and an error message is shown.
        If ResultadoDoc.Item1.Resultado = ApiEstado.Ok Then
            grillaBuscarComprobante.Datos = ResultadoDoc.Item2
        Else
            ' Clearing the grid on failure keeps rows from an earlier search from appearing as
            ' results of this one.
            grillaBuscarComprobante.Datos = Nothing
            PeldenixMensaje.Mostrar(ResultadoDoc.Item1.DetalleTexto, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
End Class
