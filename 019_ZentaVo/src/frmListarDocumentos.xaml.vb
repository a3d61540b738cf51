' A WPF user control that searches accounting documents by office, date range, voucher type and
' number range, lists them in a grid with totals, and from those results opens a document's
' entries, previews a report or exports to Excel. On first load it sets icons, grid columns and
' default dates, then loads offices and then voucher types under one loading overlay, and finally
' registers as an observer so later change events reload those two lists. Each search runs the
' service call on a worker thread. It keeps the returned rows together with the dates and type
' that produced them, and printing reuses that snapshot rather than the current filter fields.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports ElreNor
Imports System.Windows.Documents
Imports PrireNor
Imports ElreNor.ApiContabilidad
Imports MelnoLia

Public Class frmListarDocumentos
    Implements IObserver
    ''' <summary>
    ''' First day of the month of the working date, computed once per instance; for a working date
    ''' of 14 March this is 1 March.
    ''' </summary>
    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)
    ''' <summary>
    ''' Adding one month to the first day and subtracting one day gives the month's last day, e.g. 1
    ''' March becomes 1 April, then 31 March, which also covers February and leap years.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = (New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)).AddMonths(1).AddDays(-1)
    ''' <summary>
    ''' Rows of the last search; starting empty means the totals sum to 0 before any search.
    ''' </summary>
    Private ListaComprobantes As List(Of Documento) = New List(Of Documento)
    ''' <summary>
    ''' Search snapshot: these three fields are written only by BtnBuscar_Click and read by
    ''' BtnImprimir_Click, so the report heading matches the rows shown even if the filters are
    ''' edited later.
    ''' </summary>
    Private fechaDesdeBusqueda As Date
    Private fechaHastaBusqueda As Date
    Private tipoBusqueda As Comprobante
    ''' <summary>
    ''' Set on the first Loaded event; WPF can raise Loaded again when the control re-enters the
    ''' visual tree, and this flag keeps setup and Observable.Attach from running twice.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each column's Dato names the Documento property it binds to, and TipoDato selects how the
    ''' grid formats it.
    ''' </summary>
    Private Sub CrearGrillaListaComprobantes()

        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "FechaDocumento", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NumeroDocumento", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Decripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Debitos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "Valor", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "TotalMovimientos", .Titulo = "Items", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Me.gridListaComprobantes.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Moves focus to the search button once the last filter field is left, so the next key press
    ''' acts on the search.
    ''' </summary>
    Private Sub TxbNumeroHasta_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnBuscar)
    End Sub

    ''' <summary>
    ''' Restores the default filters: no type, the current month, numbers 0 through 9999999999
    ''' (which still fits in the Long parsed by GetListaComprobantes) and status "T". It empties the
    ''' grid and disables print and export. The office, ListaComprobantes and the search snapshot
    ''' are left as they are.
    ''' </summary>
    Private Sub Limpiar()

        txbTipo.ValordelControl = Nothing
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta
        txbNumeroDesde.ValordelControl = "0"
        txbNumeroHasta.ValordelControl = "9999999999"
        cbxEstado.ValordelControl = "T"
        lbDebitos.Text = "$0.00"
        lbCreditos.Text = "$0.00"
        gridListaComprobantes.Datos = Nothing
        btnExportar.IsEnabled = False
        btnImprimir.IsEnabled = False

    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Sums Valor over the current rows and formats it with a currency pattern; for example 1234.5
    ''' shows as "$1,234.50", and an empty list shows "$0.00".
    ''' </summary>
    Private Sub CalcularSaldos()

        Dim tdebitos = ListaComprobantes.Sum(Function(d) d.Valor)
        Dim tcreditos = ListaComprobantes.Sum(Function(d) d.Valor)

        lbDebitos.Text = (tdebitos).ToString("$#,##0.00")
        lbCreditos.Text = (tcreditos).ToString("$#,##0.00")

    End Sub
    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)
        Me.gridListaComprobantes.ExportarExcel("", Nothing)
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Fetches voucher types on a worker thread so the UI stays responsive. On failure it shows the
    ''' service's message and keeps the combo's previous list. It always returns True, so callers
    ''' only await completion.
    ''' </summary>
    Async Function CargarComprobantes() As Task(Of Boolean)

        'Cargar El Combo Con Los diferentes tipos de Comprobante
        Dim resComp = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, 0, True, 0, False, False))
        If resComp.Item1.Resultado = ApiEstado.OK Then
            Me.txbTipo.ListaDatos = resComp.Item2
        Else
            PeldenixMensaje.Mostrar(resComp.Item1.DetalleTexto, "Error consultando comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function
    ''' <summary>
    ''' Builds the query from the current filter fields. On a service error it shows the message and
    ''' returns the empty list created here, so the caller gets an empty list instead of an
    ''' exception.
    ''' </summary>
    Private Async Function GetListaComprobantes(Optional incluirMovimientos As Boolean = False) As Task(Of List(Of Documento))

        Dim listTemp = New List(Of Documento)
        Dim tipoComp = ""
        Dim idtipoComp = 0

        ' With no type text, an empty type code and id 0 are sent, so the query is not narrowed by
        ' type.
        If Not String.IsNullOrWhiteSpace(txbTipo.ValordelControl) Then
            Dim comp As Comprobante = txbTipo.ItemSeleccionado
            tipoComp = comp.TipoComprobante
            idtipoComp = comp.IdComprobante
        End If
        Dim oficina = txbOficina.ValordelControl
        Dim fecha1 As Date = txbFechaDesde.ValordelControl
        Dim fecha2 As Date = txbFechaHasta.ValordelControl

        Dim lrInicio As Long = 0
        ' TryParse writes 0 when the text is not a whole number, so a typed "12a" in the upper
        ' bound gives the range 0 to 0.
        Long.TryParse(CStr(txbNumeroDesde.ValordelControl), lrInicio)
        Dim lrFin As Long = 0
        Long.TryParse(CStr(txbNumeroHasta.ValordelControl), lrFin)

        ' incluirMovimientos defaults to False, so search rows come without their entries; the
        ' grid selection handler loads them per document.
        Dim resDocConsult = Await Task.Run(Function() ApiContabilidad.GetDocumentosBusqueda(oficina, fecha1, fecha2, lrInicio, lrFin, tipoComp, idtipoComp, Nothing, 0, 0L, Nothing, incluirMovimientos))
        If resDocConsult.Item1.Resultado = ApiEstado.OK Then
            listTemp = resDocConsult.Item2
        Else
            AlbeNor.PeldenixMensaje.Mostrar(resDocConsult.Item1.DetalleTexto, "Error Consultando Comprobantes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return listTemp

    End Function

    ''' <summary>
    ''' The button stays disabled while the query is awaited so a second click cannot start an
    ''' overlapping search.
    ''' </summary>
    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)

        btnBuscar.IsEnabled = False
        PeldenixCargando.SetCargando(Me, "Consultando...")

        'Consulta Los Documentos A Mostrar
        Dim listaDoc = Await GetListaComprobantes()
        PeldenixCargando.RemoveCargando(Me)

        Me.ListaComprobantes = listaDoc
        ' The snapshot is read after the query returns, from the filter values at that moment.
        fechaDesdeBusqueda = txbFechaDesde.ValordelControl
        fechaHastaBusqueda = txbFechaHasta.ValordelControl
        tipoBusqueda = txbTipo.ItemSeleccionado
        gridListaComprobantes.Datos = Me.ListaComprobantes
        CalcularSaldos()
        ' Print and export are enabled even when the search returned no rows.
        btnImprimir.IsEnabled = True
        btnExportar.IsEnabled = True
        btnBuscar.IsEnabled = True
        btnBuscar.Focus()

    End Sub

    ''' <summary>
    ''' Loads the selected row's full document, entries included, using its Secuencial. Rows whose
    ''' Secuencial is 0 or less are ignored. The entry window receives the first returned document
    ''' and its first entry's Item as the preselected movement.
    ''' </summary>
    Private Async Sub GridListaComprobantes_SeleccionaItem(sender As Object, e As EventArgs)

        Dim itemSeleccinado As Documento = Me.gridListaComprobantes.ItemSeleccionado
        Dim numeroComprobante As Integer = 0

        If Not IsNothing(itemSeleccinado) Then
            numeroComprobante = itemSeleccinado.Secuencial
            If numeroComprobante > 0 Then

                PeldenixCargando.SetCargando(Me, "Consultando...")
                Dim resDocConsult = Await Task.Run(Function() ApiContabilidad.GetDocumento(numeroComprobante, True, 0, Nothing, 0, Nothing))
                Dim listaDocumentoComprobante = resDocConsult.Item2
                PeldenixCargando.RemoveCargando(Me)

                If (resDocConsult.Item1.Resultado = ApiEstado.OK) Then
                    ' An empty result, or a voucher with no entries, opens no window and shows no
                    ' message.
                    If listaDocumentoComprobante.Count > 0 AndAlso listaDocumentoComprobante(0).Movimientos.Count > 0 Then
                        Dim documentoComprobante = listaDocumentoComprobante(0)
                        Dim itemMovimiento = documentoComprobante.Movimientos(0).Item

                        Dim frmMovimiento As New frmMovimientoDocumento
                        frmMovimiento.DocumentoActual = documentoComprobante
                        frmMovimiento.MovimientoSeleccionado = itemMovimiento
                        PeldenixVentana.Mostrar(frmMovimiento, "Movimientos del Documento: " + documentoComprobante.DocumentoNombre, Me, 500, 800, False, False, 0, SizeToContent.Manual)

                    End If
                Else
                    AlbeNor.PeldenixMensaje.Mostrar(resDocConsult.Item1.DetalleTexto, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Printing runs on a worker thread with the session's report parameters and the dates
    ''' formatted as short dates in the current culture.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        'REPORTE DE COMPROBANTES
        Dim comp As New Comprobante
        Dim fecha1 As Date = fechaDesdeBusqueda
        Dim fecha2 As Date = fechaHastaBusqueda
        ' comp ends up as the type captured at the last search, which is Nothing when no type was
        ' selected then.
        If Not IsNothing(comp) Then comp = tipoBusqueda
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' The report uses the rows, dates and type of the last search.
        Dim rptComp = Await Task.Run(Function() ReportControllerContabilidad.GetRptListarDocumentos(Parametros.GetReportSesion, Me.ListaComprobantes, fecha1.ToShortDateString, fecha2.ToShortDateString, comp))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rptComp, Nothing, True)

    End Sub

    ''' <summary>
    ''' Steps run in order: columns exist before any data arrives, and the default office is
    ''' assigned only after the office list has loaded. The overlay text is changed rather than
    ''' recreated between the two loads. The observer is attached only after both lists are filled.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not cargoForm Then
            cargoForm = True

            'Cargar Imagenes
            CargarImagenesFormulario()

            'Crear columnas para las grillas
            CrearGrillaListaComprobantes()

            'Cargar Fechas Defecto
            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta

            'Cargar Oficinas
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            Await CargarOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

            'Cargar ComboComprobantes
            PeldenixCargando.SetText("Cargando Comprobantes...", Me)
            Await CargarComprobantes()
            PeldenixCargando.RemoveCargando(Me)

            'Atado Al Observador
            Observable.Attach(Me)

            'Enfocar
            Me.txbTipo.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the list named by the event and ignores any other event type; as an Async Sub,
    ''' the notifier does not wait for the reload to finish.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarComprobantes
                Await CargarComprobantes()

            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()

        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as CargarComprobantes: a worker-thread fetch, a message on failure with the
    ''' previous list kept, and a return of True either way. It is public and is also called from
    ''' the observer callback.
    ''' </summary>
    Public Async Function CargarOficinas() As Task(Of Boolean)

        'Cargar el Combo Con Las Oficinas
        Dim resOfic = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, False))
        If resOfic.Item1.Resultado = ApiEstado.OK Then
            Me.txbOficina.ListaDatos = resOfic.Item2
        Else
            PeldenixMensaje.Mostrar(resOfic.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True

    End Function

End Class
