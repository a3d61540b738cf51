' Shows billing documents and their individualized serial fields for a chosen date range, lets the
' user narrow them by document type, and exports them to Excel. BtnBuscar_Click validates the
' range and fetches the documents on a background thread. It hands the response to
' ProcesarResultadoConsulta, which stores the full list in _listaDocumentosActual.
' FiltrarListaPorTipoDocumento and ObtenerListaFiltrada both read that stored list and the radio
' buttons, so the grid and the exports see the same subset without a new query. The export
' routines build DataTables whose column names must match the ColumnaGrilla.Dato keys built beside
' them, and pass both to PeldenixGrilla.ExportarExcelMultipleHojas.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports VelraRo
Imports AlbeNor
Imports ZalvaBex
Imports Newtonsoft.Json
Imports System.Windows.Media.Imaging
Imports ElreNor
Imports System.Data

''' <summary>
''' Screen listing billing documents with their individualized serial fields for a date range.
''' _listaDocumentosActual holds the full result of the last successful query. The radio buttons
''' narrow what the grid shows and what the exports write, and changing the range needs a new query.
''' </summary>
Public Class frmDocumentosIndividualizados
    ' ================================================================================
    ' PROPIEDADES PRIVADAS
    ' ================================================================================

    Private _listaDocumentosActual As List(Of DocumentoSerial)

    ' ================================================================================
    ' EVENTOS DEL FORMULARIO
    ' ================================================================================

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Grid columns and icons are set up before the dates are filled in. Both dates start at
        ' the working date, so the first query covers a single day.
        CargarImagenesFormulario()
        CrearGrillaDocumentos()
        DtpFechaDesde.ValordelControl = [Parametros].FechaTrabajo
        DtpFechaHasta.ValordelControl = [Parametros].FechaTrabajo
        DtpFechaDesde.Enfocar()
    End Sub

    ' ================================================================================
    ' CLASE PARA REPRESENTAR UN RANGO DE FECHAS
    ' ================================================================================

    Public Class RangoFechas
        ''' <summary>
        ''' Plain holder for the two picker values. It does no checking, so FechaDesde may be later
        ''' than FechaHasta until ValidarFechas rejects it.
        ''' </summary>
        Public Property FechaDesde As DateTime
        Public Property FechaHasta As DateTime

        Public Sub New(fechaDesde As DateTime, fechaHasta As DateTime)
            Me.FechaDesde = fechaDesde
            Me.FechaHasta = fechaHasta
        End Sub
    End Class

    ' ================================================================================
    ' MÉTODOS PÚBLICOS
    ' ================================================================================

    Public Function ObtenerRangoFechas() As RangoFechas
        ' Reads both pickers at call time. BtnBuscar_Click takes this snapshot once, so validation
        ' and the query use the same values.
        Return New RangoFechas(DtpFechaDesde.ValordelControl, DtpFechaHasta.ValordelControl)
    End Function

    ' ================================================================================
    ' MÉTODOS PRIVADOS - CONFIGURACIÓN DEL FORMULARIO
    ' ================================================================================

    Private Function ValidarFechas(fechaDesde As DateTime, fechaHasta As DateTime) As Boolean
        ' Equal dates pass, so a one-day range is valid. Only a start later than the end is
        ' rejected, and focus goes back to the start picker so the user can correct it.
        If fechaDesde > fechaHasta Then
            PeldenixMensaje.Mostrar("La fecha desde no puede ser mayor a la fecha hasta", "Error de validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            DtpFechaDesde.Enfocar()
            Return False
        End If
        Return True
    End Function

    Private Sub ProcesarResultadoConsulta(resultado As ApiResponse)
        ' Only the exact text "OK" counts as success. Any other state shows the response detail
        ' and leaves the previous list and grid untouched.
        If resultado.Estado = "OK" Then
            Try
                ' ObjetoRes is rendered back to JSON text and deserialized into a list of
                ' DocumentoSerial. A payload that cannot be deserialized lands in the Catch below.
                Dim listaDocumentos = JsonConvert.DeserializeObject(Of List(Of DocumentoSerial))(resultado.ObjetoRes.ToString())
                ' A Nothing result and an empty list both mean no documents. The grid and the
                ' stored list are cleared, so later filters and exports see no data.
                If listaDocumentos IsNot Nothing AndAlso listaDocumentos.Count > 0 Then
                    ' The unfiltered list is kept so that radio-button changes can refilter in
                    ' memory. FiltrarListaPorTipoDocumento then decides what the grid shows.
                    _listaDocumentosActual = listaDocumentos
                    FiltrarListaPorTipoDocumento()
                Else
                    PeldenixMensaje.Mostrar("No hay documentos para las fechas seleccionadas", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                    gridDocumentosSeriales.Datos = Nothing
                    _listaDocumentosActual = Nothing
                End If
            Catch ex As Exception
                ' The stored list is left as it was, so the grid keeps showing the last successful
                ' query.
                PeldenixMensaje.Mostrar($"Error al procesar: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        Else
            PeldenixMensaje.Mostrar($"Error: {resultado.DetalleTexto()}", "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub FiltrarListaPorTipoDocumento()
        If _listaDocumentosActual Is Nothing Then
            gridDocumentosSeriales.Datos = Nothing
        ElseIf rbTodos.IsChecked Then
            gridDocumentosSeriales.Datos = _listaDocumentosActual
        ElseIf rbVentas.IsChecked Then
            ' Documentos de Ventas (VE)
            Dim listaFiltrada = _listaDocumentosActual.Where(Function(d) d.TipoDoc = "VE").ToList()
            ' Where(...).ToList() builds a new list on each call. A type with no matching
            ' documents yields an empty list rather than Nothing, so the grid shows no rows.
            gridDocumentosSeriales.Datos = listaFiltrada
        ElseIf rbCompras.IsChecked Then
            ' Documentos de Compras (CO)
            Dim listaFiltrada = _listaDocumentosActual.Where(Function(d) d.TipoDoc = "CO").ToList()
            gridDocumentosSeriales.Datos = listaFiltrada
        ElseIf rbTraslado.IsChecked Then
            ' Documentos de Traslado (TR)
            Dim listaFiltrada = _listaDocumentosActual.Where(Function(d) d.TipoDoc = "TR").ToList()
            gridDocumentosSeriales.Datos = listaFiltrada
        Else
            ' With no radio button checked the grid is cleared, but the stored list is kept for
            ' the next selection.
            gridDocumentosSeriales.Datos = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Mirrors FiltrarListaPorTipoDocumento for the exports, but returns the list instead of
    ''' binding it. It does not test _listaDocumentosActual for Nothing, so callers check that
    ''' first. With no radio button checked it returns an empty list. Example: with 10 stored
    ''' documents, 4 of them with TipoDoc "CO", and rbCompras checked, it returns those 4.
    ''' </summary>
    Private Function ObtenerListaFiltrada() As List(Of DocumentoSerial)
        If rbTodos.IsChecked Then Return _listaDocumentosActual
        If rbVentas.IsChecked Then Return _listaDocumentosActual.Where(Function(d) d.TipoDoc = "VE").ToList()
        If rbCompras.IsChecked Then Return _listaDocumentosActual.Where(Function(d) d.TipoDoc = "CO").ToList()
        If rbTraslado.IsChecked Then Return _listaDocumentosActual.Where(Function(d) d.TipoDoc = "TR").ToList()
        Return New List(Of DocumentoSerial)
    End Function

    ' ================================================================================
    ' MÉTODOS PRIVADOS - CONFIGURACIÓN DEL FORMULARIO
    ' ================================================================================

    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs resolve to image resources inside the AlbeNor assembly.
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        BtnBuscar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnExportar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaDocumentos()
        ' Each Dato names a DocumentoSerial member shown in that column. IdTipoComp, TipoIdentifi,
        ' Individualizado and CodConfigInd are defined but hidden with Visible = False.
        ' CodConfigInd is also the key the per-configuration export groups by.
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Secuencial", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
        })
        ' FechaDoc is shown date-only as dd/MM/yyyy, the same pattern LlenarDatosDocumento writes
        ' into the export tables.
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.FechaHora, .FormatoDato = "dd/MM/yyyy", .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "TipoDoc", .Titulo = "Tipo Doc", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "TipoComp", .Titulo = "Comp", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "IdTipoComp", .Titulo = "Id Comp", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = False
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Prefijo", .Titulo = "Pref.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Numero", .Titulo = "Número", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Tercero", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "NombreTercero", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .Alineacion = HorizontalAlignment.Left
        })
        columnas.Add(New ColumnaGrilla With {
            .Dato = "NombreVendedor", .Titulo = "Vendedor", .AutoAncho = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "TipoIdentifi", .Titulo = "Tipo ID", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = False
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Celular", .Titulo = "Celular", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Email", .Titulo = "Email", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Telefonos", .Titulo = "Telefonos", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center
        })
        ' Money columns get fixed widths and right alignment. The grid gets the raw values, while
        ' the exports write them as preformatted currency text.
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Subtotal", .Titulo = "Subtotal", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 130, .Alineacion = HorizontalAlignment.Right
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "ValIva", .Titulo = "IVA", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 130, .Alineacion = HorizontalAlignment.Right
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 140, .Alineacion = HorizontalAlignment.Right
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "Individualizado", .Titulo = "Ind.", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = False
        })

        columnas.Add(New ColumnaGrilla() With {
            .Dato = "CodConfigInd", .Titulo = "Config", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Visible = False
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "NumeroIndiv", .Titulo = "N° Indiv.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "ValEfectivo", .Titulo = "Efectivo", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 130, .Alineacion = HorizontalAlignment.Right
        })
        columnas.Add(New ColumnaGrilla() With {
            .Dato = "ValCredito", .Titulo = "Crédito", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 130, .Alineacion = HorizontalAlignment.Right
        })
        ' GrillaDetalleCampo names the member of each row, Seriales, whose items fill the nested
        ' detail grid that CrearGrillaSeriales builds. Column sorting is turned off for the main
        ' grid.
        gridDocumentosSeriales.GrillaDetalleCampo = "Seriales"
        gridDocumentosSeriales.Columnas = columnas
        gridDocumentosSeriales.PermitirOrdenarColumnas = False
        gridDocumentosSeriales.GrillaDetalle = CrearGrillaSeriales()
    End Sub

    Private Function CrearGrillaSeriales() As PeldenixGrilla
        ' Detail grid for one document's serial fields. Its Dato keys CodCampo, NombreCampo and
        ' Valor are the same serial members the export routines read.
        Dim gridDetalle As New PeldenixGrilla()

        Dim columnasDetalle As New ListaColumnaGrilla
        columnasDetalle.Add(New ColumnaGrilla() With {.Dato = "CodCampo", .Titulo = "Código", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 70})
        columnasDetalle.Add(New ColumnaGrilla() With {.Dato = "NombreCampo", .Titulo = "Campo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 180})
        columnasDetalle.Add(New ColumnaGrilla() With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 250})
        gridDetalle.Columnas = columnasDetalle

        Return gridDetalle
    End Function

    ' ================================================================================
    ' EVENTOS DE BOTONES
    ' ================================================================================

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Restores the starting state: both dates go back to the working date and the grid and its
        ' search box are emptied. The stored list is discarded, so exports report no data and
        ' radio changes stop refiltering. The radio selection itself is left as it is.
        Try
            DtpFechaDesde.ValordelControl = [Parametros].FechaTrabajo
            DtpFechaHasta.ValordelControl = [Parametros].FechaTrabajo
            gridDocumentosSeriales.Datos = Nothing
            gridDocumentosSeriales.LimpiarBuscador()
            _listaDocumentosActual = Nothing
            DtpFechaDesde.Enfocar()
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error al limpiar: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub DtpFechaDesde_SaleControl(sender As Object, e As EventArgs)
        ' Leaving the start date moves focus to the end date, and DtpFechaHasta_PresionaTecla
        ' continues that keyboard flow on to BtnBuscar.
        DtpFechaHasta.Enfocar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Closes the host through PeldenixVentana. Any exception is shown as a message instead
            ' of propagating.
            PeldenixVentana.Cerrar(Nothing, Me)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al cerrar formulario: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ' ================================================================================
    ' EXPORTACIÓN DE DOCUMENTOS AL EXCEL
    ' ================================================================================

    Private Sub ExportarDocumentosPorConfiguracion()

        ' ---------------------------------------------------------------
        ' Filtrar documentos según la selección actual
        ' ---------------------------------------------------------------

        FiltrarListaPorTipoDocumento()

        ' The grid was refreshed from the radio buttons just above, so the exported subset matches
        ' what is on screen. The guard checks the stored list, not the filtered one. With data
        ' loaded but no document of the chosen type, the grouping below is empty, and the two
        ' dictionaries passed to the export stay empty.
        Try
            If _listaDocumentosActual Is Nothing OrElse _listaDocumentosActual.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay datos para exportar. Realice una consulta primero.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If

            ' ---------------------------------------------------------------
            ' PASO 1: AGRUPAR POR CODIGO DE CONFIGURACIÓN
            ' ---------------------------------------------------------------

            Dim documentosPorConfig = ObtenerListaFiltrada().GroupBy(Function(d) d.CodConfigInd).ToDictionary(Function(g) g.Key,
                                                                                                              Function(g) g.ToList())

            ' Diccionarios INDEPENDIENTES para cada tabla
            Dim hojasDatos As New Dictionary(Of String, Object)
            Dim hojasColumnas As New Dictionary(Of String, ListaColumnaGrilla)

            ' GroupBy gives one entry per distinct CodConfigInd, so each sheet name "Config n" is
            ' unique and the Add calls below cannot collide. Example: documents with CodConfigInd
            ' 3, 3 and 7 produce sheet "Config 3" with two rows and sheet "Config 7" with one.
            For Each kvp As KeyValuePair(Of Integer, List(Of DocumentoSerial)) In documentosPorConfig
                Dim codigoConfig As Integer = kvp.Key
                Dim documentosEsteTipo As List(Of DocumentoSerial) = kvp.Value

                Dim nombreHoja As String = $"Config {codigoConfig}"

                ' ---------------------------------------------------------------
                ' PASO 2: OBTENER COLUMNAS DE SERIALES ESPECÍFICAS
                ' ---------------------------------------------------------------

                Dim columnasSeriales As List(Of String) = ObtenerColumnasSerialesPorConfig(documentosEsteTipo)

                ' ---------------------------------------------------------------
                ' PASO 3: CREAR DATATABLE Y COLUMNAS SOLO PARA ESTE TIPO
                ' ---------------------------------------------------------------

                Dim dtTipo As DataTable = CrearDataTableConColumnasSeriales(documentosEsteTipo, columnasSeriales)
                ' Each sheet's serial columns come only from that group's own documents, so
                ' configurations with different field sets get different layouts. The table and
                ' the column list are built from the same columnasSeriales, which keeps their
                ' names aligned.
                Dim colTipo As ListaColumnaGrilla = CrearListaColumnasPorConfig(columnasSeriales)

                ' The same sheet name keys both dictionaries, so each table and its column list
                ' stay paired by name.
                hojasDatos.Add(nombreHoja, dtTipo)
                hojasColumnas.Add(nombreHoja, colTipo)
            Next

            ' ---------------------------------------------------------------
            ' PASO 4: EXPORTAR EN UNA SOLA LLAMADA
            ' ---------------------------------------------------------------

            PeldenixGrilla.ExportarExcelMultipleHojas(
                $"Documentos_Seriales_{DateTime.Now:yyyyMMdd_HHmm}",
                hojasDatos,
                hojasColumnas
            )

        Catch ex As Exception
            ' Any exception from grouping, table building or the export itself ends here as a
            ' message. The stored list and the grid are not changed.
            PeldenixMensaje.Mostrar($"Error al exportar: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the distinct serial field names across the given documents. Names are trimmed,
    ''' empty ones are dropped, and duplicates are merged by the HashSet's case-sensitive
    ''' comparison. The result is sorted, so column order does not depend on document order.
    ''' Example: fields " Color", "Talla" and "Color " spread over two documents give Color, Talla.
    ''' </summary>
    Private Function ObtenerColumnasSerialesPorConfig(documentos As List(Of ZalvaBex.DocumentoSerial)) As List(Of String)
        Dim columnasSet As New HashSet(Of String)

        For Each doc In documentos
            If doc.Seriales IsNot Nothing Then
                For Each serial In doc.Seriales
                    Dim nombreColumna = serial.NombreCampo.Trim()
                    If Not String.IsNullOrEmpty(nombreColumna) Then
                        columnasSet.Add(nombreColumna)
                    End If
                Next
            End If
        Next

        ' Ordenar alfabéticamente para consistencia
        Return columnasSet.OrderBy(Function(c) c).ToList()
    End Function

    ''' <summary>
    ''' Builds the wide export table: the fixed document columns, then one String column per serial
    ''' field name, and one row per document. Each serial's value goes into the column named by its
    ''' trimmed NombreCampo. Fields a document lacks stay DBNull, and if a document repeats a name,
    ''' the last value wins. Example: columns Color and Talla with a document whose only serial is "
    ''' Color " = "Rojo" give Color "Rojo" and an empty Talla.
    ''' </summary>
    Private Function CrearDataTableConColumnasSeriales(documentos As List(Of ZalvaBex.DocumentoSerial), columnasSeriales As List(Of String)) As DataTable
        Dim dt As New DataTable("DocumentosConSeriales")

        ' Agregar columnas base del documento
        AgregarColumnasDocumento(dt)

        ' Agregar columnas dinámicas de seriales
        For Each columnaSerial In columnasSeriales
            ' Names come from the same trimmed set that the row loop below looks values up with.
            dt.Columns.Add(columnaSerial, GetType(String))
        Next

        ' Agregar filas con datos
        For Each doc In documentos
            Dim row As DataRow = dt.NewRow()
            LlenarDatosDocumento(row, doc)

            If doc.Seriales IsNot Nothing AndAlso doc.Seriales.Count > 0 Then
                For Each serial In doc.Seriales
                    Dim columnaNombre = serial.NombreCampo.Trim()
                    ' The Contains check skips serials whose trimmed name was dropped as empty
                    ' when the columns were gathered.
                    If dt.Columns.Contains(columnaNombre) Then
                        row(columnaNombre) = serial.Valor
                    End If
                Next
            End If

            dt.Rows.Add(row)
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Fixed document columns, all typed String because LlenarDatosDocumento stores preformatted
    ''' text. These names are the keys LlenarDatosDocumento writes and that
    ''' CrearListaColumnasPorConfig uses as Dato, so a rename must be made in all three places.
    ''' </summary>
    Private Sub AgregarColumnasDocumento(dt As DataTable)
        dt.Columns.Add("Secuencial", GetType(String))
        dt.Columns.Add("Oficina", GetType(String))
        dt.Columns.Add("Fecha", GetType(String))
        dt.Columns.Add("TipoDoc", GetType(String))
        dt.Columns.Add("Comp", GetType(String))
        dt.Columns.Add("Prefijo", GetType(String))
        dt.Columns.Add("Numero", GetType(String))
        dt.Columns.Add("Identificacion", GetType(String))
        dt.Columns.Add("NombreTercero", GetType(String))
        dt.Columns.Add("NombreVendedor", GetType(String))
        dt.Columns.Add("Subtotal", GetType(String))
        dt.Columns.Add("IVA", GetType(String))
        dt.Columns.Add("Total", GetType(String))
        dt.Columns.Add("NumeroIndiv", GetType(String))
        dt.Columns.Add("Efectivo", GetType(String))
        dt.Columns.Add("Credito", GetType(String))
    End Sub

    ''' <summary>
    ''' Copies one document into a row as text. The date is written as dd/MM/yyyy. Each amount uses
    ''' Format with "C2", which gives currency with two decimals using the current culture's symbol
    ''' and separators. Amounts in the exported table are therefore strings, not numbers.
    ''' </summary>
    Private Sub LlenarDatosDocumento(row As DataRow, documento As ZalvaBex.DocumentoSerial)
        row("Secuencial") = documento.Secuencial.ToString()
        row("Oficina") = documento.Oficina.ToString()
        row("Fecha") = documento.FechaDoc.ToString("dd/MM/yyyy")
        row("TipoDoc") = documento.TipoDoc
        row("Comp") = documento.TipoComp
        row("Prefijo") = documento.Prefijo
        row("Numero") = documento.Numero.ToString()
        row("Identificacion") = documento.Tercero
        row("NombreTercero") = documento.NombreTercero
        row("NombreVendedor") = documento.NombreVendedor
        row("Subtotal") = Format(documento.Subtotal, "C2")
        row("IVA") = Format(documento.ValIva, "C2")
        row("Total") = Format(documento.ValorTotal, "C2")
        row("NumeroIndiv") = documento.NumeroIndiv.ToString()
        row("Efectivo") = Format(documento.ValEfectivo, "C2")
        row("Credito") = Format(documento.ValCredito, "C2")
    End Sub
    ''' <summary>
    ''' Column definitions for an export sheet. The sixteen fixed columns come in the same order and
    ''' with the same Dato names as AgregarColumnasDocumento. They are followed by one 150-wide text
    ''' column per serial field, titled with the field name itself.
    ''' </summary>
    Private Function CrearListaColumnasPorConfig(columnasSeriales As List(Of String)) As ListaColumnaGrilla
        Dim columnas As New ListaColumnaGrilla()

        ' Columnas base del documento
        columnas.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 80})
        columnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 70})
        columnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 90})
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo Doc", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 70})
        columnas.Add(New ColumnaGrilla With {.Dato = "Comp", .Titulo = "Comp", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 50})
        columnas.Add(New ColumnaGrilla With {.Dato = "Prefijo", .Titulo = "Prefijo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 60})
        columnas.Add(New ColumnaGrilla With {.Dato = "Numero", .Titulo = "Número", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 80})
        columnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 200})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreVendedor", .Titulo = "Vendedor", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150})
        columnas.Add(New ColumnaGrilla With {.Dato = "Subtotal", .Titulo = "Subtotal", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "IVA", .Titulo = "IVA", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "NumeroIndiv", .Titulo = "N° Indiv.", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 80})
        columnas.Add(New ColumnaGrilla With {.Dato = "Efectivo", .Titulo = "Efectivo", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "Credito", .Titulo = "Crédito", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})

        ' Columnas dinámicas de seriales
        For Each columnaSerial In columnasSeriales
            columnas.Add(New ColumnaGrilla With {
            .Dato = columnaSerial,
            .Titulo = columnaSerial,
            .TipoDato = TipoDatoGrilla.Texto,
            .Ancho = 150
        })
        Next

        Return columnas
    End Function
    ''' <summary>
    ''' Column list for the long layout that CrearDataTableCombinado builds. It has the same
    ''' document columns minus Oficina and NombreVendedor, then CodigoSerial, CampoSerial and
    ''' ValorSerial. Its Dato names match that table's columns one for one.
    ''' </summary>
    Private Function CrearColumnasBase() As ListaColumnaGrilla
        Dim columnas As New ListaColumnaGrilla

        ' Columnas del documento
        columnas.Add(New ColumnaGrilla With {.Dato = "Secuencial", .Titulo = "Secuencial", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 80})
        columnas.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 90})
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoDoc", .Titulo = "Tipo Doc", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 70})
        columnas.Add(New ColumnaGrilla With {.Dato = "Comp", .Titulo = "Comp", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 50})
        columnas.Add(New ColumnaGrilla With {.Dato = "Prefijo", .Titulo = "Prefijo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 60})
        columnas.Add(New ColumnaGrilla With {.Dato = "Numero", .Titulo = "Número", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 80})
        columnas.Add(New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 200, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Subtotal", .Titulo = "Subtotal", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "IVA", .Titulo = "IVA", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "Total", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "NumeroIndiv", .Titulo = "N° Indiv.", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 80})
        columnas.Add(New ColumnaGrilla With {.Dato = "Efectivo", .Titulo = "Efectivo", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})
        columnas.Add(New ColumnaGrilla With {.Dato = "Credito", .Titulo = "Crédito", .TipoDato = TipoDatoGrilla.Moneda, .Ancho = 120})

        ' Columnas de seriales
        columnas.Add(New ColumnaGrilla With {.Dato = "CodigoSerial", .Titulo = "Código Serial", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100})
        columnas.Add(New ColumnaGrilla With {.Dato = "CampoSerial", .Titulo = "Campo Serial", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150})
        columnas.Add(New ColumnaGrilla With {.Dato = "ValorSerial", .Titulo = "Valor Serial", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 200})

        Return columnas
    End Function

    ''' <summary>
    ''' Builds the long layout: one row per serial, with the document's fields repeated on each row.
    ''' A document with no serials gets a single row with empty serial fields. Example: a document
    ''' with three serials yields three rows that share Secuencial and amounts, while one whose
    ''' Seriales is Nothing or empty yields one row.
    ''' </summary>
    Private Function CrearDataTableCombinado(listaDocumentos As List(Of ZalvaBex.DocumentoSerial)) As DataTable
        Dim dt As New DataTable("DocumentosConSeriales")

        ' Columnas del documento
        dt.Columns.Add("Secuencial", GetType(String))
        dt.Columns.Add("Fecha", GetType(String))
        dt.Columns.Add("TipoDoc", GetType(String))
        dt.Columns.Add("Comp", GetType(String))
        dt.Columns.Add("Prefijo", GetType(String))
        dt.Columns.Add("Numero", GetType(String))
        dt.Columns.Add("Identificacion", GetType(String))
        dt.Columns.Add("NombreTercero", GetType(String))
        dt.Columns.Add("Subtotal", GetType(String))
        dt.Columns.Add("IVA", GetType(String))
        dt.Columns.Add("Total", GetType(String))
        dt.Columns.Add("NumeroIndiv", GetType(String))
        dt.Columns.Add("Efectivo", GetType(String))
        dt.Columns.Add("Credito", GetType(String))
        ' Columnas para los seriales
        dt.Columns.Add("CodigoSerial", GetType(String))
        dt.Columns.Add("CampoSerial", GetType(String))
        dt.Columns.Add("ValorSerial", GetType(String))

        For Each doc In listaDocumentos
            ' Documents without serials take the Else branch, so every document still appears at
            ' least once in the table.
            If doc.Seriales IsNot Nothing AndAlso doc.Seriales.Count > 0 Then
                For Each serial In doc.Seriales
                    Dim row As DataRow = dt.NewRow()

                    ' Datos del documento
                    row("Secuencial") = doc.Secuencial.ToString()
                    row("Fecha") = doc.FechaDoc.ToString("dd/MM/yyyy")
                    row("TipoDoc") = doc.TipoDoc
                    row("Comp") = doc.TipoComp
                    row("Prefijo") = doc.Prefijo
                    row("Numero") = doc.Numero.ToString()
                    row("Identificacion") = doc.Tercero
                    row("NombreTercero") = doc.NombreTercero
                    row("Subtotal") = Format(doc.Subtotal, "C2")
                    row("IVA") = Format(doc.ValIva, "C2")
                    row("Total") = Format(doc.ValorTotal, "C2")
                    row("NumeroIndiv") = doc.NumeroIndiv.ToString()
                    row("Efectivo") = Format(doc.ValEfectivo, "C2")
                    row("Credito") = Format(doc.ValCredito, "C2")

                    ' Datos del serial
                    row("CodigoSerial") = serial.CodCampo.ToString()
                    ' CodCampo is written as text. NombreCampo is stored as received, without the
                    ' trimming the wide layout applies.
                    row("CampoSerial") = serial.NombreCampo
                    row("ValorSerial") = serial.Valor

                    dt.Rows.Add(row)
                Next
            Else
                Dim row As DataRow = dt.NewRow()
                row("Secuencial") = doc.Secuencial.ToString()
                row("Fecha") = doc.FechaDoc.ToString("dd/MM/yyyy")
                row("TipoDoc") = doc.TipoDoc
                row("Comp") = doc.TipoComp
                row("Prefijo") = doc.Prefijo
                row("Numero") = doc.Numero.ToString()
                row("Identificacion") = doc.Tercero
                row("NombreTercero") = doc.NombreTercero
                row("Subtotal") = Format(doc.Subtotal, "C2")
                row("IVA") = Format(doc.ValIva, "C2")
                row("Total") = Format(doc.ValorTotal, "C2")
                row("NumeroIndiv") = doc.NumeroIndiv.ToString()
                row("Efectivo") = Format(doc.ValEfectivo, "C2")
                row("Credito") = Format(doc.ValCredito, "C2")
                ' Empty strings rather than DBNull, so these cells read as blank text.
                row("CodigoSerial") = ""
                row("CampoSerial") = ""
                row("ValorSerial") = ""
                dt.Rows.Add(row)
            End If
        Next

        Return dt
    End Function
    ''' <summary>
    ''' Single-sheet version of the export. Every filtered document goes into one "Documentos" sheet
    ''' whose serial columns are the union of field names across all of them. Documents from
    ''' different configurations share those columns and leave blank the ones they do not use.
    ''' </summary>
    Private Sub ExportarDocumentosCombinados()

        ' ---------------------------------------------------------------
        ' Filtrar documentos según la selección actual
        ' ---------------------------------------------------------------

        FiltrarListaPorTipoDocumento()

        ' As in the per-configuration export, the grid was just refreshed, and the guard checks
        ' the stored list before any type filtering.
        Try
            If _listaDocumentosActual Is Nothing OrElse _listaDocumentosActual.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay datos para exportar. Realice una consulta primero.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                Exit Sub
            End If

            Dim listaFiltrada As List(Of DocumentoSerial) = ObtenerListaFiltrada()

            ' Obtener todas las columnas de seriales
            Dim columnasSeriales As List(Of String) = ObtenerColumnasSerialesGlobal(listaFiltrada)

            ' Crear DataTable con columnas dinámicas
            Dim dt As DataTable = CrearDataTableConColumnasSeriales(listaFiltrada, columnasSeriales)
            Dim colTipo As ListaColumnaGrilla = CrearListaColumnasPorConfig(columnasSeriales)

            Dim hojasDatos As New Dictionary(Of String, Object)
            Dim hojasColumnas As New Dictionary(Of String, ListaColumnaGrilla)

            hojasDatos.Add("Documentos", dt)
            hojasColumnas.Add("Documentos", colTipo)

            ' The file name carries the current time to the minute (yyyyMMdd_HHmm), so two exports
            ' in the same minute get the same name.
            PeldenixGrilla.ExportarExcelMultipleHojas(
                $"Documentos_Combinados_{DateTime.Now:yyyyMMdd_HHmm}",
                hojasDatos,
                hojasColumnas
            )

        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al exportar: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same gathering rule as ObtenerColumnasSerialesPorConfig (trim, drop empty, merge duplicates,
    ''' sort), applied to the whole filtered list instead of one configuration group. Changing one
    ''' rule without the other would make the two exports disagree on column names.
    ''' </summary>
    Private Function ObtenerColumnasSerialesGlobal(documentos As List(Of ZalvaBex.DocumentoSerial)) As List(Of String)
        Dim columnasSet As New HashSet(Of String)

        ' Recorrer TODOS los documentos para recopilar todos los nombres de campos únicos
        For Each doc In documentos
            If doc.Seriales IsNot Nothing Then
                For Each serial In doc.Seriales
                    ' Usar NombreCampo como nombre de columna
                    Dim nombreColumna = serial.NombreCampo.Trim()
                    If Not String.IsNullOrEmpty(nombreColumna) Then
                        columnasSet.Add(nombreColumna)
                    End If
                Next
            End If
        Next

        ' Ordenar alfabéticamente para consistencia
        Return columnasSet.OrderBy(Function(c) c).ToList()
    End Function

    Private Sub GridDocumentosSeriales_PresionaBotonExportar(sender As Object, e As RoutedEventArgs)
        ' The grid's export button does not export by itself. It opens btnExportar's context menu
        ' and anchors it to that button.
        btnExportar.ContextMenu.IsOpen = True
        btnExportar.ContextMenu.PlacementTarget = btnExportar
    End Sub

    Private Sub DtpFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Enter only moves focus to the search button through Helpers.EnfocarControlAsync; it does
        ' not start the search.
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(BtnBuscar)
        End If
    End Sub
    ' ================================================================================
    ' EVENTOS DEL FORMULARIO
    ' ================================================================================
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        ' The loading overlay goes up first, and Task.Delay(100) yields to the dispatcher so the
        ' overlay can render before validation and the request.
        Try
            PeldenixCargando.SetCargando(Me, "Cargando")
            Await Task.Delay(100)

            Dim rango = ObtenerRangoFechas()

            ' A rejected range removes the overlay and returns. The Finally block below also runs
            ' on this path.
            If Not ValidarFechas(rango.FechaDesde, rango.FechaHasta) Then
                PeldenixCargando.RemoveCargando(Me)
                Return
            End If

            ' Task.Run keeps the request off the UI thread. After the Await, the code resumes on
            ' the UI thread, so ProcesarResultadoConsulta can update the grid and show messages
            ' directly.
            Dim resultado As ApiResponse = Await Task.Run(Function() ApiFacturacion.ObtenerDocumentosSeriales(rango.FechaDesde, rango.FechaHasta))
            ProcesarResultadoConsulta(resultado)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"Error al procesar la consulta: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    Private Async Sub RadioButton_Checked(sender As Object, e As RoutedEventArgs)
        ' Si ya hay datos, filtrar en memoria
        If _listaDocumentosActual IsNot Nothing AndAlso _listaDocumentosActual.Count > 0 Then
            ' Refiltering happens only once a query has stored documents. Before any query, or
            ' after BtnLimpiar_Click, a radio change does nothing. Task.Delay(1) yields to the
            ' dispatcher before the grid is rebound.
            Await Task.Delay(1)
            FiltrarListaPorTipoDocumento()
        End If
    End Sub
End Class
