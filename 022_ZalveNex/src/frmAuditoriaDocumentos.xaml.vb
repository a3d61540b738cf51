' Audits inventory and accounting documents by loading a date range from the audit API, listing
' them in a grid coloured by review state, and recording reviewer actions on the selected one.
' Loading builds the grids, fills the filter combos, loads terceros and users, and then calls
' Consultar, which replaces ListaDocumentos. MostrarDocumentosFiltrados narrows that list locally
' by the state combo and the legend boxes without another server call. Selecting a row loads its
' evidence, and the action buttons save a comment through EjecutarAccion before querying again.
' cargoForm holds back event-driven queries until loading ends, Ocupado drops overlapping queries
' and saves, and PendientesConsultados records which pending filter produced the current list.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor

Partial Public Class frmAuditoriaDocumentos

    ''' <summary>
    ''' Read only in HabilitarAcciones, where it gates the conforme, observe and close buttons.
    ''' Starts True.
    ''' </summary>
    <PermisoSistema(3958)>
    Dim PuedeAuditar As Boolean = True
    ''' <summary>
    ''' Read only in HabilitarAcciones, where it gates the reply button alone. Starts True.
    ''' </summary>
    <PermisoSistema(3959)>
    Dim PuedeResponder As Boolean = True

    ''' <summary>
    ''' Full result of the last successful Consultar. A null server list becomes an empty list, and
    ''' the grid only ever shows a filtered subset of it. Counters and legend counts are computed
    ''' over all of it.
    ''' </summary>
    Dim ListaDocumentos As New List(Of DocumentoAuditoria)
    ''' <summary>
    ''' Feeds the tercero search box. It is replaced only when the server call succeeds.
    ''' </summary>
    Dim ListaTercerosEstablecimientos As New List(Of ClientesEstabConsulta)

    ''' <summary>
    ''' Set when a grid row is selected and cleared by LimpiarSeleccion. The action buttons and the
    ''' preview work on it.
    ''' </summary>
    Dim DocumentoSeleccionado As DocumentoAuditoria

    ''' <summary>
    ''' False until the first Loaded run has set everything up. Until then, the combo and legend
    ''' handlers do nothing, so filling the combos and applying ModoPendientes cannot start queries.
    ''' It also stops Loaded from rebuilding the control if it is loaded again.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Reentrancy flag shared by Consultar and the save in EjecutarAccion. A call made while it is
    ''' set returns at once, so the request is dropped rather than queued.
    ''' </summary>
    Dim Ocupado As Boolean

    ''' <summary>
    ''' Pending filter ("RESPONDER", "CERRAR" or empty) sent with the last successful query.
    ''' cbxEstado_SelectionChanged compares it to decide between a refetch and a local filter.
    ''' ActualizarIndicadores uses it to pick the empty-list message.
    ''' </summary>
    Dim PendientesConsultados As String = ""

    ''' <summary>
    ''' Original caption of each legend box, captured once at load. ActualizarConteosLeyenda
    ''' rebuilds "caption (n)" from it, so the counts are replaced rather than appended, for example
    ''' never "Conformes (3) (5)".
    ''' </summary>
    Private ReadOnly TextosLeyenda As New Dictionary(Of PeldenixIndicadorSeleccionable, String)

    ' "RESPONDER" o "CERRAR" cuando otro modulo abre la auditoria con un filtro
    ' de pendientes; vacio en otro caso.
    Public Property ModoPendientes As String = ""

    ''' <summary>
    ''' The order of these steps matters. Grid columns exist before any data is bound, and the
    ''' combos are filled before Consultar reads them. ModoPendientes is applied while cargoForm is
    ''' still False, so its selection change starts no query, and the single Consultar at the end
    ''' uses it.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Return

        CrearGrillaDocumentos()
        CrearCondicionesGrilla()
        CrearGrillaContenido()
        CrearGrillaAsiento()
        CrearGrillaBitacora()
        CrearGrillaObservaciones()

        ' Captions must be stored before the first ActualizarConteosLeyenda in Consultar, or the
        ' dictionary lookup there would fail. The ContainsKey check keeps the first, count-free
        ' caption.
        For Each casilla In CasillasLeyenda()
            If Not TextosLeyenda.ContainsKey(casilla) Then
                TextosLeyenda(casilla) = casilla.Texto
            End If
        Next

        ' Defaults to the first day of the working date's month through the working date itself.
        ' For example, a working date on the 17th gives the 1st to the 17th of that month.
        txbFechaDesde.ValordelControl = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).ToString("dd/MM/yyyy")
        txbFechaHasta.ValordelControl = Parametros.FechaTrabajo.ToString("dd/MM/yyyy")

        CargarFiltros()
        ' CargarTerceros handles its own errors and shows a message. CargarUsuarios has no handler
        ' of its own.
        Await CargarTerceros()
        Await CargarUsuarios()

        ' Set by another module before the control loads, so the view opens already on that
        ' pending filter.
        If Not String.IsNullOrWhiteSpace(ModoPendientes) Then
            SeleccionarEstado(ModoPendientes)
        End If

        ' Set before the first query, so later combo and legend changes are live.
        cargoForm = True
        Await Consultar()
        txbFechaDesde.Enfocar()
    End Sub

    ''' <summary>
    ''' Shows the loading overlay while the tercero list is fetched on a worker thread. The Catch
    ''' removes the overlay before the message so the dialog is not covered, and Finally removes it
    ''' again on every path.
    ''' </summary>
    Private Async Function CargarTerceros() As Task
        Try
            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            ' On failure the error is shown and the tercero search keeps its previous list.
            ListaTercerosEstablecimientos = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD())
            txbTercero.ListaDatos = ListaTercerosEstablecimientos
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar($"No fue posible cargar los terceros, revise la conexion con el servidor. {ex.Message}", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

    Private Async Function CargarUsuarios() As Task
        Dim lista As New List(Of CodigoNombreTipo) From {
            New CodigoNombreTipo With {.Codigo = "", .Nombre = "TODOS"}}
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetUsuariosModificaDocumentos())
        If Not IsNothing(respuesta.Item1) AndAlso respuesta.Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(respuesta.Item2) Then
            For Each usuario In respuesta.Item2
                lista.Add(New CodigoNombreTipo With {.Codigo = usuario.Nombre, .Nombre = usuario.Nombre})
            Next
        End If
        cbxUsuario.ItemsSource = lista
        cbxUsuario.SelectedIndex = 0
    End Function

    ' Carga las opciones de los combos de origen y estado.
    Private Sub CargarFiltros()
        ' Origin codes are sent to the server as given, with "" for all. The two text state codes
        ' are not numeric, so GetEstadoSeleccionado turns them into -1 (no local state filter),
        ' while GetPendientesSeleccionado passes them to the server. Items are matched by code,
        ' not by position, so their order can change freely.
        cbxOrigen.ItemsSource = New List(Of CodigoNombreTipo) From {
            New CodigoNombreTipo With {.Codigo = "", .Nombre = "Todos"},
            New CodigoNombreTipo With {.Codigo = "IN", .Nombre = "Inventario"},
            New CodigoNombreTipo With {.Codigo = "CT", .Nombre = "Contable"}}
        cbxOrigen.SelectedIndex = 0

        cbxEstado.ItemsSource = New List(Of CodigoNombreTipo) From {
            New CodigoNombreTipo With {.Codigo = "-1", .Nombre = "Todos"},
            New CodigoNombreTipo With {.Codigo = "0", .Nombre = "Sin Revisar"},
            New CodigoNombreTipo With {.Codigo = "2", .Nombre = "Con Observacion"},
            New CodigoNombreTipo With {.Codigo = "3", .Nombre = "Observacion Resuelta"},
            New CodigoNombreTipo With {.Codigo = "1", .Nombre = "Conforme"},
            New CodigoNombreTipo With {.Codigo = "RESPONDER", .Nombre = "Mis obs. por responder"},
            New CodigoNombreTipo With {.Codigo = "CERRAR", .Nombre = "Respondidas por cerrar"}}
        cbxEstado.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Each Dato must match a DocumentoAuditoria property name for the column to bind. Only Valor
    ''' gets a footer sum.
    ''' </summary>
    Private Sub CrearGrillaDocumentos()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "OrigenTexto", .Titulo = "Origen", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Doc", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .CriterioFiltro = ClauseType.BeginsWith})
        lista.Add(New ColumnaGrilla With {.Dato = "TipoDocumento", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha Doc.", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Identificacion", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .CriterioFiltro = ClauseType.BeginsWith})
        lista.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Creado Por", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "DiasCaptura", .Titulo = "Dias Captura", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Modificado", .Titulo = "Modificado", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "EstadoDocumentoTexto", .Titulo = "Estado Doc.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "EstadoRevisionTexto", .Titulo = "Revision", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "UsuarioRevision", .Titulo = "Reviso", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridDocumentos.Columnas = lista

        ' Clearing first leaves the Valor sum as the only footer total.
        gridDocumentos.AgregarTotalesAColumna.Clear()
        gridDocumentos.AgregarSumasTotalesAgrid(New List(Of GridSummaryItem) From {
            New GridSummaryItem With {.FieldName = "Valor", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:N2}", .ShowInColumn = "Valor"}})

    End Sub

    ' Condiciones sobre todo el renglon segun el estado de revision del documento.
    Private Sub CrearCondicionesGrilla()
        ' The enum values are concatenated into the criteria text as numbers. The background
        ' colours match the ones PintarEstadoRevision uses for the same states, so the two should
        ' change together. The fourth rule uses the literal 0, the same code the state combo uses
        ' for "Sin Revisar", to highlight modified documents not yet reviewed.
        gridDocumentos.FormatoCondiciones.Clear()
        gridDocumentos.FormatoCondiciones.Add(New FormatCondition With {.ApplyToRow = True, .Expression = "[EstadoRevision] = " & RevisionDocumento.EstadoRevision.Conforme,
                                                                        .Format = New Format With {.Background = New SolidColorBrush(Color.FromRgb(&HE8, &HF5, &HE9))}})
        gridDocumentos.FormatoCondiciones.Add(New FormatCondition With {.ApplyToRow = True, .Expression = "[EstadoRevision] = " & RevisionDocumento.EstadoRevision.ConObservacion,
                                                                        .Format = New Format With {.FontWeight = FontWeights.Bold, .Background = New SolidColorBrush(Color.FromRgb(&HFD, &HE0, &HE0))}})
        gridDocumentos.FormatoCondiciones.Add(New FormatCondition With {.ApplyToRow = True, .Expression = "[EstadoRevision] = " & RevisionDocumento.EstadoRevision.Resuelta,
                                                                        .Format = New Format With {.Background = New SolidColorBrush(Color.FromRgb(&HE3, &HED, &HFB))}})
        gridDocumentos.FormatoCondiciones.Add(New FormatCondition With {.ApplyToRow = True, .Expression = "[EstadoRevision] = 0 AND [Modificado] = True",
                                                                        .Format = New Format With {.Background = New SolidColorBrush(Color.FromRgb(&HFF, &HF3, &HE0))}})
        gridDocumentos.FormatoCondiciones.Add(New FormatCondition With {.ApplyToRow = True, .Expression = "[EstadoAprobacion] = 3",
                                                                        .Format = New Format With {.Foreground = New SolidColorBrush(Color.FromRgb(&H75, &H75, &H75)), .TextDecorations = TextDecorations.Strikethrough}})
    End Sub

    ''' <summary>
    ''' Lines of an inventory document. CargarEvidencia fills this grid only for documents that are
    ''' not accounting ones. Quantity, sale, VAT and total are summed in the footer.
    ''' </summary>
    Private Sub CrearGrillaContenido()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Producto", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Producto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .CriterioFiltro = ClauseType.BeginsWith})
        lista.Add(New ColumnaGrilla With {.Dato = "CantidadPresentacion", .Titulo = "Cantidad", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "ValUnidad", .Titulo = "Vr. Unitario", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "ValorVenta", .Titulo = "Vr. Venta", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "ValorIva", .Titulo = "Vr. Iva", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "ValorTotal", .Titulo = "Total", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        gridContenido.Columnas = lista

        gridContenido.AgregarTotalesAColumna.Clear()
        gridContenido.AgregarSumasTotalesAgrid(New List(Of GridSummaryItem) From {
            New GridSummaryItem With {.FieldName = "CantidadPresentacion", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:N2}", .ShowInColumn = "CantidadPresentacion"},
            New GridSummaryItem With {.FieldName = "ValorVenta", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:N2}", .ShowInColumn = "ValorVenta"},
            New GridSummaryItem With {.FieldName = "ValorIva", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:N2}", .ShowInColumn = "ValorIva"},
            New GridSummaryItem With {.FieldName = "ValorTotal", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:N2}", .ShowInColumn = "ValorTotal"}})
    End Sub

    ''' <summary>
    ''' Journal entry lines, with debit and credit totals side by side so the reviewer can compare
    ''' them. Fixed widths keep the numbers aligned, and Detalle takes the remaining space with at
    ''' least 300.
    ''' </summary>
    Private Sub CrearGrillaAsiento()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 50, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 90, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "CuentaNombre", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 240, .AlineacionHeader = HorizontalAlignment.Center, .CriterioFiltro = ClauseType.BeginsWith})
        lista.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .Ancho = 110, .AlineacionHeader = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AnchoMinimo = 300, .AlineacionHeader = HorizontalAlignment.Center, .CriterioFiltro = ClauseType.BeginsWith})
        lista.Add(New ColumnaGrilla With {.Dato = "Debitos", .Titulo = "Debito", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .Ancho = 130, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        lista.Add(New ColumnaGrilla With {.Dato = "Creditos", .Titulo = "Credito", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N2", .Ancho = 130, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        gridAsiento.Columnas = lista

        gridAsiento.AgregarTotalesAColumna.Clear()
        gridAsiento.AgregarSumasTotalesAgrid(New List(Of GridSummaryItem) From {
            New GridSummaryItem With {.FieldName = "Debitos", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:N2}", .ShowInColumn = "Debitos"},
            New GridSummaryItem With {.FieldName = "Creditos", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:N2}", .ShowInColumn = "Creditos"}})
    End Sub

    ''' <summary>
    ''' Transaction log of the document. It is filled from the billing or the accounting API,
    ''' depending on the document kind.
    ''' </summary>
    Private Sub CrearGrillaBitacora()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "FechaSys", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Accion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Terminal", .Titulo = "Terminal", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Motivo", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .CriterioFiltro = ClauseType.BeginsWith})
        gridBitacora.Columnas = lista
    End Sub

    ''' <summary>
    ''' Review comments taken from the Comentarios of the document's revision. The Descripcion field
    ''' is shown under the title "Tipo".
    ''' </summary>
    Private Sub CrearGrillaObservaciones()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "FechaSys", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.FechaHora, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Usuario", .Titulo = "Usuario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        lista.Add(New ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Comentario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .CriterioFiltro = ClauseType.BeginsWith})
        gridObservaciones.Columnas = lista
    End Sub

    ' Indicadores reflejan el estado de observaciones y la cobertura de revision.
    Private Sub ActualizarIndicadores()
        ' Counts run over the whole ListaDocumentos, not the filtered grid, so these labels do not
        ' change when legend boxes are toggled. They go by EstadoRevision alone. A rejected
        ' document reviewed as conforme therefore adds to lbConformes here, but to the Rechazados
        ' legend box.
        Dim sinRevisar = ListaDocumentos.Where(Function(d) d.EstadoRevision = RevisionDocumento.EstadoRevision.SinRevisar).Count
        Dim observados = ListaDocumentos.Where(Function(d) d.EstadoRevision = RevisionDocumento.EstadoRevision.ConObservacion).Count
        Dim resueltos = ListaDocumentos.Where(Function(d) d.EstadoRevision = RevisionDocumento.EstadoRevision.Resuelta).Count
        Dim conformes = ListaDocumentos.Where(Function(d) d.EstadoRevision = RevisionDocumento.EstadoRevision.Conforme).Count

        lbSinRevisar.Text = sinRevisar.ToString("N0")
        lbConObservacion.Text = observados.ToString("N0")
        lbResueltos.Text = resueltos.ToString("N0")
        lbConformes.Text = conformes.ToString("N0")

        ' Valor tocado = documentos ya revisados (cualquier estado distinto de sin revisar).
        Dim totalDocumentos = ListaDocumentos.Count
        ' Worked example: 20 documents with 5 unreviewed gives 15 reviewed. valorTocado sums Valor
        ' over those 15 only, while valorTotal sums all 20.
        Dim revisados = totalDocumentos - sinRevisar
        Dim valorTotal = ListaDocumentos.Sum(Function(d) d.Valor)
        Dim valorTocado = ListaDocumentos.Where(Function(d) d.EstadoRevision <> RevisionDocumento.EstadoRevision.SinRevisar).Sum(Function(d) d.Valor)

        ' An empty result reads as "no pending observations" when the last query used a pending
        ' filter, and as "no documents in the period" otherwise.
        If totalDocumentos = 0 Then
            lbCobertura.Text = If(String.IsNullOrEmpty(PendientesConsultados), "No hay documentos en el periodo consultado.", "No hay observaciones pendientes.")
        Else
            ' Continuing the example: 15 / 20 * 100 = 75, shown as "75.0 %" with N1.
            Dim porcentaje As Double = CDbl(revisados) / CDbl(totalDocumentos) * 100
            lbCobertura.Text = $"Revisados {revisados:N0} de {totalDocumentos:N0} documentos ({porcentaje:N1} %) - {valorTocado:N0} de {valorTotal:N0}"
            ' The observation breakdown is added only when at least one document is
            ' ConObservacion. EsperaRespuesta and EsperaCierre are still counted over the whole
            ' list.
            If observados > 0 Then
                Dim porResponder = ListaDocumentos.Where(Function(d) d.EsperaRespuesta).Count
                Dim porCerrar = ListaDocumentos.Where(Function(d) d.EsperaCierre).Count
                lbCobertura.Text &= $"   |   Observaciones: {porResponder:N0} por responder, {porCerrar:N0} respondidas por cerrar"
            End If
        End If
    End Sub

#Region "Consulta"

    ''' <summary>
    ''' Returns the control's value as text, or "" when nothing is selected, so callers never get
    ''' Nothing.
    ''' </summary>
    Private Function GetValorCombo(ByVal combo As PeldenixTexto) As String
        If IsNothing(combo.ValordelControl) Then
            Return ""
        Else
            Return combo.ValordelControl.ToString
        End If
    End Function

    ''' <summary>
    ''' Any non-numeric value, including "", "RESPONDER" and "CERRAR", yields -1, which
    ''' MostrarDocumentosFiltrados reads as "all states". For example, "2" yields 2 and "CERRAR"
    ''' yields -1.
    ''' </summary>
    Private Function GetEstadoSeleccionado() As Integer
        Dim valor As Integer
        If Not Integer.TryParse(GetValorCombo(cbxEstado), valor) Then Return -1
        Return valor
    End Function

    ' Devuelve "RESPONDER" o "CERRAR" cuando el combo de estado apunta a un
    ' filtro de pendientes; vacio en otro caso.
    Private Function GetPendientesSeleccionado() As String
        Dim valor = GetValorCombo(cbxEstado)
        Return If(valor = "RESPONDER" OrElse valor = "CERRAR", valor, "")
    End Function

    ' Selecciona una opcion del combo de estado desde codigo.
    Private Sub SeleccionarEstado(ByVal valor As String)
        ' Changing the value changes the selection, which runs cbxEstado_SelectionChanged once
        ' cargoForm is True. MostrarPendientes relies on that event to trigger the query.
        cbxEstado.ValordelControl = valor
    End Sub

    ''' <summary>
    ''' Reads every filter, queries the server, and on success replaces ListaDocumentos and
    ''' refreshes the legend, the grid and the counters. Fields that fail to parse keep their
    ''' defaults (Date.MinValue, 0 tercero, 0 minimum value) and are sent as they are. The numeric
    ''' review state is not sent; MostrarDocumentosFiltrados applies it locally afterwards. There is
    ''' no Catch, so exceptions propagate to the calling handler after Finally has reset the overlay
    ''' and Ocupado.
    ''' </summary>
    Private Async Function Consultar() As Task
        If Ocupado Then Return
        Ocupado = True
        Try
            Dim fechaDesde As Date = Date.MinValue
            Dim fechaHasta As Date = Date.MinValue
            Date.TryParse(CStr(txbFechaDesde.ValordelControl), fechaDesde)
            Date.TryParse(CStr(txbFechaHasta.ValordelControl), fechaHasta)

            Dim tercero As Long = 0
            If Not IsNothing(txbTercero.ValordelControl) Then
                ' Digits only: "900123" gives 900123, while text with letters leaves the filter at
                ' 0.
                Long.TryParse(txbTercero.ValordelControl.ToString, tercero)
            End If

            Dim valorDesde As Decimal = 0
            If Not IsNothing(txbValorDesde.ValordelControl) Then
                ' NumberStyles.Any with the current culture accepts group separators and a
                ' currency symbol in the minimum value.
                Decimal.TryParse(txbValorDesde.ValordelControl.ToString, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, valorDesde)
            End If

            Dim origen = GetValorCombo(cbxOrigen)
            Dim pendientes = GetPendientesSeleccionado()
            Dim usuario = GetValorCombo(cbxUsuario)

            PeldenixCargando.SetCargando(Me, "Cargando documentos del periodo...")
            Dim respuesta = Await Task.Run(Function() ApiAuditoria.GetDocumentosAuditoria(fechaDesde, fechaHasta, origen, 0, -1, tercero, usuario, valorDesde, pendientes))
            ' The overlay is removed here so the error dialogs below are not hidden behind it.
            ' Finally removes it again if the call throws.
            PeldenixCargando.RemoveCargando(Me)

            ' A missing status counts as a connection failure. On either failure, ListaDocumentos,
            ' the grid and PendientesConsultados keep their previous contents.
            If IsNothing(respuesta.Item1) Then
                PeldenixMensaje.Mostrar("No fue posible consultar los documentos, revise la conexion con el servidor.", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If
            If respuesta.Item1.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "Error consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            ' PendientesConsultados is assigned only after a successful query, so a failed one
            ' cannot convince the state combo that the pending list is already loaded.
            ' ActualizarIndicadores comes after that assignment because it reads it.
            ListaDocumentos = If(respuesta.Item2, New List(Of DocumentoAuditoria))
            PendientesConsultados = pendientes
            ActualizarConteosLeyenda()
            MostrarDocumentosFiltrados()
            ActualizarIndicadores()
        Finally
            PeldenixCargando.RemoveCargando(Me)
            Ocupado = False
        End Try
    End Function

    ''' <summary>
    ''' Entry point for other modules when the control is already open. If the combo already shows
    ''' this mode, setting it again would not raise a selection change, so the query is run
    ''' directly. Otherwise the new selection triggers cbxEstado_SelectionChanged, which refetches
    ''' because the mode differs from PendientesConsultados.
    ''' </summary>
    Public Async Sub MostrarPendientes(ByVal modo As String)
        ModoPendientes = modo
        If GetValorCombo(cbxEstado) = modo Then
            Await Consultar()
        Else
            SeleccionarEstado(modo)
        End If
    End Sub

    ' Filtra la ListaDocumentos local sin ir al servidor, por estado de revision
    ' y por las casillas seleccionadas en la leyenda.
    Private Sub MostrarDocumentosFiltrados()
        ' A document is shown only if it matches the state (any state when -1) and its legend box
        ' is checked. The selection is cleared first because the selected row may drop out of the
        ' new list, leaving the detail panel out of step with the grid.
        Dim estado = GetEstadoSeleccionado()
        Dim docs = ListaDocumentos.Where(Function(d) (estado < 0 OrElse d.EstadoRevision = estado) AndAlso VisibleSegunLeyenda(d)).ToList
        LimpiarSeleccion()
        gridDocumentos.Datos = Nothing
        gridDocumentos.Datos = docs
    End Sub

    ''' <summary>
    ''' Origin is a server-side filter, so every change after loading means a new query.
    ''' </summary>
    Private Async Sub cbxOrigen_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If cargoForm Then
            Await Consultar()
        End If
    End Sub

    ''' <summary>
    ''' The user filter is also server-side and always re-queries once loaded.
    ''' </summary>
    Private Async Sub cbxUsuario_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If cargoForm Then
            Await Consultar()
        End If
    End Sub

    Private Async Sub cbxEstado_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If Not cargoForm Then Return
        If GetPendientesSeleccionado() <> PendientesConsultados Then
            Await Consultar()
        Else
            MostrarDocumentosFiltrados()
        End If
    End Sub

    ''' <summary>
    ''' Manual refresh. It is ignored while another query or save is in progress.
    ''' </summary>
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub

    ''' <summary>
    ''' Enter in any of these fields re-runs the query; other keys are ignored.
    ''' </summary>
    Private Async Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Await Consultar()
        End If
    End Sub

    Private Async Sub txbTercero_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Await Consultar()
        End If
    End Sub

    Private Async Sub txbFiltro_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            Await Consultar()
        End If
    End Sub

#End Region

#Region "Leyenda"

    ' La casilla real asignada a cada documento: modificado sin revisar cuenta
    ' como "Modificado", y rechazado siempre cuenta como "Rechazado".
    Private Function CasillaDeLeyenda(ByVal documento As DocumentoAuditoria) As PeldenixIndicadorSeleccionable
        ' The order of checks sets the precedence: rejected, then modified-and-unreviewed, then
        ' the review state. Every document falls in exactly one box, so the six legend counts add
        ' up to ListaDocumentos.Count. A rejected document marked conforme is hidden when
        ' "Rechazados" is unchecked, even if "Conformes" is checked.
        If documento.Rechazado Then Return chbRechazados
        If documento.Modificado AndAlso documento.SinRevisar Then Return chbModificados
        Select Case documento.EstadoRevision
            Case RevisionDocumento.EstadoRevision.Conforme : Return chbConformes
            Case RevisionDocumento.EstadoRevision.ConObservacion : Return chbObservados
            Case RevisionDocumento.EstadoRevision.Resuelta : Return chbResueltos
            Case Else : Return chbSinRevisar
        End Select
    End Function

    ''' <summary>
    ''' Visibility depends on one box only, the one CasillaDeLeyenda picks.
    ''' </summary>
    Private Function VisibleSegunLeyenda(ByVal documento As DocumentoAuditoria) As Boolean
        Return CasillaDeLeyenda(documento).Seleccionado
    End Function

    ''' <summary>
    ''' The same fixed set is used to capture the original captions and to rebuild the counts.
    ''' </summary>
    Private Function CasillasLeyenda() As PeldenixIndicadorSeleccionable()
        Return {chbSinRevisar, chbObservados, chbResueltos, chbConformes, chbModificados, chbRechazados}
    End Function

    ' Agrega los conteos (cantidad de documentos por estado) al texto de cada
    ' casilla de la leyenda a partir de la lista ya consultada
    Private Sub ActualizarConteosLeyenda()
        ' Boxes are compared by reference with Is, so each count is the number of documents
        ' CasillaDeLeyenda assigns to that exact control. The caption is rebuilt from its stored
        ' original each time.
        For Each casilla In CasillasLeyenda()
            Dim conteo = ListaDocumentos.Where(Function(d) CasillaDeLeyenda(d) Is casilla).Count
            casilla.Texto = $"{TextosLeyenda(casilla)} ({conteo:N0})"
        Next
    End Sub

    ''' <summary>
    ''' Toggling a box only re-filters the list already loaded; it never queries the server.
    ''' </summary>
    Private Sub Leyenda_CambiaSeleccion(ByVal sender As Object, ByVal e As EventArgs)
        If cargoForm Then
            MostrarDocumentosFiltrados()
        End If
    End Sub

#End Region

#Region "Detalle"

    ''' <summary>
    ''' A null selection, as when the grid source is replaced, resets the detail panel and disables
    ''' the actions. Otherwise the header, the state badge and the buttons update at once, before
    ''' the evidence loads.
    ''' </summary>
    Private Async Sub gridDocumentos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim documento = TryCast(gridDocumentos.ItemSeleccionado, DocumentoAuditoria)
        If IsNothing(documento) Then
            LimpiarSeleccion()
            Return
        End If

        DocumentoSeleccionado = documento
        lbDocumentoSeleccionado.Text = $"{documento.OrigenTexto}   {documento.Doc}   -   {documento.Tercero} {documento.Nombre}"
        If documento.Rechazado Then
            ' Rejected documents also show who decided it and when, in 12-hour time.
            lbDocumentoSeleccionado.Text &= $"   -   RECHAZADO por {documento.UsuarioAprobacion} ({documento.FechaAprobacion:dd/MM/yyyy hh:mm tt}), nunca afecto inventario ni contabilidad"
        End If
        lbUsuarioCreo.Text = $"{documento.Usuario} ({documento.FechaSistema:dd/MM/yyyy hh:mm tt})"
        lbValorDocumento.Text = documento.Valor.ToString("N2")
        PintarEstadoRevision(documento)
        HabilitarAcciones(documento)
        Await CargarEvidencia(documento)
    End Sub

    ''' <summary>
    ''' The four grids are cleared first so the previous document's evidence never shows while
    ''' loading or after a failure. A document that is not an accounting one gets inventory lines
    ''' and a billing log. An accounting document gets only the accounting log, so its content grid
    ''' stays empty. Each call that fails or returns a non-OK status leaves just its own grid empty;
    ''' exceptions stop the rest and show one message.
    ''' </summary>
    Private Async Function CargarEvidencia(ByVal documento As DocumentoAuditoria) As Task
        gridContenido.Datos = Nothing
        gridAsiento.Datos = Nothing
        gridBitacora.Datos = Nothing
        gridObservaciones.Datos = Nothing
        Try
            PeldenixCargando.SetCargando(Me, "Cargando documento...")
            If Not documento.EsContable Then
                Dim respuestaMovimientos = Await Task.Run(Function() ApiFacturacion.GetMovimientosInventarioPorDocumento(documento.Documento))
                If Not IsNothing(respuestaMovimientos.Item1) AndAlso respuestaMovimientos.Item1.Resultado = ApiEstado.OK Then
                    ' Lines are ordered by Item, whatever order the server returns them in.
                    gridContenido.Datos = respuestaMovimientos.Item2.OrderBy(Function(m) m.Item).ToList
                End If

                Dim respuestaBitacora = Await Task.Run(Function() ApiFacturacion.GetTransaccionesDocumento(documento.Documento, Nothing, 0, 0, Nothing, Nothing, Nothing))
                If Not IsNothing(respuestaBitacora.Item1) AndAlso respuestaBitacora.Item1.Resultado = ApiEstado.OK Then
                    gridBitacora.Datos = respuestaBitacora.Item2
                End If
            Else
                Dim respuestaBitacora = Await Task.Run(Function() ApiContabilidad.GetTransaccionesDocumentoContable(documento.Documento, Nothing, 0, 0, Nothing, Nothing, Nothing))
                If Not IsNothing(respuestaBitacora.Item1) AndAlso respuestaBitacora.Item1.Resultado = ApiEstado.OK Then
                    gridBitacora.Datos = respuestaBitacora.Item2
                End If
            End If

            ' Any document linked to an accounting document (DocumentoContable > 0) shows that
            ' journal entry, inventory documents included.
            If documento.DocumentoContable > 0 Then
                Dim respuestaAsiento = Await Task.Run(Function() ApiContabilidad.GetDocumento(documento.DocumentoContable, True, 0, Nothing, 0, 0, False))
                ' The Count check guards First. Only the first returned document is shown, through
                ' its Movimientos.
                If Not IsNothing(respuestaAsiento.Item1) AndAlso respuestaAsiento.Item1.Resultado = ApiEstado.OK AndAlso respuestaAsiento.Item2.Count > 0 Then
                    gridAsiento.Datos = CType(respuestaAsiento.Item2.First, ElreNor.Documento).Movimientos
                End If
            End If

            ' Runs inside the Try, so its exceptions are reported by the same message.
            Await CargarObservaciones(documento)
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar($"No fue posible cargar el detalle del documento {documento.Doc}: {ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

    ''' <summary>
    ''' Any missing status, non-OK result or missing revision leaves the observation grid empty
    ''' rather than showing an error.
    ''' </summary>
    Private Async Function CargarObservaciones(ByVal documento As DocumentoAuditoria) As Task
        Dim respuesta = Await Task.Run(Function() ApiAuditoria.GetRevisionDocumento(documento.Origen, documento.Documento))
        If IsNothing(respuesta.Item1) OrElse respuesta.Item1.Resultado <> ApiEstado.OK OrElse IsNothing(respuesta.Item2) Then
            gridObservaciones.Datos = Nothing
        Else
            gridObservaciones.Datos = respuesta.Item2.Comentarios
        End If
    End Function

    ''' <summary>
    ''' Sin Revisar and any other unlisted state keep the default grey. BrushConverter parses the
    ''' "#RRGGBB" strings, and the backgrounds match the row colours set in CrearCondicionesGrilla.
    ''' </summary>
    Private Sub PintarEstadoRevision(ByVal documento As DocumentoAuditoria)
        lbEstadoRevision.Text = documento.EstadoRevisionTexto
        Dim fondo As String = "#E4E8EE"
        Dim texto As String = "#5A6472"
        Select Case documento.EstadoRevision
            Case RevisionDocumento.EstadoRevision.Conforme : fondo = "#E8F5E9" : texto = "#1B5E20"
            Case RevisionDocumento.EstadoRevision.ConObservacion : fondo = "#FDE0E0" : texto = "#8A1B1B"
            Case RevisionDocumento.EstadoRevision.Resuelta : fondo = "#E3EDFB" : texto = "#0D47A1"
        End Select
        brdEstadoRevision.Background = CType(New BrushConverter().ConvertFromString(fondo), SolidColorBrush)
        lbEstadoRevision.Foreground = CType(New BrushConverter().ConvertFromString(texto), SolidColorBrush)
    End Sub

    ''' <summary>
    ''' Resets the detail panel to its "nothing selected" state. "0,00" is fixed text, not a
    ''' formatted number.
    ''' </summary>
    Private Sub LimpiarSeleccion()
        DocumentoSeleccionado = Nothing
        gridContenido.Datos = Nothing
        gridAsiento.Datos = Nothing
        gridBitacora.Datos = Nothing
        gridObservaciones.Datos = Nothing
        lbDocumentoSeleccionado.Text = "Ninguno seleccionado"
        lbUsuarioCreo.Text = "..."
        lbEstadoRevision.Text = "Sin Revisar"
        lbValorDocumento.Text = "0,00"

        HabilitarAcciones(Nothing)
    End Sub

    ''' <summary>
    ''' With a document selected, preview is always allowed. Conforme needs the audit permission and
    ''' no open observation, and Observe needs only the audit permission. Reply needs the reply
    ''' permission and an open observation, and Close needs the audit permission and an open
    ''' observation. For example, a user with only the reply permission on a document with an open
    ''' observation gets Preview and Reply.
    ''' </summary>
    Private Sub HabilitarAcciones(ByVal documento As DocumentoAuditoria)
        If IsNothing(documento) Then
            btnVerDocumento.IsEnabled = False
            btnConforme.IsEnabled = False
            btnObservar.IsEnabled = False
            btnResponder.IsEnabled = False
            btnCerrar.IsEnabled = False
            Return
        End If

        Dim conObservacion = documento.TieneObservacionAbierta
        btnVerDocumento.IsEnabled = True
        btnConforme.IsEnabled = PuedeAuditar AndAlso Not conObservacion
        btnObservar.IsEnabled = PuedeAuditar
        ' If(Not X, False, y) evaluates the same as X AndAlso y.
        btnResponder.IsEnabled = If(Not PuedeResponder, False, conObservacion)
        btnCerrar.IsEnabled = If(Not PuedeAuditar, False, conObservacion)
    End Sub

    ''' <summary>
    ''' Accounting documents open the voucher print view and the others the document print view,
    ''' both keyed by the document's sequence number.
    ''' </summary>
    Private Sub btnVerDocumento_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(DocumentoSeleccionado) Then Return
        If DocumentoSeleccionado.EsContable Then
            PeldenixVentana.Mostrar(New ZentaVo.frmComprobantePrint With {.SecuencialDocumento = DocumentoSeleccionado.Documento},
                                 "Vista Previa del Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0, 0, 0)
        Else
            PeldenixVentana.Mostrar(New frmDocumentoPrint With {.SecuencialDocumento = DocumentoSeleccionado.Documento},
                                 "Vista Previa del Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Every action button goes through EjecutarAccion; only the comment type differs.
    ''' </summary>
    Private Async Sub btnConforme_Click(sender As Object, e As RoutedEventArgs)
        Await EjecutarAccion(RevisionComentario.TipoComentario.MarcaConforme)
    End Sub

    Private Async Sub btnObservar_Click(sender As Object, e As RoutedEventArgs)
        Await EjecutarAccion(RevisionComentario.TipoComentario.Observacion)
    End Sub

    Private Async Sub btnResponder_Click(sender As Object, e As RoutedEventArgs)
        Await EjecutarAccion(RevisionComentario.TipoComentario.Respuesta)
    End Sub

    Private Async Sub btnCerrar_Click(sender As Object, e As RoutedEventArgs)
        Await EjecutarAccion(RevisionComentario.TipoComentario.Cierre)
    End Sub

    ''' <summary>
    ''' The selected document is copied to a local before the modal comment popup. A Nothing result
    ''' means the user cancelled and nothing is saved. Ocupado is checked at entry but set only
    ''' after the popup, so an ongoing query blocks the action while the popup itself does not. A
    ''' Return on failure skips the refresh below.
    ''' </summary>
    Private Async Function EjecutarAccion(ByVal tipo As RevisionComentario.TipoComentario) As Task
        If IsNothing(DocumentoSeleccionado) OrElse Ocupado Then Return
        Dim documento As DocumentoAuditoria = DocumentoSeleccionado

        Dim comentario As Object = PeldenixVentana.Mostrar(New frmPopUpComentarioAuditoria With {
                                                            .DescripcionDocumento = $"{documento.OrigenTexto} {documento.Doc} - {documento.Nombre}",
                                                            .TipoAccion = tipo},
                                                        "Revision del Documento", Me, 0, 0, False, False, 0, SizeToContent.Manual, 0, 0, 0)
        If IsNothing(comentario) Then Return

        Ocupado = True
        Try
            PeldenixCargando.SetCargando(Me, "Guardando revision...")
            ' Whatever the popup returned is sent as text with the chosen action.
            Dim texto As String = comentario.ToString
            Dim respuesta As ApiResponse = Nothing
            Select Case tipo
                Case RevisionComentario.TipoComentario.MarcaConforme
                    respuesta = Await Task.Run(Function() ApiAuditoria.MarcarDocumentoConforme(documento.Origen, documento.Documento, texto))
                Case RevisionComentario.TipoComentario.Observacion
                    respuesta = Await Task.Run(Function() ApiAuditoria.ObservarDocumento(documento.Origen, documento.Documento, texto))
                Case RevisionComentario.TipoComentario.Respuesta
                    respuesta = Await Task.Run(Function() ApiAuditoria.ResponderObservacionDocumento(documento.Origen, documento.Documento, texto))
                Case RevisionComentario.TipoComentario.Cierre
                    respuesta = Await Task.Run(Function() ApiAuditoria.CerrarObservacionDocumento(documento.Origen, documento.Documento, texto))
            End Select
            PeldenixCargando.RemoveCargando(Me)

            ' A missing response counts as a connection failure; a non-OK one shows the server's
            ' detail text.
            If IsNothing(respuesta) Then
                PeldenixMensaje.Mostrar("No fue posible guardar la revision, revise la conexion con el servidor.", "Error de Conexion", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If
            If respuesta.Resultado <> ApiEstado.OK Then
                PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "No se pudo guardar la revision", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If

            PeldenixNotificacion.Mostrar($"Revision del documento {documento.Doc} guardada", "Auditoria", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            Ocupado = False
        End Try

        ' This runs after Finally has cleared Ocupado, because Consultar would return at once
        ' otherwise. The refresh also clears the selection through MostrarDocumentosFiltrados, so
        ' the detail panel is empty after a save. The main window's audit notice is refreshed
        ' last.
        Await Consultar()
        frmPrincipal.RefrescarAvisoAuditoria()
    End Function

    ''' <summary>
    ''' Closes the hosting window with a Nothing result.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

End Class
